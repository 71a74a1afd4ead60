' Stand-in for the MapWinGIS legend control (LegendControl.Legend), which cannot be had here. It
' keeps groups and their layers by handle, adds and removes the layers on its map and hands the map
' their drawing order, paints the group and layer names plainly, and selects what is clicked.
' Positions count from the bottom: a group or layer at a higher position is drawn over the lower.
Namespace LegendControl

    Public Class Group
        Friend ReadOnly Owner As Legend
        Friend ReadOnly LayerHandles As New List(Of Integer)
        Private m_LayersVisible As Boolean = True
        Private m_Text As String
        Private m_Expanded As Boolean = True

        Friend Sub New(ByVal owner As Legend, ByVal handle As Integer, ByVal text As String)
            Me.Owner = owner : Me.Handle = handle : Me.Text = text
        End Sub

        Public ReadOnly Property Handle As Integer

        ''' <summary>Setting it repaints the legend.</summary>
        Public Property Text As String
            Get
                Return m_Text
            End Get
            Set(ByVal value As String)
                m_Text = value
                Owner.Invalidate()
            End Set
        End Property

        ''' <summary>Setting it repaints the legend, with the group's layers shown or folded away.</summary>
        Public Property Expanded As Boolean
            Get
                Return m_Expanded
            End Get
            Set(ByVal value As Boolean)
                m_Expanded = value
                Owner.Invalidate()
            End Set
        End Property

        ''' <summary>Setting it shows or hides every layer of the group.</summary>
        Public Property LayersVisible As Boolean
            Get
                Return m_LayersVisible
            End Get
            Set(ByVal value As Boolean)
                m_LayersVisible = value
                For Each h As Integer In LayerHandles
                    Owner.Map.LayerVisible(h) = value
                Next
                Owner.Invalidate()
            End Set
        End Property

        Public ReadOnly Property LayerCount As Integer
            Get
                Return LayerHandles.Count
            End Get
        End Property

        ''' <summary>-1 for a position outside the group.</summary>
        Public ReadOnly Property LayerHandle(ByVal PositionInGroup As Integer) As Integer
            Get
                If PositionInGroup < 0 Or PositionInGroup >= LayerHandles.Count Then Return -1
                Return LayerHandles(PositionInGroup)
            End Get
        End Property
    End Class

    Public Class Groups
        Private ReadOnly m_Legend As Legend

        Friend Sub New(ByVal legend As Legend)
            m_Legend = legend
        End Sub

        Private ReadOnly Property List As List(Of Group)
            Get
                Return m_Legend.GroupList
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>The group at a position; Nothing outside them.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As Group
            Get
                If Index < 0 Or Index >= List.Count Then Return Nothing
                Return List(Index)
            End Get
        End Property

        Public Function ItemByHandle(ByVal Handle As Integer) As Group
            Return List.FirstOrDefault(Function(g) g.Handle = Handle)
        End Function

        Public Function IsValidHandle(ByVal Handle As Integer) As Boolean
            Return ItemByHandle(Handle) IsNot Nothing
        End Function

        Public Function PositionOf(ByVal Handle As Integer) As Integer
            Return List.IndexOf(ItemByHandle(Handle))
        End Function

        ''' <summary>Adds a group on top under the lowest free handle.</summary>
        Public Function Add(ByVal Name As String) As Integer
            Dim handle As Integer = 0
            While IsValidHandle(handle)
                handle += 1
            End While
            List.Add(New Group(m_Legend, handle, Name))
            m_Legend.Invalidate()
            Return handle
        End Function

        ''' <summary>Removes the group with its layers.</summary>
        Public Function Remove(ByVal Handle As Integer) As Boolean
            Dim g As Group = ItemByHandle(Handle)
            If g Is Nothing Then Return False
            For Each h As Integer In g.LayerHandles.ToList()
                m_Legend.Layers.Remove(h)
            Next
            List.Remove(g)
            m_Legend.Invalidate()
            Return True
        End Function

        Public Sub Clear()
            m_Legend.Layers.Clear()
            List.Clear()
            m_Legend.Invalidate()
        End Sub

        ''' <summary>A position outside the groups leaves the order as it is.</summary>
        Public Function MoveGroup(ByVal Handle As Integer, ByVal NewPos As Integer) As Boolean
            Dim g As Group = ItemByHandle(Handle)
            If g Is Nothing Or NewPos < 0 Or NewPos >= List.Count Then Return False
            List.Remove(g)
            List.Insert(NewPos, g)
            m_Legend.LayersChanged()
            Return True
        End Function

        Public Sub ExpandAll()
            List.ForEach(Sub(g) g.Expanded = True)
            m_Legend.Invalidate()
        End Sub

        Public Sub CollapseAll()
            List.ForEach(Sub(g) g.Expanded = False)
            m_Legend.Invalidate()
        End Sub
    End Class

    Public Class Layers
        Private ReadOnly m_Legend As Legend

        Friend Sub New(ByVal legend As Legend)
            m_Legend = legend
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Legend.GroupList.Sum(Function(g) g.LayerCount)
            End Get
        End Property

        ''' <summary>-1 for a handle in no group.</summary>
        Public Function GroupOf(ByVal LayerHandle As Integer) As Integer
            Dim g As Group = m_Legend.GroupList.FirstOrDefault(Function(x) x.LayerHandles.Contains(LayerHandle))
            Return If(g Is Nothing, -1, g.Handle)
        End Function

        ''' <summary>Adds a shapefile or image to the map, on top of the top group, and selects it.</summary>
        Public Function Add(ByVal NewLayer As Object, ByVal Visible As Boolean) As Integer
            If m_Legend.GroupList.Count = 0 Then m_Legend.Groups.Add("Data Layers")
            Dim handle As Integer = m_Legend.Map.AddLayer(NewLayer, Visible)
            m_Legend.GroupList.Last().LayerHandles.Add(handle)
            m_Legend.LayersChanged()
            m_Legend.SelectedLayer = handle
            Return handle
        End Function

        Public Function Remove(ByVal LayerHandle As Integer) As Boolean
            Dim g As Group = m_Legend.Groups.ItemByHandle(GroupOf(LayerHandle))
            If g Is Nothing Then Return False
            g.LayerHandles.Remove(LayerHandle)
            m_Legend.Map.RemoveLayer(LayerHandle)
            If m_Legend.SelectedLayer = LayerHandle Then m_Legend.SelectedLayer = -1
            m_Legend.LayersChanged()
            Return True
        End Function

        Public Sub Clear()
            For Each g As Group In m_Legend.GroupList
                For Each h As Integer In g.LayerHandles
                    m_Legend.Map.RemoveLayer(h)
                Next
                g.LayerHandles.Clear()
            Next
            m_Legend.SelectedLayer = -1
            m_Legend.LayersChanged()
        End Sub

        ''' <summary>Moves the layer into a group at a position there, clamped to the group's ends.</summary>
        Public Function MoveLayer(ByVal LayerHandle As Integer, ByVal TargetGroupHandle As Integer, Optional ByVal PositionInGroup As Integer = 0) As Boolean
            Dim source As Group = m_Legend.Groups.ItemByHandle(GroupOf(LayerHandle)), target As Group = m_Legend.Groups.ItemByHandle(TargetGroupHandle)
            If source Is Nothing Or target Is Nothing Then Return False
            source.LayerHandles.Remove(LayerHandle)
            target.LayerHandles.Insert(Math.Max(0, Math.Min(PositionInGroup, target.LayerHandles.Count)), LayerHandle)
            m_Legend.LayersChanged()
            Return True
        End Function

        Public Function MoveLayerWithinGroup(ByVal LayerHandle As Integer, ByVal NewPosition As Integer) As Boolean
            Return MoveLayer(LayerHandle, GroupOf(LayerHandle), NewPosition)
        End Function
    End Class

    Public Class Legend
        Inherits UserControl

        Private Const RowHeight As Integer = 18
        Friend ReadOnly GroupList As New List(Of Group)
        Private m_Map As AxMapWinGIS.AxMap
        Private m_SelectedLayer As Integer = -1

        Public Event GroupMouseDown(ByVal Handle As Integer, ByVal button As MouseButtons)
        Public Event LayerSelected(ByVal Handle As Integer)

        Public Sub New()
            Groups = New Groups(Me)
            Layers = New Layers(Me)
            DoubleBuffered = True
        End Sub

        Public ReadOnly Property Groups As Groups
        Public ReadOnly Property Layers As Layers
        Public Property SelectedColor As Color = Color.LightGray

        Public Property Map As AxMapWinGIS.AxMap
            Get
                Return m_Map
            End Get
            Set(ByVal value As AxMapWinGIS.AxMap)
                m_Map = value
                Invalidate()
            End Set
        End Property

        Public Property SelectedLayer As Integer
            Get
                Return m_SelectedLayer
            End Get
            Set(ByVal value As Integer)
                Dim changed As Boolean = value <> m_SelectedLayer
                m_SelectedLayer = value
                Invalidate()
                If changed And value >= 0 Then RaiseEvent LayerSelected(value)
            End Set
        End Property

        ''' <summary>Hands the map the layers bottom first: the groups from the lowest, each group's layers from its lowest.</summary>
        Friend Sub LayersChanged()
            If m_Map IsNot Nothing Then m_Map.SetDrawOrder(GroupList.SelectMany(Function(g) g.LayerHandles))
            Invalidate()
        End Sub

        ''' <summary>The rows as painted, top first: each group, then its layers when it is expanded.</summary>
        Private Function Rows() As List(Of KeyValuePair(Of Group, Integer))
            Dim result As New List(Of KeyValuePair(Of Group, Integer))
            For gi As Integer = GroupList.Count - 1 To 0 Step -1
                Dim g As Group = GroupList(gi)
                result.Add(New KeyValuePair(Of Group, Integer)(g, -1))
                If g.Expanded Then
                    For li As Integer = g.LayerHandles.Count - 1 To 0 Step -1
                        result.Add(New KeyValuePair(Of Group, Integer)(g, g.LayerHandles(li)))
                    Next
                End If
            Next
            Return result
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim rowList As List(Of KeyValuePair(Of Group, Integer)) = Rows()
            Using bold As New Font(Font, FontStyle.Bold)
            For i As Integer = 0 To rowList.Count - 1
                Dim top As Integer = i * RowHeight
                Dim layer As Integer = rowList(i).Value
                If layer < 0 Then
                    Dim g As Group = rowList(i).Key
                    e.Graphics.DrawString(If(g.Expanded, "- ", "+ ") & g.Text, bold, Brushes.Black, 2, top + 2)
                Else
                    If layer = m_SelectedLayer Then
                        Using brush As New SolidBrush(SelectedColor)
                            e.Graphics.FillRectangle(brush, 0, top, Width, RowHeight)
                        End Using
                    End If
                    Dim visible As Boolean = m_Map IsNot Nothing AndAlso m_Map.LayerVisible(layer)
                    e.Graphics.DrawString(If(visible, "[x] ", "[ ] ") & If(m_Map Is Nothing, "", m_Map.LayerName(layer)), Font, Brushes.Black, 16, top + 2)
                End If
            Next
            End Using
        End Sub

        ''' <summary>A click on a group row reports the group; a click on a layer row selects the layer.</summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim rowList As List(Of KeyValuePair(Of Group, Integer)) = Rows()
            Dim i As Integer = e.Y \ RowHeight
            If i >= 0 And i < rowList.Count Then
                ' A click on a group row only raises GroupMouseDown in this stub, so nothing here
                ' folds or unfolds the group, whereas the MapWinGIS legend expands or collapses a
                ' group when its plus or minus box is clicked.
                If rowList(i).Value < 0 Then
                    RaiseEvent GroupMouseDown(rowList(i).Key.Handle, e.Button)
                Else
                    ' A click anywhere on a layer row only selects the layer, its [x] box
                    ' included, so this stub never shows or hides a layer on a click, unlike the
                    ' MapWinGIS legend, where a click on a layer's check box toggles its
                    ' visibility.
                    SelectedLayer = rowList(i).Value
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub
    End Class

End Namespace
