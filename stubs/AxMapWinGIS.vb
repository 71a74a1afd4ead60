' Stand-in for the MapWinGIS map control (AxMapWinGIS.AxMap), a renderer that cannot be had here.
' It keeps layers by handle with their styles, labels and drawing lists as they are set, keeps the
' extents with a history, computes the zooms, converts between pixels and map units, acts on the
' mouse by its cursor mode, raises the control's events, and paints shapes, pictures, labels and
' drawings plainly with System.Drawing.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports MapWinGIS

Namespace AxMapWinGIS

    ''' <summary>A colour as the map takes and gives it: set from RGB() as Integer or UInteger, read as a Color.</summary>
    Public Structure MapColor
        Private ReadOnly m_Value As Integer

        Private Sub New(ByVal value As Integer)
            m_Value = value And &HFFFFFF
        End Sub

        Public ReadOnly Property R As Byte
            Get
                Return CByte(m_Value And &HFF)
            End Get
        End Property

        Public ReadOnly Property G As Byte
            Get
                Return CByte((m_Value >> 8) And &HFF)
            End Get
        End Property

        Public ReadOnly Property B As Byte
            Get
                Return CByte((m_Value >> 16) And &HFF)
            End Get
        End Property

        Public Shared Widening Operator CType(ByVal value As Integer) As MapColor
            Return New MapColor(value)
        End Operator

        Public Shared Widening Operator CType(ByVal value As UInteger) As MapColor
            Return New MapColor(CInt(value And &HFFFFFFUI))
        End Operator

        Public Shared Widening Operator CType(ByVal value As Long) As MapColor
            Return New MapColor(CInt(value And &HFFFFFFL))
        End Operator

        Public Shared Widening Operator CType(ByVal value As MapColor) As Color
            Return Color.FromArgb(value.R, value.G, value.B)
        End Operator
    End Structure

    Public Class _DMapEvents_MouseDownEvent
        Public button, shift As Short
        Public x, y As Integer

        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal x As Integer, ByVal y As Integer)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class

    Public Class _DMapEvents_MouseUpEvent
        Inherits _DMapEvents_MouseDownEvent

        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal x As Integer, ByVal y As Integer)
            MyBase.New(button, shift, x, y)
        End Sub
    End Class

    Public Class _DMapEvents_MouseMoveEvent
        Inherits _DMapEvents_MouseDownEvent

        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal x As Integer, ByVal y As Integer)
            MyBase.New(button, shift, x, y)
        End Sub
    End Class

    Friend Class MapLayer
        Public Obj As Object
        Public Name As String = ""
        Public Visible As Boolean
        ''' <summary>Style values by name; a shape's own value is kept under "name:index".</summary>
        Public ReadOnly Settings As New Dictionary(Of String, Object)
        Public ReadOnly Labels As New List(Of MapLabel)
    End Class

    Friend Class MapLabel
        Public Text As String
        Public Color As Color
        Public X, Y, Angle As Double
        Public Justify As tkHJustification
    End Class

    Friend Class DrawingList
        Public Spatial As Boolean
        Public FontName As String = "Arial"
        Public FontSize As Integer = 10
        Public LabelsShadow As Boolean
        Public LabelsShadowColor As MapColor = RGB(255, 255, 255)
        ''' <summary>Each item paints itself through the map's coordinate conversion.</summary>
        Public ReadOnly Items As New List(Of Action(Of Graphics, Func(Of Double, Double, PointF), Double))
        Public ReadOnly Labels As New List(Of MapLabel)
    End Class

    ''' <summary>
    ''' The layer properties that the program uses both as properties and as get_/set_ calls; VB
    ''' hides a property's accessors, so AxMap declares those calls itself over this base.
    ''' </summary>
    Public Class AxMapLayerProperties
        Inherits UserControl

        Friend ReadOnly LayerList As New Dictionary(Of Integer, MapLayer)

        Friend Function Setting(ByVal LayerHandle As Integer, ByVal name As String, ByVal fallback As Object) As Object
            If Not LayerList.ContainsKey(LayerHandle) Then Return fallback
            Dim value As Object = Nothing
            Return If(LayerList(LayerHandle).Settings.TryGetValue(name, value), value, fallback)
        End Function

        ''' <summary>A layer's value also replaces the values its shapes were given one by one.</summary>
        Friend Sub SetSetting(ByVal LayerHandle As Integer, ByVal name As String, ByVal value As Object)
            If Not LayerList.ContainsKey(LayerHandle) Then Return
            Dim settings As Dictionary(Of String, Object) = LayerList(LayerHandle).Settings
            For Each key As String In settings.Keys.Where(Function(k) k.StartsWith(name & ":")).ToList()
                settings.Remove(key)
            Next
            settings(name) = value
            Invalidate()
        End Sub

        Friend Function ShapeSetting(ByVal LayerHandle As Integer, ByVal name As String, ByVal Shape As Integer, ByVal fallback As Object) As Object
            Return Setting(LayerHandle, name & ":" & Shape, Setting(LayerHandle, name, fallback))
        End Function

        Friend Sub SetShapeSetting(ByVal LayerHandle As Integer, ByVal name As String, ByVal Shape As Integer, ByVal value As Object)
            If Not LayerList.ContainsKey(LayerHandle) Then Return
            LayerList(LayerHandle).Settings(name & ":" & Shape) = value
            Invalidate()
        End Sub

        Public ReadOnly Property GetObject(ByVal LayerHandle As Integer) As Object
            Get
                Return If(LayerList.ContainsKey(LayerHandle), LayerList(LayerHandle).Obj, Nothing)
            End Get
        End Property

        Public Property ShapeLayerDrawFill(ByVal LayerHandle As Integer) As Boolean
            Get
                Return Setting(LayerHandle, "DrawFill", True)
            End Get
            Set(ByVal value As Boolean)
                SetSetting(LayerHandle, "DrawFill", value)
            End Set
        End Property

        Public Property ShapeLayerFillColor(ByVal LayerHandle As Integer) As MapColor
            Get
                Return Setting(LayerHandle, "FillColor", CType(RGB(200, 200, 200), MapColor))
            End Get
            Set(ByVal value As MapColor)
                SetSetting(LayerHandle, "FillColor", value)
            End Set
        End Property

        ''' <summary>1 is opaque, 0 is clear.</summary>
        Public Property ShapeLayerFillTransparency(ByVal LayerHandle As Integer) As Single
            Get
                Return Setting(LayerHandle, "FillTransparency", 1.0F)
            End Get
            Set(ByVal value As Single)
                SetSetting(LayerHandle, "FillTransparency", value)
            End Set
        End Property

        Public Property ShapeLayerLineColor(ByVal LayerHandle As Integer) As MapColor
            Get
                Return Setting(LayerHandle, "LineColor", CType(RGB(0, 0, 0), MapColor))
            End Get
            Set(ByVal value As MapColor)
                SetSetting(LayerHandle, "LineColor", value)
            End Set
        End Property

        Public Property ShapeLayerLineWidth(ByVal LayerHandle As Integer) As Single
            Get
                Return Setting(LayerHandle, "LineWidth", 1.0F)
            End Get
            Set(ByVal value As Single)
                SetSetting(LayerHandle, "LineWidth", value)
            End Set
        End Property

        Public Property ShapeLayerPointColor(ByVal LayerHandle As Integer) As MapColor
            Get
                Return Setting(LayerHandle, "PointColor", CType(RGB(255, 0, 0), MapColor))
            End Get
            Set(ByVal value As MapColor)
                SetSetting(LayerHandle, "PointColor", value)
            End Set
        End Property

        Public Property ShapeLayerPointSize(ByVal LayerHandle As Integer) As Single
            Get
                Return Setting(LayerHandle, "PointSize", 3.0F)
            End Get
            Set(ByVal value As Single)
                SetSetting(LayerHandle, "PointSize", value)
            End Set
        End Property

        Public Property ShapeLayerPointType(ByVal LayerHandle As Integer) As tkPointType
            Get
                Return Setting(LayerHandle, "PointType", tkPointType.ptSquare)
            End Get
            Set(ByVal value As tkPointType)
                SetSetting(LayerHandle, "PointType", value)
            End Set
        End Property

        Public Property LayerLabelsVisible(ByVal LayerHandle As Integer) As Boolean
            Get
                Return Setting(LayerHandle, "LabelsVisible", True)
            End Get
            Set(ByVal value As Boolean)
                SetSetting(LayerHandle, "LabelsVisible", value)
            End Set
        End Property

        Public Property LayerLabelsShadow(ByVal LayerHandle As Integer) As Boolean
            Get
                Return Setting(LayerHandle, "LabelsShadow", False)
            End Get
            Set(ByVal value As Boolean)
                SetSetting(LayerHandle, "LabelsShadow", value)
            End Set
        End Property

        Public Property LayerLabelsShadowColor(ByVal LayerHandle As Integer) As MapColor
            Get
                Return Setting(LayerHandle, "LabelsShadowColor", CType(RGB(255, 255, 255), MapColor))
            End Get
            Set(ByVal value As MapColor)
                SetSetting(LayerHandle, "LabelsShadowColor", value)
            End Set
        End Property

        ''' <summary>Kept as set; labels are painted at their font size at every scale.</summary>
        Public Property LayerLabelsScale(ByVal LayerHandle As Integer) As Boolean
            Get
                Return Setting(LayerHandle, "LabelsScale", False)
            End Get
            Set(ByVal value As Boolean)
                SetSetting(LayerHandle, "LabelsScale", value)
            End Set
        End Property

        ''' <summary>When set, a label that would overlap one already painted is left out.</summary>
        Public Property UseLabelCollision(ByVal LayerHandle As Integer) As Boolean
            Get
                Return Setting(LayerHandle, "LabelCollision", False)
            End Get
            Set(ByVal value As Boolean)
                SetSetting(LayerHandle, "LabelCollision", value)
            End Set
        End Property
    End Class

    Public Class AxMap
        Inherits AxMapLayerProperties
        Implements ISupportInitialize

        Private Const ZoomPercent As Double = 0.3
        Private ReadOnly m_DrawOrder As New List(Of Integer)
        Private ReadOnly m_Drawings As New Dictionary(Of Integer, DrawingList)
        Private m_CurrentDrawing As Integer = -1
        Private m_Extents As New MapWinGIS.Extents
        Private ReadOnly m_History As New Stack(Of MapWinGIS.Extents)
        Private m_Initializing As Boolean
        Private m_OcxState As AxHost.State
        Private m_CursorMode As tkCursorMode = tkCursorMode.cmZoomIn
        Private m_MapCursor As tkCursor = tkCursor.crsrMapDefault
        Private m_PanStart As Drawing.Point
        Private m_PanExtents As MapWinGIS.Extents

        Public Event MouseDownEvent(ByVal sender As Object, ByVal e As _DMapEvents_MouseDownEvent)
        Public Event MouseUpEvent(ByVal sender As Object, ByVal e As _DMapEvents_MouseUpEvent)
        Public Event MouseMoveEvent(ByVal sender As Object, ByVal e As _DMapEvents_MouseMoveEvent)
        Public Event DblClick As EventHandler
        Public Event ExtentsChanged As EventHandler

        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.White
            m_Extents.SetBounds(0, 0, 0, 1, 1, 0)
        End Sub

        ''' <summary>On, as the form's saved control state has it: the program's map picks rely on it without turning it on.</summary>
        Public Property SendMouseDown As Boolean = True
        Public Property SendMouseUp As Boolean

        ''' <summary>
        ''' The state is only stored here and never applied to the control, whereas AxHost.OcxState
        ''' is the persisted ActiveX state that is loaded into the control when it is created.
        ''' </summary>
        Public Property OcxState As AxHost.State
            Get
                Return m_OcxState
            End Get
            Set(ByVal value As AxHost.State)
                m_OcxState = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_Initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_Initializing = False
            Invalidate()
        End Sub

        ''' <summary>
        ''' Returns this control itself, whereas AxHost.GetOcx returns the underlying ActiveX
        ''' object, so anything called on the result reaches this class's own members.
        ''' </summary>
        Public Function GetOcx() As Object
            Return Me
        End Function

        Public Property CursorMode As tkCursorMode
            Get
                Return m_CursorMode
            End Get
            Set(ByVal value As tkCursorMode)
                m_CursorMode = value
                ShowCursor()
            End Set
        End Property

        Public Property MapCursor As tkCursor
            Get
                Return m_MapCursor
            End Get
            Set(ByVal value As tkCursor)
                m_MapCursor = value
                ShowCursor()
            End Set
        End Property

        Private Sub ShowCursor()
            Select Case m_MapCursor
                Case tkCursor.crsrCross
                    Cursor = Cursors.Cross
                Case tkCursor.crsrSizeAll
                    Cursor = Cursors.SizeAll
                Case Else
                    Cursor = If(m_CursorMode = tkCursorMode.cmPan, Cursors.Hand, If(m_CursorMode = tkCursorMode.cmNone Or m_CursorMode = tkCursorMode.cmSelection, Cursors.Default, Cursors.Cross))
            End Select
        End Sub

