' Reads position, time, fix quality, speed, heading and satellite data from one of three sources
' and writes them into labels on frmMain: NMEA sentences polled from a serial port, a
' GeoCoordinateWatcher location sensor, or a comma-separated text file. Timer1_Tick drains
' whatever text the serial port holds on each tick and splits it into sentences. It updates the
' display by sentence type and fills the four satellite arrays before calling drawSatData.
' GetLocationEvent builds and starts the watcher, whose status and position events update the same
' labels while chkGnssStarted is True. The watcher and file paths pass each point through ConvertQ
' and then Course, which compares it with the previous point held in lat_S and lon_S to derive
' speed and heading, so those fields must be stored only after Course has run.
Imports System.Device.Location
Imports MapWinGIS
Imports System.IO
Imports System.Web
Imports Microsoft.Win32

Partial Public Class frmGPS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Source of the NMEA text parsed in Timer1_Tick; a tick reads from it only while it is open.
    ''' </summary>
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    ''' <summary>
    ''' Each tick drains the whole serial buffer, so the interval sets how much text, and how many
    ''' sentences, one tick has to parse.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label15 As System.Windows.Forms.Label

    ''' <summary>
    ''' Raw text from the last ReadExisting call, which may hold several sentences and may end in a
    ''' partial one.
    ''' </summary>
    Dim data As String
    ''' <summary>
    ''' Non-empty once a GSV group has been parsed from the current buffer, which makes later GSV
    ''' sentences in the same buffer skip parsing; it is reset to empty after each parsed buffer.
    ''' </summary>
    Dim AllGPS As String
    ''' <summary>
    ''' The four satellite arrays run in parallel, slot n of each describing the same satellite.
    ''' They have 14 slots (0 to 13), so a group listing more satellites raises an index error that
    ''' the enclosing Try swallows, leaving the first 14 filled.
    ''' </summary>
    Private _oldSatsID(13) As Int16
    Private _oldSatsElev(13) As Int16
    Private _oldSatsAzi(13) As Int16
    Private _oldSatsSNR(13) As Int16
    ''' <summary>
    ''' Upper bound of the drawing handles cleared from frmMain.mapMain when the receiver reports no
    ''' valid fix.
    ''' </summary>
    Dim draw_hnd2 As Integer
    ''' <summary>
    ''' Gates the watcher: GetLocationEvent starts it only when this is True, and both watcher
    ''' handlers ignore events while it is False.
    ''' </summary>
    Public chkGnssStarted As Boolean
    ''' <summary>
    ''' True only while the latest RMC or VTG sentence parsed in this tick carried a course value.
    ''' </summary>
    Dim chkComCourse As Boolean

    ''' <summary>
    ''' If the machine has no serial ports, the timer is switched off. Otherwise an open port is
    ''' read and echoed to txtNMEA with null characters removed. The text is split on $ so each
    ''' element starts with a sentence name such as GPGGA; text before the first $ lands in element
    ''' 0.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        chkComCourse = False
        Try
            If IO.Ports.SerialPort.GetPortNames.Count > 0 Then
                If SerialPort1.IsOpen = True Then
                    data = SerialPort1.ReadExisting()
                    frmMain.txtNMEA.Text = data.Replace(Chr(0), "")
                    Dim GPS() As String
                    GPS = data.Split("$")
                    Dim GGA As String
                    Dim i As Integer = 0
                    ' A buffer with no $ yields a single element and is not parsed.
                    If GPS.Length > 1 Then
                        Try
                            For i = 0 To GPS.Length - 1
                                GGA = GPS(i)
                                Dim GGAdata() As String = GGA.Split(",")
                                ' GSA: field 2 is the fix mode, and fields 15 to 17 are PDOP, HDOP
                                ' and VDOP.
                                If GGAdata(0) = "GPGSA" Then
                                    Try
                                        Dim FixModeNumber As String = GGAdata(2).ToString
                                        ' Mode 1 (no fix) blanks the three precision labels but
                                        ' leaves fixedType as it was.
                                        If FixModeNumber = "1" Then
                                            frmMain.PDOP.Text = ""
                                            frmMain.HDOP.Text = ""
                                            frmMain.VDOP.Text = ""
                                        ElseIf FixModeNumber = "2" Then
                                            frmMain.fixedType.Text = "2D"
                                            frmMain.PDOP.Text = GGAdata(15).ToString   'Positional Dilution of Precision
                                            frmMain.HDOP.Text = GGAdata(16).ToString   'Horizontal Dilution of Precision
                                            ' VDOP is the last field, so it carries the checksum;
                                            ' taking four characters turns 1.20*3C into 1.20. A
                                            ' shorter value throws, and the catch leaves the
                                            ' labels as already set.
                                            frmMain.VDOP.Text = GGAdata(17).ToString.Substring(0, 4)   'Vertical Dilution of Precision
                                        ElseIf FixModeNumber = "3" Then
                                            frmMain.fixedType.Text = "3D"
                                            frmMain.PDOP.Text = GGAdata(15).ToString   'Positional Dilution of Precision
                                            frmMain.HDOP.Text = GGAdata(16).ToString   'Horizontal Dilution of Precision
                                            frmMain.VDOP.Text = GGAdata(17).ToString.Substring(0, 4)   'Vertical Dilution of Precision
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                                ' GSV: field 1 is the number of messages in the group and field 3
                                ' the satellites in view. Each message lists up to four satellites
                                ' as ID, elevation, azimuth and SNR, starting at field 4.
                                If GGAdata(0) = "GPGSV" Then
                                    Try
                                        Dim TotalofStatus As String = GGAdata(1).ToString
                                        Dim CurrentStatus As String = GGAdata(3).ToString
                                        ' The number of satellites in the last message of the
                                        ' group. For example, 10 satellites come in 3 messages of
                                        ' 4, 4 and 2, so y is 2; 8 come in 2 messages of 4, so y
                                        ' is 4.
                                        Dim y As Integer = (Val(CurrentStatus) - 1) Mod 4 + 1
                                        If AllGPS = "" Then
                                            Dim SN As Integer = 0
                                            ' The group is read from this sentence onward, so its
                                            ' messages must sit consecutively in the same buffer;
                                            ' a group cut off at the buffer's end indexes past
                                            ' GPS, and the catch ends parsing with the arrays
                                            ' partly updated. SN counts satellites across the
                                            ' whole group.
                                            For R As Integer = 0 To TotalofStatus - 1
                                                AllGPS = GPS(i + R)
                                                Dim ALLGPSdata() As String = AllGPS.Split(",")
                                                If R = (TotalofStatus - 1) Then
                                                    For x = 1 To y
                                                        ' Satellite x of a message occupies fields 4x to
                                                        ' 4x+3, e.g. x = 2 reads fields 8 to 11; the text is
                                                        ' converted implicitly to Int16.
                                                        _oldSatsID(SN) = ALLGPSdata(4 * x).ToString
                                                        _oldSatsElev(SN) = ALLGPSdata((4 * x) + 1).ToString
                                                        _oldSatsAzi(SN) = ALLGPSdata((4 * x) + 2).ToString
                                                        ' An empty SNR field means the satellite is not
                                                        ' being tracked and is stored as 0.
                                                        If ALLGPSdata((4 * x) + 3) = "" Then
                                                            _oldSatsSNR(SN) = "0"
                                                        Else
                                                            If x = y Then
                                                                ' The message's last field carries the checksum
                                                                ' after *, so 42*7A keeps the two digits 42, and a
                                                                ' field starting with * had no SNR. Exit For stops
                                                                ' at the y-th satellite.
                                                                If ALLGPSdata((4 * x) + 3).ToString.Substring(0, 1) = "*" Then
                                                                    _oldSatsSNR(SN) = "0"
                                                                    Exit For
                                                                Else
                                                                    _oldSatsSNR(SN) = ALLGPSdata((4 * x) + 3).ToString.Substring(0, 2)
                                                                    Exit For
                                                                End If
                                                            Else
                                                                _oldSatsSNR(SN) = ALLGPSdata((4 * x) + 3).ToString
                                                            End If
                                                        End If
                                                        SN = SN + 1
                                                    Next
                                                Else
                                                    ' Messages before the last always hold four
                                                    ' satellites.
                                                    For x = 1 To 4
                                                        _oldSatsID(SN) = ALLGPSdata(4 * x).ToString
                                                        _oldSatsElev(SN) = ALLGPSdata((4 * x) + 1).ToString
                                                        _oldSatsAzi(SN) = ALLGPSdata((4 * x) + 2).ToString
                                                        If ALLGPSdata((4 * x) + 3) = "" Then
                                                            _oldSatsSNR(SN) = "0"
                                                        Else
                                                            ' Field 19 is a full message's last field and
                                                            ' carries the checksum as above; SN is advanced here
                                                            ' because Exit For skips the increment at the loop's
                                                            ' end.
                                                            If x = 4 Then
                                                                If ALLGPSdata((4 * x) + 3).ToString.Substring(0, 1) = "*" Then
                                                                    _oldSatsSNR(SN) = "0"
                                                                    SN = SN + 1
                                                                    Exit For
                                                                Else
                                                                    _oldSatsSNR(SN) = ALLGPSdata((4 * x) + 3).ToString.Substring(0, 2)
                                                                    SN = SN + 1
                                                                    Exit For
                                                                End If
                                                            Else
                                                                _oldSatsSNR(SN) = ALLGPSdata((4 * x) + 3).ToString
                                                            End If
                                                        End If
                                                        SN = SN + 1
                                                    Next
                                                End If
                                            Next
                                        End If
                                    Catch ex As Exception
                                    End Try
                                    ' Runs for every GSV sentence, including those skipped because
                                    ' AllGPS is set, drawing from the arrays as they stand.
                                    drawSatData()
                                End If
                                ' GGA: field 6 is fix quality, 0 meaning no fix, and field 9 is
                                ' altitude.
                                If GGAdata(0) = "GPGGA" Then
                                    Try
                                        ' The field is compared as a number, so an empty field
                                        ' throws and the catch leaves the elevation label
                                        ' unchanged.
                                        If GGAdata(6).ToString = 0 Then
                                            frmMain.elevation.Text = ""
                                        Else
                                            Dim elevatio As Double = GGAdata(9).ToString
                                            frmMain.elevation.Text = elevatio & "公尺"
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                                If GGAdata(0) = "GPRMC" Then
                                    Try
                                        ' RMC time is hhmmss.ss. The hour is shifted by 8 and
                                        ' wrapped: 163015.00 gives 16 + 8 = 24, shown as 0 with G8
                                        ' = 1 so the date below advances a day. Minutes and
                                        ' seconds are copied as text.
                                        Dim Timeis As String = GGAdata(1).ToString
                                        Dim HH1 As String = Val(Timeis.Substring(0, 2))
                                        Dim HH2 As Integer = Val(HH1) + 8
                                        Dim G8 As Integer = 0
                                        If HH2 >= 24 Then
                                            HH2 = HH2 - 24
                                            G8 = 1
                                        End If
                                        frmMain.UTCtime.Text = HH2.ToString & " 時 " & Timeis.Substring(2, 2) & " 分 " & Timeis.Substring(4, 2) & " 秒"
                                        Dim status As String = GGAdata(2).ToString
                                        ' Status A marks a valid fix; any other value takes the
                                        ' no-fix branch.
                                        If status = "A" Then
                                            frmMain.GPSst.ForeColor = Color.Blue
                                            frmMain.GPSst.Text = "GPS定位成功!"
                                            btnGpsPointSave.Enabled = True
                                            Dim UTCDATE As String = GGAdata(9).ToString
                                            ' The date field is ddmmyy, so 050624 shows year 2024,
                                            ' month 06, day 5 plus G8.
                                            frmMain.UTCdate.Text = "20" & UTCDATE.Substring(4, 2) & " 年 " & UTCDATE.Substring(2, 2) & " 月 " & (Val(UTCDATE.Substring(0, 2)) + G8) & " 日"
                                            ' Latitude arrives as ddmm.mmmm. Dividing by 100 puts
                                            ' degrees before the point and minutes after it; the
                                            ' fraction times 100 is minutes, and dividing by 60
                                            ' gives decimal degrees. For 2503.5000: 25.035 splits
                                            ' into 25 and 0.035, and 3.5 / 60 = 0.058333, giving
                                            ' 25.058333. The hemisphere field 4 is not read.
                                            Dim v As Double = Convert.ToDouble(GGAdata(3))
                                            v = v / 100
                                            Dim string1 As String = v.ToString
                                            Dim latParts() As String = string1.Split(New Char() {"."c})
                                            Dim a1 As String = latParts(0).ToString
                                            Dim a2 As String = "0." + latParts(1)
                                            Dim a3 = CDbl(a2) * 100 / 60
                                            Dim Lat4 As Double = CDbl(a1) + a3
                                            frmMain.Lat.Text = Lat4.ToString
                                            ' Longitude takes the same steps on dddmm.mmmm from
                                            ' field 5; its hemisphere field 6 is not read.
                                            Dim w As Double = Convert.ToDouble(GGAdata(5))
                                            w = w / 100
                                            Dim string2 As String = w.ToString
                                            Dim lonParts() As String = string2.Split(New Char() {"."c})
                                            Dim b1 As String = lonParts(0).ToString
                                            Dim b2 As String = "0." + lonParts(1)
                                            Dim b3 = CDbl(b2) * 100 / 60
                                            Dim lon5 As Double = CDbl(b1) + b3
                                            frmMain.lon.Text = lon5.ToString
                                            Dim commocord() As String = ConvertQ(Lat4, lon5).Split(",")
                                            ' An empty speed field leaves the previous speed label
                                            ' in place.
                                            If GGAdata(7) <> "" Then
                                                Dim uumm2 As Double = Convert.ToDouble(GGAdata(7)) * 1.852 'TS車速(海浬) * 1.852 = 車速(KM)
                                                frmMain.lbSPH.Text = Math.Round(uumm2, 0).ToString & " 公里/小時"
                                            End If
                                            If GGAdata(8) <> "" Then
                                                ' Field 8 is course over ground in degrees; it
                                                ' overwrites the shared degree field that Course
                                                ' also writes.
                                                degree = Convert.ToDouble(GGAdata(8))
                                                frmMain.lbNorth.Text = Math.Round(degree, 2).ToString & " 度"
                                                chkComCourse = True
                                            Else
                                                chkComCourse = False
                                            End If
                                        Else
                                            frmMain.GPSst.ForeColor = Color.Red
                                            frmMain.GPSst.Text = "尚未完成定位!"
                                            ' With no fix, drawings with handles 0 to draw_hnd2
                                            ' are cleared from the map.
                                            For z As Integer = 0 To draw_hnd2
                                                frmMain.mapMain.ClearDrawing(z)
                                            Next
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                                ' VTG: field 1 is true course and field 5 speed in knots; a parse
                                ' error zeroes both labels.
                                If GGAdata(0) = "GPVTG" Then
                                    Try
                                        If GGAdata(5) <> "" Then
                                            Dim uumm1 As Double = Convert.ToDouble(GGAdata(5)) * 1.852 'TS車速(海浬) * 1.852 = 車速(KM)
                                            frmMain.lbSPH.Text = Math.Round(uumm1, 0).ToString & " 公里/小時"
                                        End If
                                        If GGAdata(1) <> "" Then
                                            degree = Convert.ToDouble(GGAdata(1))
                                            frmMain.lbNorth.Text = Math.Round(degree, 2).ToString & " 度"
                                            chkComCourse = True
                                        Else
                                            chkComCourse = False
                                        End If
                                    Catch ex As Exception
                                        chkComCourse = False
                                        frmMain.lbSPH.Text = "0  公里/小時"
                                        frmMain.lbNorth.Text = "0  度"
                                    End Try
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                        ' Reset after the whole buffer so the first GSV group of the next buffer
                        ' is parsed again.
                        AllGPS = ""
                    End If
                End If
            Else
                ' The timer stays off, so no further ticks run until it is enabled again.
                Timer1.Enabled = False
                Exit Sub
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' WithEvents wires watcher_PositionChanged to whichever watcher this field holds;
    ''' StatusChanged is hooked by hand in GetLocationEvent.
    ''' </summary>
    Private WithEvents watcher As GeoCoordinateWatcher
    Sub GetLocationEvent()
        ' The watcher of an earlier call is stopped and unhooked before it is replaced.
        If watcher IsNot Nothing Then
            watcher.Stop()
            RemoveHandler watcher.StatusChanged, AddressOf watcher_StatusChanged
        End If
        ' The mode text picks the accuracy and MovementThreshold, the distance in meters a
        ' position must move before PositionChanged fires. 預設 gives default accuracy and 1 m; 精確1
        ' to 精確5 give high accuracy with 1 to 5 m; any other text gives high accuracy and 1 m.
        If cbGPSmode.SelectedItem = "預設" Then
            watcher = New GeoCoordinateWatcher(GeoPositionAccuracy.Default)
            watcher.MovementThreshold = 1
        ElseIf cbGPSmode.SelectedItem = "精確1" Then
            watcher = New GeoCoordinateWatcher(GeoPositionAccuracy.High)
            watcher.MovementThreshold = 1
        ElseIf cbGPSmode.SelectedItem = "精確2" Then
            watcher = New GeoCoordinateWatcher(GeoPositionAccuracy.High)
            watcher.MovementThreshold = 2
        ElseIf cbGPSmode.SelectedItem = "精確3" Then
            watcher = New GeoCoordinateWatcher(GeoPositionAccuracy.High)
            watcher.MovementThreshold = 3
        ElseIf cbGPSmode.SelectedItem = "精確4" Then
            watcher = New GeoCoordinateWatcher(GeoPositionAccuracy.High)
            watcher.MovementThreshold = 4
        ElseIf cbGPSmode.SelectedItem = "精確5" Then
            watcher = New GeoCoordinateWatcher(GeoPositionAccuracy.High)
            watcher.MovementThreshold = 5
        Else
            watcher = New GeoCoordinateWatcher(GeoPositionAccuracy.High)
            watcher.MovementThreshold = 1
        End If
        ' StatusChanged is hooked only when the watcher starts, so a stopped watcher reports no
        ' status.
        If chkGnssStarted = True Then
            AddHandler watcher.StatusChanged, AddressOf watcher_StatusChanged
            watcher.Start()
        Else
            watcher.Stop()
        End If
    End Sub


    ''' <summary>
    ''' Maps watcher status onto the status label and allows saving a point only while the status is
    ''' Ready.
    ''' </summary>
    Sub watcher_StatusChanged(ByVal sender As Object, ByVal e As GeoPositionStatusChangedEventArgs)
        If chkGnssStarted = True Then
            Select Case e.Status
                Case GeoPositionStatus.Initializing
                    frmMain.GPSst.Text = "Working on location fix"
                    btnGpsPointSave.Enabled = False
                Case GeoPositionStatus.Ready
                    frmMain.GPSst.Text = "Have location"
                    btnGpsPointSave.Enabled = True
                Case GeoPositionStatus.NoData
                    frmMain.GPSst.Text = "No data"
                    btnGpsPointSave.Enabled = False
                Case GeoPositionStatus.Disabled
                    frmMain.GPSst.Text = "Disabled"
                    btnGpsPointSave.Enabled = False
            End Select
        End If
    End Sub
    Dim lat_S, lon_S As Double
    Dim speed1 As Integer
    Public degree As Double
    Public GpsErr As Double
    ''' <summary>
    ''' Shows the watcher's fix in the same labels as the NMEA path. fixedType is set to 3D and VDOP
    ''' to a placeholder because the sensor supplies neither fix mode nor vertical precision.
    ''' </summary>
    Private Sub watcher_PositionChanged(ByVal sender As Object, ByVal e As System.Device.Location.GeoPositionChangedEventArgs(Of System.Device.Location.GeoCoordinate)) Handles watcher.PositionChanged
        If chkGnssStarted = True Then
            Dim lat As Double = e.Position.Location.Latitude
            Dim lon As Double = e.Position.Location.Longitude
            ' The hour is shifted by 8 and wrapped as in the RMC path; a wrap adds one to the day
            ' number.
            Dim TTime As Integer = e.Position.Timestamp.DateTime.Hour + 8
            Dim G8 As Integer = 0
            If TTime >= 24 Then
                TTime = TTime - 24
                G8 = 1
            End If
            frmMain.UTCdate.Text = e.Position.Timestamp.Date.Year.ToString & "年" & e.Position.Timestamp.Date.Month.ToString & "月" & (e.Position.Timestamp.Date.Day + G8).ToString & "日"
            frmMain.UTCtime.Text = (TTime).ToString & " : " & e.Position.Timestamp.DateTime.Minute.ToString & " : " & e.Position.Timestamp.DateTime.Second.ToString
            frmMain.fixedType.Text = "3D"
            frmMain.Lat.Text = lat.ToString
            frmMain.lon.Text = lon.ToString
            frmMain.elevation.Text = Math.Round(e.Position.Location.Altitude, 3).ToString & " 公尺"
            ' The label shows half the horizontal accuracy, while GpsErr keeps the full value.
            frmMain.HDOP.Text = Math.Round(e.Position.Location.HorizontalAccuracy / 2, 3).ToString & "公尺(半徑)"
            GpsErr = e.Position.Location.HorizontalAccuracy
            ' ConvertQ returns two comma-separated values; element 1 is passed to Course as
            ' latitude and element 0 as longitude, in whatever units ConvertQ produces.
            Dim commocord() As String = ConvertQ(lat, lon).Split(",")
            degree = Course(commocord(1), commocord(0))
            frmMain.lbNorth.Text = degree & " 度"
            frmMain.VDOP.Text = "----公尺"
            ' Stored only after Course has run, so Course compares against the previous point;
            ' storing first would give zero displacement every time.
            lat_S = CDbl(commocord(1))
            lon_S = CDbl(commocord(0))
        End If
    End Sub

    ''' <summary>
    ''' Replays a text file as a track. Each line's field 1 is latitude and field 2 longitude, and
    ''' both go through ConvertQ and Course as the watcher's fixes do.
    ''' </summary>
    Private Sub testMode()
        Dim ofdGPS As New OpenFileDialog
        ofdGPS.Filter = "txt Files (*.txt)|*.txt"
        ofdGPS.Multiselect = False
        Dim extension As String
        If ofdGPS.ShowDialog = DialogResult.OK Then
            extension = New IO.FileInfo(ofdGPS.FileName.ToString).Extension
            Dim gpsData As String = ""
            If extension = ".txt" Then
                ' VB file number 98 identifies the open file to EOF, LineInput and FileClose.
                FileOpen(98, ofdGPS.FileName.ToString, OpenMode.Input)
                While Not EOF(98)
                    gpsData = LineInput(98)
                    Dim SplitData As Array = Split(gpsData, ",")
                    ' Val returns 0 for text that does not start with a number; a line with fewer
                    ' than three fields throws.
                    Dim X As Double = Val(SplitData(2).ToString)
                    Dim Y As Double = Val(SplitData(1).ToString)
                    frmMain.UTCdate.Text = ""
                    frmMain.UTCtime.Text = ""
                    frmMain.fixedType.Text = "3D"
                    frmMain.Lat.Text = Y.ToString
                    frmMain.lon.Text = X.ToString
                    frmMain.elevation.Text = ""
                    frmMain.HDOP.Text = ""
                    GpsErr = 1
                    Dim commocord() As String = ConvertQ(Y, X).Split(",")
                    degree = Course(commocord(1), commocord(0))
                    frmMain.lbNorth.Text = degree & " 度"
                    frmMain.VDOP.Text = "----公尺"
                    lat_S = CDbl(commocord(1))
                    lon_S = CDbl(commocord(0))
                    ' Lets the form repaint between lines so each replayed point is shown before
                    ' the next overwrites it.
                    Application.DoEvents()
                End While
                FileClose(98)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Derives a heading in whole degrees and a speed from the step between the previous point in
    ''' lat_S and lon_S and this one. It also writes the speed label, and expects the caller to
    ''' store the new point afterwards.
    ''' </summary>
    Function Course(ByVal latitude As Double, ByVal longitude As Double) As Integer
        Dim Ang2 As Integer = 0
        Dim LOG_D, LAT_D As Double
        ' Both zero means no previous point yet, so heading and speed are 0.
        If lat_S = 0 And lon_S = 0 Then
            frmMain.lbSPH.Text = 0
            Ang2 = 0
            Return Ang2
        End If
        LOG_D = longitude - lon_S
        LAT_D = latitude - lat_S
        If LAT_D = 0 And LOG_D = 0 Then
            frmMain.lbSPH.Text = speed1 & " 公里/小時"
        Else
            ' Speed is the straight-line displacement times 3600 / 1000, in ConvertQ units,
            ' rounded when stored in the Integer speed1. A step of 3 east and 4 north gives 5 ×
            ' 3.6 = 18.
            speed1 = Math.Sqrt((LOG_D ^ 2 + LAT_D ^ 2)) * 3600 / 1000
            frmMain.lbSPH.Text = speed1
        End If
        ' Atan2 gives the math angle counterclockwise from east, in -180 to 180; the branches
        ' below turn it into a compass bearing clockwise from north.
        Dim Ang1 = Math.Atan2(LAT_D, LOG_D) / Math.PI * 180
        ' No movement keeps the previous heading, rounded to an integer.
        If LOG_D = 0 And LAT_D = 0 Then
            Ang2 = degree
        ElseIf Ang1 >= 0 And Ang1 <= 90 Then
            Ang1 = 90 - Ang1
            Ang2 = Ang1
        ElseIf Ang1 < 0 And Ang1 >= -90 Then
            Ang1 = 90 + Math.Abs(Ang1)
            Ang2 = Ang1
        ElseIf Ang1 <= -90 And Ang1 >= -180 Then
            Ang1 = 90 - Ang1
            Ang2 = Ang1
        ElseIf Ang1 > 90 And Ang1 <= 180 Then
            Ang1 = 450 - Ang1
            Ang2 = Ang1
        End If
        Return Ang2
    End Function

End Class
