' Stand-in for System.Device.Location, which Mono lacks: the location watcher is a device. This one
' reads "latitude,longitude[,altitude]" lines from the file that the environment variable
' GARNEVIO_LOCATION_FILE names and reports one position a second, as a receiver would.
Namespace System.Device.Location

    Public Enum GeoPositionAccuracy
        [Default] = 0
        High = 1
    End Enum

    Public Enum GeoPositionStatus
        Ready = 0
        Initializing = 1
        NoData = 2
        Disabled = 3
    End Enum

    ''' <summary>
    ''' Latitude and Longitude take any value in this stub, unlike the library's GeoCoordinate,
    ''' which throws ArgumentOutOfRangeException for a latitude outside -90 to 90 or a longitude
    ''' outside -180 to 180.
    ''' </summary>
    Public Class GeoCoordinate
        Public Property Latitude As Double
        Public Property Longitude As Double
        Public Property Altitude As Double
        Public Property HorizontalAccuracy As Double
    End Class

    Public Class GeoPosition(Of T)
        Public Property Location As T
        Public Property Timestamp As DateTimeOffset
    End Class

    Public Class GeoPositionChangedEventArgs(Of T)
        Inherits EventArgs

        Public Sub New(ByVal position As GeoPosition(Of T))
            Me.Position = position
        End Sub

        Public ReadOnly Property Position As GeoPosition(Of T)
    End Class

    Public Class GeoPositionStatusChangedEventArgs
        Inherits EventArgs

        Public Sub New(ByVal status As GeoPositionStatus)
            Me.Status = status
        End Sub

        Public ReadOnly Property Status As GeoPositionStatus
    End Class

    Public Class GeoCoordinateWatcher
        Private ReadOnly m_Accuracy As GeoPositionAccuracy
        Private m_Timer As Threading.Timer
        Private m_Lines As Queue(Of String)
        Private m_Context As Threading.SynchronizationContext
        Private m_Last As GeoCoordinate

        Public Event PositionChanged As EventHandler(Of GeoPositionChangedEventArgs(Of GeoCoordinate))
        Public Event StatusChanged As EventHandler(Of GeoPositionStatusChangedEventArgs)

        Public Sub New(ByVal desiredAccuracy As GeoPositionAccuracy)
            m_Accuracy = desiredAccuracy
        End Sub

        ''' <summary>Metres the position must move before a new one is reported.</summary>
        Public Property MovementThreshold As Double

        ''' <summary>Events come on the thread that called Start, as the device's do.</summary>
        Public Sub Start()
            [Stop]()
            m_Context = If(Threading.SynchronizationContext.Current, New Threading.SynchronizationContext)
            Dim path As String = Environment.GetEnvironmentVariable("GARNEVIO_LOCATION_FILE")
            If path = "" OrElse Not IO.File.Exists(path) Then
                Report(GeoPositionStatus.Disabled)
                Return
            End If
            m_Lines = New Queue(Of String)(IO.File.ReadAllLines(path).Where(Function(l) l.Trim() <> ""))
            Report(GeoPositionStatus.Initializing)
            m_Timer = New Threading.Timer(Sub(state) m_Context.Post(AddressOf NextPosition, Nothing), Nothing, 1000, 1000)
        End Sub

        Public Sub [Stop]()
            If m_Timer IsNot Nothing Then m_Timer.Dispose()
            m_Timer = Nothing
            m_Last = Nothing
        End Sub

        Private Sub Report(ByVal status As GeoPositionStatus)
            RaiseEvent StatusChanged(Me, New GeoPositionStatusChangedEventArgs(status))
        End Sub

        Private Sub NextPosition(ByVal state As Object)
            If m_Timer Is Nothing Then Return
            If m_Lines.Count = 0 Then
                [Stop]()
                Report(GeoPositionStatus.NoData)
                Return
            End If
            Dim v() As Double = m_Lines.Dequeue().Split(","c).Select(Function(s) Double.Parse(s.Trim(), Globalization.CultureInfo.InvariantCulture)).ToArray()
            ' The reported HorizontalAccuracy is fixed by the requested accuracy alone, 5 metres
            ' for High and 50 otherwise, rather than measured from the fix as a receiver's would
            ' be.
            Dim here As New GeoCoordinate With {.Latitude = v(0), .Longitude = v(1), .Altitude = If(v.Length > 2, v(2), 0), .HorizontalAccuracy = If(m_Accuracy = GeoPositionAccuracy.High, 5, 50)}
            If m_Last Is Nothing Then Report(GeoPositionStatus.Ready)
            If m_Last IsNot Nothing AndAlso Distance(m_Last, here) < MovementThreshold Then Return
            m_Last = here
            RaiseEvent PositionChanged(Me, New GeoPositionChangedEventArgs(Of GeoCoordinate)(New GeoPosition(Of GeoCoordinate) With {.Location = here, .Timestamp = DateTimeOffset.UtcNow}))
        End Sub

        ''' <summary>Metres along the ground between two positions.</summary>
        Private Shared Function Distance(ByVal a As GeoCoordinate, ByVal b As GeoCoordinate) As Double
            Dim rad As Double = Math.PI / 180
            Dim h As Double = Math.Sin((b.Latitude - a.Latitude) * rad / 2) ^ 2 + Math.Cos(a.Latitude * rad) * Math.Cos(b.Latitude * rad) * Math.Sin((b.Longitude - a.Longitude) * rad / 2) ^ 2
            Return 2 * 6371000 * Math.Asin(Math.Sqrt(h))
        End Function
    End Class

End Namespace