#Region "Layers"
        ''' <summary>Adds a shapefile or image under the lowest free handle, drawn on top of the others.</summary>
        Friend Function AddLayer(ByVal Obj As Object, ByVal Visible As Boolean) As Integer
            Dim handle As Integer = 0
            While LayerList.ContainsKey(handle)
                handle += 1
            End While
            LayerList(handle) = New MapLayer With {.Obj = Obj, .Visible = Visible}
            m_DrawOrder.Add(handle)
            Invalidate()
            Return handle
        End Function

        Friend Sub RemoveLayer(ByVal LayerHandle As Integer)
            LayerList.Remove(LayerHandle)
            m_DrawOrder.Remove(LayerHandle)
            Invalidate()
        End Sub

        ''' <summary>The legend hands its order here, bottom layer first.</summary>
        Friend Sub SetDrawOrder(ByVal order As IEnumerable(Of Integer))
            m_DrawOrder.Clear()
            m_DrawOrder.AddRange(order.Where(Function(h) LayerList.ContainsKey(h)))
            Invalidate()
        End Sub

        ''' <summary>The handle of the layer at this position in the drawing order, bottom layer first; -1 past the ends.</summary>
        Public Function get_LayerHandle(ByVal LayerPosition As Integer) As Integer
            Return If(LayerPosition >= 0 And LayerPosition < m_DrawOrder.Count, m_DrawOrder(LayerPosition), -1)
        End Function

        Public Shadows Function get_GetObject(ByVal LayerHandle As Integer) As Object
            Return GetObject(LayerHandle)
        End Function

        Public Shadows Sub set_ShapeLayerDrawFill(ByVal LayerHandle As Integer, ByVal value As Boolean)
            ShapeLayerDrawFill(LayerHandle) = value
        End Sub

        Public Shadows Sub set_ShapeLayerFillColor(ByVal LayerHandle As Integer, ByVal value As MapColor)
            ShapeLayerFillColor(LayerHandle) = value
        End Sub

        Public Shadows Sub set_ShapeLayerFillTransparency(ByVal LayerHandle As Integer, ByVal value As Single)
            ShapeLayerFillTransparency(LayerHandle) = value
        End Sub

        Public Shadows Sub set_ShapeLayerLineColor(ByVal LayerHandle As Integer, ByVal value As MapColor)
            ShapeLayerLineColor(LayerHandle) = value
        End Sub

        Public Shadows Sub set_ShapeLayerLineWidth(ByVal LayerHandle As Integer, ByVal value As Single)
            ShapeLayerLineWidth(LayerHandle) = value
        End Sub

        Public Shadows Sub set_ShapeLayerPointColor(ByVal LayerHandle As Integer, ByVal value As MapColor)
            ShapeLayerPointColor(LayerHandle) = value
        End Sub

        Public Shadows Sub set_ShapeLayerPointSize(ByVal LayerHandle As Integer, ByVal value As Single)
            ShapeLayerPointSize(LayerHandle) = value
        End Sub

        Public Shadows Sub set_ShapeLayerPointType(ByVal LayerHandle As Integer, ByVal value As tkPointType)
            ShapeLayerPointType(LayerHandle) = value
        End Sub

        Public Shadows Sub set_LayerLabelsVisible(ByVal LayerHandle As Integer, ByVal value As Boolean)
            LayerLabelsVisible(LayerHandle) = value
        End Sub

        Public Shadows Sub set_LayerLabelsShadow(ByVal LayerHandle As Integer, ByVal value As Boolean)
            LayerLabelsShadow(LayerHandle) = value
        End Sub

        Public Shadows Sub set_LayerLabelsShadowColor(ByVal LayerHandle As Integer, ByVal value As MapColor)
            LayerLabelsShadowColor(LayerHandle) = value
        End Sub

        Public Shadows Sub set_LayerLabelsScale(ByVal LayerHandle As Integer, ByVal value As Boolean)
            LayerLabelsScale(LayerHandle) = value
        End Sub

        Public Shadows Sub set_UseLabelCollision(ByVal LayerHandle As Integer, ByVal value As Boolean)
            UseLabelCollision(LayerHandle) = value
        End Sub

        Public Property LayerName(ByVal LayerHandle As Integer) As String
            Get
                Return If(LayerList.ContainsKey(LayerHandle), LayerList(LayerHandle).Name, "")
            End Get
            Set(ByVal value As String)
                If LayerList.ContainsKey(LayerHandle) Then LayerList(LayerHandle).Name = value
            End Set
        End Property

        Public Property LayerVisible(ByVal LayerHandle As Integer) As Boolean
            Get
                Return LayerList.ContainsKey(LayerHandle) AndAlso LayerList(LayerHandle).Visible
            End Get
            Set(ByVal value As Boolean)
                If LayerList.ContainsKey(LayerHandle) Then LayerList(LayerHandle).Visible = value
                Invalidate()
            End Set
        End Property

        Public Property ShapeLayerDrawLine(ByVal LayerHandle As Integer) As Boolean
            Get
                Return Setting(LayerHandle, "DrawLine", True)
            End Get
            Set(ByVal value As Boolean)
                SetSetting(LayerHandle, "DrawLine", value)
            End Set
        End Property

        Public Property ShapeLineColor(ByVal LayerHandle As Integer, ByVal Shape As Integer) As MapColor
            Get
                Return ShapeSetting(LayerHandle, "LineColor", Shape, ShapeLayerLineColor(LayerHandle))
            End Get
            Set(ByVal value As MapColor)
                SetShapeSetting(LayerHandle, "LineColor", Shape, value)
            End Set
        End Property

        Public Property ShapeLineWidth(ByVal LayerHandle As Integer, ByVal Shape As Integer) As Single
            Get
                Return ShapeSetting(LayerHandle, "LineWidth", Shape, ShapeLayerLineWidth(LayerHandle))
            End Get
            Set(ByVal value As Single)
                SetShapeSetting(LayerHandle, "LineWidth", Shape, value)
            End Set
        End Property

        Public Property ShapeFillColor(ByVal LayerHandle As Integer, ByVal Shape As Integer) As MapColor
            Get
                Return ShapeSetting(LayerHandle, "FillColor", Shape, ShapeLayerFillColor(LayerHandle))
            End Get
            Set(ByVal value As MapColor)
                SetShapeSetting(LayerHandle, "FillColor", Shape, value)
            End Set
        End Property

        Public Property ShapePointColor(ByVal LayerHandle As Integer, ByVal Shape As Integer) As MapColor
            Get
                Return ShapeSetting(LayerHandle, "PointColor", Shape, ShapeLayerPointColor(LayerHandle))
            End Get
            Set(ByVal value As MapColor)
                SetShapeSetting(LayerHandle, "PointColor", Shape, value)
            End Set
        End Property

        Public Property ShapePointSize(ByVal LayerHandle As Integer, ByVal Shape As Integer) As Single
            Get
                Return ShapeSetting(LayerHandle, "PointSize", Shape, ShapeLayerPointSize(LayerHandle))
            End Get
            Set(ByVal value As Single)
                SetShapeSetting(LayerHandle, "PointSize", Shape, value)
            End Set
        End Property

        Public Sub LayerFont(ByVal LayerHandle As Integer, ByVal FontName As String, ByVal FontSize As Integer)
            SetSetting(LayerHandle, "FontName", FontName)
            SetSetting(LayerHandle, "FontSize", FontSize)
        End Sub

        Public Sub AddLabelEx(ByVal LayerHandle As Integer, ByVal Text As String, ByVal Color As MapColor, ByVal x As Double, ByVal y As Double, ByVal hJustification As tkHJustification, ByVal Rotation As Double)
            If Not LayerList.ContainsKey(LayerHandle) Then Return
            LayerList(LayerHandle).Labels.Add(New MapLabel With {.Text = Text, .Color = Color, .X = x, .Y = y, .Justify = hJustification, .Angle = Rotation})
            Invalidate()
        End Sub

        Public Sub ClearLabels(ByVal LayerHandle As Integer)
            If LayerList.ContainsKey(LayerHandle) Then LayerList(LayerHandle).Labels.Clear()
            Invalidate()
        End Sub

        ''' <summary>True for a TIFF that System.Drawing cannot show as a picture, such as a grid of elevations.</summary>
        Public Function IsTIFFGrid(ByVal Filename As String) As Boolean
            If Not {".tif", ".tiff"}.Contains(IO.Path.GetExtension(Filename).ToLower) Then Return False
            Return Not New MapWinGIS.Image().Open(Filename)
        End Function
#End Region

#Region "Extents"
        ''' <summary>A copy of the view; the view changes only when one is set back.</summary>
        Public Property Extents As MapWinGIS.Extents
            Get
                Return m_Extents.Copy()
            End Get
            Set(ByVal value As MapWinGIS.Extents)
                m_History.Push(m_Extents)
                m_Extents = Fitted(value)
                Invalidate()
                Fire(Sub() RaiseEvent ExtentsChanged(Me, EventArgs.Empty))
            End Set
        End Property

        ''' <summary>The box widened to the control's shape around its centre; a single point gets a box of 2 units.</summary>
        Private Function Fitted(ByVal box As MapWinGIS.Extents) As MapWinGIS.Extents
            Dim w As Double = box.xMax - box.xMin, h As Double = box.yMax - box.yMin
            If w = 0 And h = 0 Then w = 2 : h = 2
            If ClientSize.Width > 0 And ClientSize.Height > 0 Then
                Dim unitsPerPixel As Double = Math.Max(w / ClientSize.Width, h / ClientSize.Height)
                w = unitsPerPixel * ClientSize.Width : h = unitsPerPixel * ClientSize.Height
            End If
            Dim cx As Double = (box.xMin + box.xMax) / 2, cy As Double = (box.yMin + box.yMax) / 2
            Dim result As New MapWinGIS.Extents
            result.SetBounds(cx - w / 2, cy - h / 2, 0, cx + w / 2, cy + h / 2, 0)
            Return result
        End Function

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            m_Extents = Fitted(m_Extents)
            Invalidate()
            If ClientSize.Width > 0 And ClientSize.Height > 0 Then Fire(Sub() RaiseEvent ExtentsChanged(Me, EventArgs.Empty))
        End Sub

        Private Function LayerExtents(ByVal LayerHandle As Integer) As MapWinGIS.Extents
            Dim obj As Object = GetObject(LayerHandle)
            If TypeOf obj Is MapWinGIS.Shapefile Then
                Dim sf As MapWinGIS.Shapefile = obj
                If sf.NumShapes > 0 Then Return sf.Extents
            ElseIf TypeOf obj Is MapWinGIS.Image Then
                Return DirectCast(obj, MapWinGIS.Image).GroundExtents()
            End If
            Return Nothing
        End Function

        Private Sub ZoomToBox(ByVal box As MapWinGIS.Extents)
            If box IsNot Nothing Then Extents = box
        End Sub

        Public Sub ZoomToMaxExtents()
            ZoomToBox(MapWinGIS.Extents.Union(LayerList.Keys.Select(AddressOf LayerExtents)))
        End Sub

        Public Sub ZoomToLayer(ByVal LayerHandle As Integer)
            ZoomToBox(LayerExtents(LayerHandle))
        End Sub

        Public Sub ZoomToShape(ByVal LayerHandle As Integer, ByVal Shape As Integer)
            Dim sf As MapWinGIS.Shapefile = TryCast(GetObject(LayerHandle), MapWinGIS.Shapefile)
            If sf IsNot Nothing AndAlso sf.Shape(Shape) IsNot Nothing Then ZoomToBox(sf.Shape(Shape).Extents)
        End Sub

        Public Sub ZoomToPrev()
            If m_History.Count = 0 Then Return
            m_Extents = Fitted(m_History.Pop())
            Invalidate()
            Fire(Sub() RaiseEvent ExtentsChanged(Me, EventArgs.Empty))
        End Sub

        ''' <summary>Shows the given share less ground around the same centre: 0.3 leaves 70% of the width.</summary>
        Public Sub ZoomIn(ByVal Percent As Double)
            Scale((m_Extents.xMin + m_Extents.xMax) / 2, (m_Extents.yMin + m_Extents.yMax) / 2, 1 - Percent)
        End Sub

        Public Sub ZoomOut(ByVal Percent As Double)
            Scale((m_Extents.xMin + m_Extents.xMax) / 2, (m_Extents.yMin + m_Extents.yMax) / 2, 1 + Percent)
        End Sub

        Private Sub Scale(ByVal cx As Double, ByVal cy As Double, ByVal factor As Double)
            Dim w As Double = (m_Extents.xMax - m_Extents.xMin) * factor / 2, h As Double = (m_Extents.yMax - m_Extents.yMin) * factor / 2
            Dim box As New MapWinGIS.Extents
            box.SetBounds(cx - w, cy - h, 0, cx + w, cy + h, 0)
            Extents = box
        End Sub

        Public Sub PixelToProj(ByVal pixelX As Double, ByVal pixelY As Double, ByRef projX As Double, ByRef projY As Double)
            projX = m_Extents.xMin + pixelX * (m_Extents.xMax - m_Extents.xMin) / Math.Max(1, ClientSize.Width)
            projY = m_Extents.yMax - pixelY * (m_Extents.yMax - m_Extents.yMin) / Math.Max(1, ClientSize.Height)
        End Sub
#End Region

#Region "Drawings"
        ''' <summary>Starts a drawing list under the lowest free handle; the Draw calls without a handle go to it.</summary>
        Public Function NewDrawing(ByVal Projection As tkDrawReferenceList) As Integer
            Dim handle As Integer = 0
            While m_Drawings.ContainsKey(handle)
                handle += 1
            End While
            m_Drawings(handle) = New DrawingList With {.Spatial = (Projection = tkDrawReferenceList.dlSpatiallyReferencedList)}
            m_CurrentDrawing = handle
            Return handle
        End Function

        Public Sub ClearDrawing(ByVal DrawHandle As Integer)
            m_Drawings.Remove(DrawHandle)
            Invalidate()
        End Sub

        Public Sub ClearDrawings()
            m_Drawings.Clear()
            Invalidate()
        End Sub

        Private Sub AddDrawingItem(ByVal DrawHandle As Integer, ByVal item As Action(Of Graphics, Func(Of Double, Double, PointF), Double))
            If Not m_Drawings.ContainsKey(DrawHandle) Then Return
            m_Drawings(DrawHandle).Items.Add(item)
            Invalidate()
        End Sub

        ''' <summary>Size is in pixels.</summary>
        Public Sub DrawPoint(ByVal x As Double, ByVal y As Double, ByVal pixelSize As Integer, ByVal Color As MapColor)
            Dim c As Color = Color
            AddDrawingItem(m_CurrentDrawing, Sub(g, toPixel, unit)
                                                 Dim p As PointF = toPixel(x, y)
                                                 Using brush As New SolidBrush(c)
                                                     g.FillRectangle(brush, p.X - pixelSize / 2.0F, p.Y - pixelSize / 2.0F, pixelSize, pixelSize)
                                                 End Using
                                             End Sub)
        End Sub

        Public Sub DrawLineEx(ByVal LayerHandle As Integer, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal pixelWidth As Integer, ByVal Color As MapColor)
            Dim c As Color = Color
            AddDrawingItem(LayerHandle, Sub(g, toPixel, unit)
                                            Using pen As New Pen(c, pixelWidth)
                                                g.DrawLine(pen, toPixel(x1, y1), toPixel(x2, y2))
                                            End Using
                                        End Sub)
        End Sub

        ''' <summary>The radius is in map units on a spatially referenced list, in pixels on a screen one.</summary>
        Public Sub DrawCircleEx(ByVal LayerHandle As Integer, ByVal x As Double, ByVal y As Double, ByVal Radius As Double, ByVal Color As MapColor, ByVal fill As Boolean)
            Dim c As Color = Color
            AddDrawingItem(LayerHandle, Sub(g, toPixel, unit)
                                            Dim p As PointF = toPixel(x, y)
                                            Dim r As Single = CSng(Radius * unit)
                                            Using brush As New SolidBrush(c), pen As New Pen(c)
                                                If fill Then g.FillEllipse(brush, p.X - r, p.Y - r, 2 * r, 2 * r) Else g.DrawEllipse(pen, p.X - r, p.Y - r, 2 * r, 2 * r)
                                            End Using
                                        End Sub)
        End Sub

        Public Sub DrawWidePolygon(ByVal xPoints As Object, ByVal yPoints As Object, ByVal numPoints As Integer, ByVal Color As MapColor, ByVal fill As Boolean, ByVal Width As Short)
            Dim c As Color = Color
            Dim xs() As Double = CType(xPoints, Double()).Take(numPoints).ToArray(), ys() As Double = CType(yPoints, Double()).Take(numPoints).ToArray()
            AddDrawingItem(m_CurrentDrawing, Sub(g, toPixel, unit)
                                                 Dim pts() As PointF = xs.Select(Function(px, i) toPixel(px, ys(i))).ToArray()
                                                 If pts.Length < 2 Then Return
                                                 Using brush As New SolidBrush(c), pen As New Pen(c, Width)
                                                     If fill Then g.FillPolygon(brush, pts) Else g.DrawPolygon(pen, pts)
                                                 End Using
                                             End Sub)
        End Sub

        Public Sub DrawingFont(ByVal DrawHandle As Integer, ByVal FontName As String, ByVal FontSize As Integer)
            If Not m_Drawings.ContainsKey(DrawHandle) Then Return
            m_Drawings(DrawHandle).FontName = FontName
            m_Drawings(DrawHandle).FontSize = FontSize
        End Sub

        Public Property DrawingLabelsShadow(ByVal DrawHandle As Integer) As Boolean
            Get
                Return m_Drawings.ContainsKey(DrawHandle) AndAlso m_Drawings(DrawHandle).LabelsShadow
            End Get
            Set(ByVal value As Boolean)
                If m_Drawings.ContainsKey(DrawHandle) Then m_Drawings(DrawHandle).LabelsShadow = value
            End Set
        End Property

        Public Property DrawingLabelsShadowColor(ByVal DrawHandle As Integer) As MapColor
            Get
                Return If(m_Drawings.ContainsKey(DrawHandle), m_Drawings(DrawHandle).LabelsShadowColor, CType(0, MapColor))
            End Get
            Set(ByVal value As MapColor)
                If m_Drawings.ContainsKey(DrawHandle) Then m_Drawings(DrawHandle).LabelsShadowColor = value
            End Set
        End Property

        Public Sub AddDrawingLabel(ByVal DrawHandle As Integer, ByVal Text As String, ByVal Color As MapColor, ByVal x As Double, ByVal y As Double, ByVal hJustification As tkHJustification)
            If Not m_Drawings.ContainsKey(DrawHandle) Then Return
            m_Drawings(DrawHandle).Labels.Add(New MapLabel With {.Text = Text, .Color = Color, .X = x, .Y = y, .Justify = hJustification})
            Invalidate()
        End Sub
#End Region

#Region "Painting"
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If m_Initializing Then Return
            Render(e.Graphics, m_Extents, ClientSize)
        End Sub

        Public Sub Redraw()
            Invalidate()
        End Sub

        ''' <summary>A picture of the given ground at the control's size.</summary>
        Public Function SnapShot(ByVal BoundBox As MapWinGIS.Extents) As MapWinGIS.Image
            Dim size As New Size(Math.Max(1, ClientSize.Width), Math.Max(1, ClientSize.Height))
            Dim bmp As New Bitmap(size.Width, size.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(BackColor)
                Render(g, Fitted(BoundBox), size)
            End Using
            Return New MapWinGIS.Image With {.Picture = bmp}
        End Function

        Private Sub Render(ByVal g As Graphics, ByVal ext As MapWinGIS.Extents, ByVal size As Size)
            Dim sx As Double = size.Width / Math.Max(ext.xMax - ext.xMin, Double.Epsilon)
            Dim sy As Double = size.Height / Math.Max(ext.yMax - ext.yMin, Double.Epsilon)
            Dim toPixel As Func(Of Double, Double, PointF) = Function(x, y) New PointF(CSng((x - ext.xMin) * sx), CSng((ext.yMax - y) * sy))
            For Each handle As Integer In m_DrawOrder
                If LayerVisible(handle) Then
                    Dim obj As Object = GetObject(handle)
                    If TypeOf obj Is MapWinGIS.Image Then
                        Dim img As MapWinGIS.Image = obj
                        Dim ge As MapWinGIS.Extents = img.GroundExtents()
                        Dim topLeft As PointF = toPixel(ge.xMin, ge.yMax), bottomRight As PointF = toPixel(ge.xMax, ge.yMin)
                        If img.Picture IsNot Nothing Then g.DrawImage(img.Picture, New RectangleF(topLeft.X, topLeft.Y, bottomRight.X - topLeft.X, bottomRight.Y - topLeft.Y))
                    ElseIf TypeOf obj Is MapWinGIS.Shapefile Then
                        PaintShapefile(g, handle, obj, toPixel)
                    End If
                End If
            Next
            Dim taken As New List(Of RectangleF)
            For Each handle As Integer In m_DrawOrder
                If LayerVisible(handle) And LayerLabelsVisible(handle) Then
                    Dim collide As List(Of RectangleF) = If(UseLabelCollision(handle), taken, Nothing)
                    Using font As New Font(CStr(Setting(handle, "FontName", "Arial")), CSng(Setting(handle, "FontSize", 8)))
                        For Each label As MapLabel In LayerList(handle).Labels
                            PaintLabel(g, label, toPixel(label.X, label.Y), font, LayerLabelsShadow(handle), LayerLabelsShadowColor(handle), collide)
                        Next
                    End Using
                End If
            Next
            For Each list As DrawingList In m_Drawings.Values
                Dim listToPixel As Func(Of Double, Double, PointF) = If(list.Spatial, toPixel, Function(x, y) New PointF(CSng(x), CSng(y)))
                For Each item In list.Items
                    item(g, listToPixel, If(list.Spatial, sx, 1))
                Next
                Using font As New Font(list.FontName, list.FontSize)
                    For Each label As MapLabel In list.Labels
                        PaintLabel(g, label, listToPixel(label.X, label.Y), font, list.LabelsShadow, list.LabelsShadowColor, Nothing)
                    Next
                End Using
            Next
        End Sub

        Private Sub PaintShapefile(ByVal g As Graphics, ByVal handle As Integer, ByVal sf As MapWinGIS.Shapefile, ByVal toPixel As Func(Of Double, Double, PointF))
            ' Only the plain polygon type takes the polygon branch here, so polygon Z and M files
            ' fall to the point branch and show just their vertices. MapWinGIS fills and outlines
            ' those types as polygons.
            Dim isPolygon As Boolean = sf.ShapefileType = ShpfileType.SHP_POLYGON
            Dim isLine As Boolean = {ShpfileType.SHP_POLYLINE, ShpfileType.SHP_POLYLINEM, ShpfileType.SHP_POLYLINEZ}.Contains(sf.ShapefileType)
            For i As Integer = 0 To sf.NumShapes - 1
                Dim parts As List(Of List(Of MapWinGIS.Point)) = sf.Shape(i).Parts()
                If isPolygon Or isLine Then
                    Using path As New GraphicsPath(FillMode.Alternate)
                        For Each part As List(Of MapWinGIS.Point) In parts.Where(Function(p) p.Count >= 2)
                            Dim pts() As PointF = part.Select(Function(p) toPixel(p.x, p.y)).ToArray()
                            path.StartFigure()
                            If isPolygon Then path.AddPolygon(pts) Else path.AddLines(pts)
                        Next
                        If isPolygon And ShapeLayerDrawFill(handle) Then
                            Dim fill As Color = ShapeFillColor(handle, i)
                            Using brush As New SolidBrush(Color.FromArgb(CInt(Math.Max(0, Math.Min(1, ShapeLayerFillTransparency(handle))) * 255), fill))
                                g.FillPath(brush, path)
                            End Using
                        End If
                        If ShapeLayerDrawLine(handle) Then
                            Using pen As New Pen(CType(ShapeLineColor(handle, i), Color), ShapeLineWidth(handle, i))
                                g.DrawPath(pen, path)
                            End Using
                        End If
                    End Using
                Else
                    Dim size As Single = ShapePointSize(handle, i)
                    Using brush As New SolidBrush(CType(ShapePointColor(handle, i), Color))
                        For Each p As MapWinGIS.Point In parts.SelectMany(Function(q) q)
                            PaintPoint(g, brush, toPixel(p.x, p.y), size, ShapeLayerPointType(handle))
                        Next
                    End Using
                End If
            Next
        End Sub

        Private Shared Sub PaintPoint(ByVal g As Graphics, ByVal brush As Brush, ByVal c As PointF, ByVal size As Single, ByVal type As tkPointType)
            Dim r As Single = size / 2
            Select Case type
                Case tkPointType.ptCircle
                    g.FillEllipse(brush, c.X - r, c.Y - r, size, size)
                Case tkPointType.ptDiamond
                    g.FillPolygon(brush, {New PointF(c.X, c.Y - r), New PointF(c.X + r, c.Y), New PointF(c.X, c.Y + r), New PointF(c.X - r, c.Y)})
                Case tkPointType.ptTriangleDown
                    g.FillPolygon(brush, {New PointF(c.X - r, c.Y - r), New PointF(c.X + r, c.Y - r), New PointF(c.X, c.Y + r)})
                ' Point types other than circle, diamond and downward triangle, such as the upward
                ' triangle, are painted as squares here, whereas MapWinGIS draws each point type
                ' with its own shape.
                Case Else
                    g.FillRectangle(brush, c.X - r, c.Y - r, size, size)
            End Select
        End Sub

        ''' <summary>Paints a label at its anchor, turned by its angle; with a list of taken places, one that overlaps them is left out.</summary>
        Private Shared Sub PaintLabel(ByVal g As Graphics, ByVal label As MapLabel, ByVal anchor As PointF, ByVal font As Font, ByVal shadow As Boolean, ByVal shadowColor As Color, ByVal taken As List(Of RectangleF))
            Dim size As SizeF = g.MeasureString(label.Text, font)
            Dim left As Single = 0
            If label.Justify = tkHJustification.hjCenter Then left = -size.Width / 2
            If label.Justify = tkHJustification.hjRight Then left = -size.Width
            Dim box As New RectangleF(anchor.X + left, anchor.Y - size.Height / 2, size.Width, size.Height)
            If taken IsNot Nothing Then
                If taken.Any(Function(t) t.IntersectsWith(box)) Then Return
                taken.Add(box)
            End If
            Dim state As GraphicsState = g.Save()
            g.TranslateTransform(anchor.X, anchor.Y)
            g.RotateTransform(CSng(-label.Angle))
            If shadow Then
                Using brush As New SolidBrush(shadowColor)
                    g.DrawString(label.Text, font, brush, left + 1, -size.Height / 2 + 1)
                End Using
            End If
            Using brush As New SolidBrush(label.Color)
                g.DrawString(label.Text, font, brush, left, -size.Height / 2)
            End Using
            g.Restore(state)
        End Sub
#End Region

#Region "Mouse"
        ''' <summary>
        ''' The control's events reach their handlers through COM, which keeps an exception in a
        ''' handler from the control; here it is kept the same way, and written to the trace.
        ''' </summary>
        Private Shared Sub Fire(ByVal raise As Action)
            Try
                raise()
            Catch ex As Exception
                Trace.WriteLine(ex)
            End Try
        End Sub

        Private Shared Function ButtonCode(ByVal button As MouseButtons) As Short
            Select Case button
                Case MouseButtons.Left
                    Return 1
                Case MouseButtons.Right
                    Return 2
                Case MouseButtons.Middle
                    Return 4
            End Select
            Return 0
        End Function

        Private Shared Function ShiftCode() As Short
            Return CShort(If(Control.ModifierKeys.HasFlag(Keys.Shift), 1, 0) Or If(Control.ModifierKeys.HasFlag(Keys.Control), 2, 0) Or If(Control.ModifierKeys.HasFlag(Keys.Alt), 4, 0))
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If SendMouseDown Then Fire(Sub() RaiseEvent MouseDownEvent(Me, New _DMapEvents_MouseDownEvent(ButtonCode(e.Button), ShiftCode(), e.X, e.Y)))
            If e.Button = MouseButtons.Left And m_CursorMode = tkCursorMode.cmPan Then
                m_PanStart = e.Location
                m_PanExtents = m_Extents
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If m_PanExtents IsNot Nothing Then
                m_Extents = Panned(e.Location)
                Invalidate()
            End If
            ' Raised on every move whatever the settings, unlike MapWinGIS, whose map raises
            ' MouseMoveEvent only while its SendMouseMove property is on.
            Fire(Sub() RaiseEvent MouseMoveEvent(Me, New _DMapEvents_MouseMoveEvent(ButtonCode(e.Button), ShiftCode(), e.X, e.Y)))
        End Sub

        ''' <summary>A click zooms in or out around the clicked point; a pan drag ends where the button is let go.</summary>
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If SendMouseUp Then Fire(Sub() RaiseEvent MouseUpEvent(Me, New _DMapEvents_MouseUpEvent(ButtonCode(e.Button), ShiftCode(), e.X, e.Y)))
            If e.Button <> MouseButtons.Left Then Return
            If m_PanExtents IsNot Nothing Then
                Dim start As MapWinGIS.Extents = m_PanExtents
                m_PanExtents = Nothing
                m_Extents = start
                Extents = Panned(e.Location, start)
            ElseIf m_CursorMode = tkCursorMode.cmZoomIn Or m_CursorMode = tkCursorMode.cmZoomOut Then
                Dim x, y As Double
                PixelToProj(e.X, e.Y, x, y)
                Scale(x, y, If(m_CursorMode = tkCursorMode.cmZoomIn, 1 - ZoomPercent, 1 + ZoomPercent))
            End If
        End Sub

        Private Function Panned(ByVal location As Drawing.Point, Optional ByVal start As MapWinGIS.Extents = Nothing) As MapWinGIS.Extents
            If start Is Nothing Then start = m_PanExtents
            Dim dx As Double = (location.X - m_PanStart.X) * (start.xMax - start.xMin) / Math.Max(1, ClientSize.Width)
            Dim dy As Double = (location.Y - m_PanStart.Y) * (start.yMax - start.yMin) / Math.Max(1, ClientSize.Height)
            Dim box As New MapWinGIS.Extents
            box.SetBounds(start.xMin - dx, start.yMin + dy, 0, start.xMax - dx, start.yMax + dy, 0)
            Return box
        End Function

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            Fire(Sub() RaiseEvent DblClick(Me, EventArgs.Empty))
        End Sub
#End Region

    End Class

End Namespace
