' Handles mouse input on the mapMain control for several interactive tools: distance and area
' measuring, coordinate readout, note and rotation-centre placement, shape moving and feature
' identification. MouseDown converts each click from pixels to map coordinates with PixelToProj
' and then, depending on which mode flags are set, adds a vertex, places a marker, records a drag
' start or selects and highlights shapes. MouseMove refreshes the coordinate readout and, while
' measuring, draws a screen-space rubber-band line from the last click and computes the live
' segment length that MouseDown later labels and totals. MouseUp turns a drag into an offset for
' MovePolygons. Distance and area modes share the vertex arrays x1/y1, the counter Pnum and the
' drawing handle draw_hndl, and CleanIdentifierSub resets all of them together with highlights and
' drawings.
Imports MapWinGIS
Imports AxMapWinGIS
Imports System.IO   '檔案處理用的
Imports Microsoft.Win32
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports System.Text.RegularExpressions  '字串分割
Imports System.Data.SqlClient     'SQL 語法
Imports MapWinInterfaces

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid that IdentifierData fills for selected shapes; it is emptied when the map leaves
    ''' selection mode.
    ''' </summary>
    Friend WithEvents DGVidentifierInfo As System.Windows.Forms.DataGridView
    Friend WithEvents DataInformation As System.Windows.Forms.TabControl
    Friend WithEvents TWD97 As System.Windows.Forms.Label

#Region "MapMain --- 加入滑鼠事件以及判斷滑鼠的動作"

#Region "MeasureDistance --- 測量長度之動作(參數)"
    '測量器的參數

    Private MeasureStart As MapWinGIS.Point
    ''' <summary>
    ''' Screen-space ends of the rubber-band line drawn with ControlPaint.DrawReversibleLine;
    ''' MeasureExists records whether a line is currently on screen, so the next move can erase it
    ''' before drawing the new one.
    ''' </summary>
    Dim MeasureSt As System.Drawing.Point
    Dim MeasureFinish As System.Drawing.Point
    Dim MeasureExists As Boolean

    '總距離及AB點間之距離

#End Region

#Region "MeasureArea --- 測量面積"
    '******面積計算變數宣告-------------------------------------------------------------
    '宣告陣列變數,用於面積計算
    '--------------------------------------------------------------------------------

    Private MeasureAreaStart As MapWinGIS.Point
    ''' <summary>
    ''' Same rubber-band state for area mode, kept apart from the distance fields so each mode
    ''' erases only its own line.
    ''' </summary>
    Dim MeasureAreaSt As System.Drawing.Point
    Dim MeasureAreaFinish As System.Drawing.Point
    Dim MeasureAreaExists As Boolean

#End Region

#Region "Shape Identifier -- 點選圖層上物件"
    '**@myShapefile定義物件為shapefile
    Dim myShapefile As Shapefile
    ''' <summary>
    ''' Receives the array of shape indices filled by Shapefile.SelectShapes; it is walked with
    ''' GetUpperBound(0), and its entries index the per-shape colour, width and size properties.
    ''' </summary>
    Dim shapes As Object  '儲存0522-
    '判斷滑鼠的動作--               //用於點選後Change Color
#End Region

#Region "Draw notePoint --- 繪圖註記"
    ''' <summary>
    ''' Handle of the note-marker drawing; it is cleared before a new one is created, so only the
    ''' latest note point stays on the map.
    ''' </summary>
    Private DrawNotePt As Integer
    ''' <summary>
    ''' Handle of the latest coordinate-readout drawing; CleanIdentifierSub clears every handle from
    ''' 0 up to this value.
    ''' </summary>
    Private IdentifierPoint As Integer
#End Region


#Region "MoveShape -- 移動圖徵"
#End Region


#Region "RotateShape -- 旋轉圖徵"
    ''' <summary>
    ''' Handle of the rotation-centre drawing, cleared and replaced on each click so only the latest
    ''' centre stays marked.
    ''' </summary>
    Private DrawRotateCenterPT As Integer
#End Region


    ''' <summary>
    ''' One-shot flag: the next map click shows coordinates and then switches it off together with
    ''' the cursor mode.
    ''' </summary>
    Dim chkPointIdentifier As Boolean

    ''' <summary>
    ''' Each block below checks its own flag and converts e.x/e.y to map units itself, so one click
    ''' can feed several tools if several flags are on.
    ''' </summary>
    Private Sub mapMain_MouseDownEvent(ByVal sender As System.Object, ByVal e As AxMapWinGIS._DMapEvents_MouseDownEvent) Handles mapMain.MouseDownEvent
        '@滑鼠事件
        '***測量長度
        If Measuring = True And mapMain.CursorMode = tkCursorMode.cmNone Then
            '宣告x,y的長度（比原本的Pnum長度多一
            ReDim Preserve x1(Pnum)
            ' Each click grows the shared arrays by one slot; e.g. with Pnum = 2, ReDim Preserve
            ' x1(2) gives three slots, the new vertex goes into index 2, and Pnum becomes 3.
            ReDim Preserve y1(Pnum)

            Dim xxx As Double
            Dim yyy As Double
            '將螢幕滑鼠移動路徑轉換為地圖座標系
            Call mapMain.PixelToProj(e.x, e.y, xxx, yyy)
            '將螢幕上滑鼠移動路徑存入陣列
            x1(Pnum) = xxx
            y1(Pnum) = yyy
            'Pnum為節點數
            Pnum = Pnum + 1

            Dim i As Integer
            Dim width_x As Double 'x軸呎吋
            Dim width_y As Double 'y軸呎吋

            ' A new drawing is created on every click and all points plus the whole polyline are
            ' redrawn into it; older handles stay until CleanIdentifierSub clears 0 to draw_hndl.
            draw_hndl = mapMain.NewDrawing(1)
            For i = 0 To Pnum - 1 Step 1 '0522
                '畫出第一點到第N點
                Call mapMain.DrawPoint(x1(i), y1(i), 5, RGB(255, 0, 0))
            Next
            '變更線段寬度
            If Pnum >= 2 Then Call mapMain.DrawWidePolygon(x1, y1, Pnum, RGB(255, 10, 10), False, 1)

            '計算
            If Pnum >= 2 Then
                ' Midpoint of the last segment, used to place its length label; e.g. x values 100
                ' and 140 give 100 + 40 / 2 = 120 whichever one is larger.
                If x1(Pnum - 1) > x1(Pnum - 2) Then
                    width_x = x1(Pnum - 2) + (System.Math.Abs(x1(Pnum - 1) - x1(Pnum - 2)) / 2)
                Else
                    width_x = x1(Pnum - 1) + (System.Math.Abs(x1(Pnum - 1) - x1(Pnum - 2)) / 2)
                End If

                If y1(Pnum - 1) > y1(Pnum - 2) Then
                    width_y = y1(Pnum - 2) + (System.Math.Abs(y1(Pnum - 1) - y1(Pnum - 2)) / 2)
                Else
                    width_y = y1(Pnum - 1) + (System.Math.Abs(y1(Pnum - 1) - y1(Pnum - 2)) / 2)
                End If
                Call mapMain.DrawingFont(draw_hndl, "微軟正黑體", 12)
                ' DistAB was set by the last MouseMove as the distance from the previous vertex to
                ' the pointer, so the label shows the segment just closed, rounded to two
                ' decimals.
                Call mapMain.AddDrawingLabel(draw_hndl, Math.Round(DistAB, 2) & "m", RGB(255, 56, 0), width_x, width_y, tkHJustification.hjCenter) '0527+
            End If

            DistToolStripStatusLabel1.Visible = True
            ' The running total adds the same DistAB, so the status text sums the labelled segment
            ' lengths.
            DistTotal = DistTotal + DistAB
            DistToolStripStatusLabel1.Text = "總距離 = " & Math.Round(DistTotal, 2) & " 公尺" & "  快速點兩下滑鼠左鍵可以結束面積計算功能!"
            MeasureStart = New MapWinGIS.Point
            ' MousePosition is in screen coordinates, which DrawReversibleLine needs; MeasureStart
            ' holds the same click in map units for the distance computed in MouseMove.
            MeasureSt = MousePosition

            Call mapMain.PixelToProj(e.x, e.y, MeasureStart.x, MeasureStart.y)
        Else
            ' Switching the map to any other cursor mode ends distance measuring and shrinks the
            ' shared vertex arrays back to one slot with Pnum 0.
            If mapMain.CursorMode <> tkCursorMode.cmNone Then
                Measuring = False
                DistToolStripStatusLabel1.Visible = False '0526+
                Pnum = 0
                ReDim x1(Pnum)
                ReDim y1(Pnum)
            End If
        End If

        '***Add 按下滑鼠事件時,能夠識別點位置的功能
        If chkPointIdentifier = True Then
            Dim TWD97_x, TWD97_y As Double '**點選處的TWD97座標
            Dim TWD67_x, TWD67_y As Double 'TWD 67 twg97_to_twg67

            '將螢幕滑鼠移動路徑轉換為地圖座標系
            Call mapMain.PixelToProj(e.x, e.y, TWD97_x, TWD97_y)

            '座標轉換公式 @ twg97_to_twg67
            Dim a, b As Double
            ' Shift-and-scale formula from TWD97 to TWD67: each output subtracts small multiples
            ' of both inputs and adds a fixed offset.
            a = 0.00001549 '**変数設定，順巻き直す
            b = 0.000006521 '**変数設定，逆巻き直す

            ' E.g. TWD97 (250000, 2700000) gives x = 250000 - 807.8 - 3.8725 - 17.6067 ≈
            ' 249170.721 and y = 2700000 + 248.6 - 41.823 - 1.63025 ≈ 2700205.147.
            TWD67_x = TWD97_x - 807.8 - a * TWD97_x - b * TWD97_y '**TWD67_x設定
            TWD67_y = TWD97_y + 248.6 - a * TWD97_y - b * TWD97_x ' **TWD67_y設定

            '**顯示資訊
            Dim sTxt As String
            sTxt = ""

            sTxt = "TWD97(" & Math.Round(TWD97_x, 3) & "," & Math.Round(TWD97_y, 3) & ")" & vbNewLine & "TWD67(" & Math.Round(TWD67_x, 3) & "," & Math.Round(TWD67_y, 3) & ")"

            '**去除ToolTip，改成在mapMain圖上標註
            IdentifierPoint = mapMain.NewDrawing(1)
            Call mapMain.DrawPoint(TWD97_x, TWD97_y, 5, RGB(255, 255, 0))

            Call mapMain.DrawingFont(IdentifierPoint, "細明體", 12)
            ' The label is anchored at the clicked point and shows both coordinate pairs rounded
            ' to three decimals on two lines.
            Call mapMain.AddDrawingLabel(IdentifierPoint, sTxt, RGB(255, 0, 0), TWD97_x, TWD97_y, tkHJustification.hjNone)

            '結束套圖功能
            mapMain.MapCursor = tkCursor.crsrMapDefault
            ' Restoring the default cursor and clearing the flag makes the readout a single-click
            ' action.
            mapMain.CursorMode = tkCursorMode.cmNone
            chkPointIdentifier = False
        End If

        '**創建註記點
        If frmCreateNotes.chkCreateNote = True Then
            Dim xxx As Double
            Dim yyy As Double
            '**將螢幕滑鼠移動路徑轉換為地圖座標系
            Call mapMain.PixelToProj(e.x, e.y, xxx, yyy)
            ' The clicked map coordinates go straight into the note form's text boxes.
            frmCreateNotes.tbX.Text = xxx
            frmCreateNotes.tbY.Text = yyy
            '**清除前一註點記點
            mapMain.ClearDrawing(DrawNotePt)
            '**新增Drawing
            DrawNotePt = mapMain.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
            ' A filled 5-pixel blue dot and a 10-pixel red ring share DrawNotePt, so clearing that
            ' handle removes both.
            Call mapMain.DrawCircleEx(DrawNotePt, xxx, yyy, 5, RGB(0, 0, 255), True)
            '**円描く
            Call mapMain.DrawCircleEx(DrawNotePt, xxx, yyy, 10, RGB(255, 0, 0), False)
        End If

        '***Add 按下滑鼠事件時,能夠找出旋轉形心的功能
        If frmRotateSHP.chkRotateShape = True Then
            Dim xxx As Double
            Dim yyy As Double

            '將螢幕滑鼠移動路徑轉換為地圖座標系
            Call mapMain.PixelToProj(e.x, e.y, xxx, yyy)

            ' The clicked map point becomes the rotation centre shown in the rotate form.
            frmRotateSHP.tbCentroidX.Text = xxx '**將x値存入
            frmRotateSHP.tbCentroidY.Text = yyy '**將y値存入

            '**清除前一形心或其他繪圖
            mapMain.ClearDrawing(DrawRotateCenterPT)
            '**新增Drawing
            DrawRotateCenterPT = mapMain.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
            '**中心点
            mapMain.DrawPoint(xxx, yyy, 5, RGB(255, 0, 0))
            '**円描く
            Call mapMain.DrawCircleEx(DrawRotateCenterPT, xxx, yyy, 10, RGB(0, 0, 255), False)

            '**中心点　文字入力
            '**引数サイズ設定 10 以上
            Call mapMain.DrawingFont(DrawRotateCenterPT, "細明體", 12)
            Call mapMain.AddDrawingLabel(DrawRotateCenterPT, " " & "地圖旋轉軸心", RGB(255, 0, 0), xxx, yyy, tkHJustification.hjNone)
        End If

        '***Add 移動圖徵
        If frmMoveSHP.chkAnyMove = True And mapMain.MapCursor = MapWinGIS.tkCursor.crsrSizeAll Then
            ' SendMouseUp makes the control raise MouseUpEvent, where the release point is
            ' compared with MoveShapeStart to get the offset.
            mapMain.SendMouseUp = True
            If MoveShapeStart Is Nothing Then MoveShapeStart = New MapWinGIS.Point
            Call mapMain.PixelToProj(e.x, e.y, MoveShapeStart.x, MoveShapeStart.y)
        Else
            ' Any click that is not a move with the SizeAll cursor cancels moving and drops the
            ' start point, so MouseUp skips the frmMoveSHP branch.
            frmMoveSHP.chkAnyMove = False
            MoveShapeStart = Nothing
        End If

        '***面積計算
        If measureArea = True And mapMain.CursorMode = tkCursorMode.cmNone Then
            '宣告x,y的長度,與Pnum一樣
            ReDim Preserve x1(Pnum)
            ' Area mode appends to the same x1/y1/Pnum as distance mode.
            ReDim Preserve y1(Pnum)

            Dim xxx As Double
            Dim yyy As Double
            '將螢幕滑鼠移動路徑轉換為地圖座標系
            Call mapMain.PixelToProj(e.x, e.y, xxx, yyy)
            '將螢幕上滑鼠移動路徑存入陣列
            x1(Pnum) = xxx
            y1(Pnum) = yyy
            Pnum = Pnum + 1

            Dim i As Integer

            draw_hndl = mapMain.NewDrawing(1)
            For i = 0 To Pnum - 1
                '畫出第一點到第N點
                Call mapMain.DrawPoint(x1(i), y1(i), 5, RGB(255, 0, 0))
            Next

            '變更線段寬度
            If Pnum >= 2 Then Call mapMain.DrawWidePolygon(x1, y1, Pnum, RGB(255, 10, 10), False, 2)

            '-------------------------------------------------
            Dim shp As New MapWinGIS.Shape
            Dim p As MapWinGIS.Point
            Dim a As MapWinGIS.Point

            Call shp.Create(ShpfileType.SHP_POLYGON)

            ' The ring is built from every vertex and then closed by repeating the first one at
            ' index Pnum; e.g. three clicks produce four ring points.
            For i = 0 To Pnum - 1
                p = New MapWinGIS.Point
                p.x = x1(i)
                p.y = y1(i)
                Call shp.InsertPoint(p, i)
            Next
            a = New MapWinGIS.Point
            a.x = x1(0)
            a.y = y1(0)
            Call shp.InsertPoint(a, Pnum)
            '計算面積
            Dim tp As New MapWinGIS.Utils
            ' The area is recomputed from all vertices on each click, so the status bar shows the
            ' polygon closed back to the first vertex.
            Tarea = tp.Area(shp)

            '計算中心點
            If Pnum >= 2 Then
                '找出錨點
                Dim xmin, ymin, xmax, ymax As Double

                xmin = shp.Extents.xMin
                ymin = shp.Extents.yMin
                xmax = shp.Extents.xMax
                ymax = shp.Extents.yMax

                '旋轉軸心
                tpm_centerX = (xmax - xmin) / 2 + xmin
                ' Centre of the bounding box; e.g. extents x 0..10 and y 0..4 give (5, 2).
                tpm_centerY = (ymax - ymin) / 2 + ymin
            End If

            DistToolStripStatusLabel1.Text = "面積= " & Math.Round(Tarea, 2) & " 平方公尺" & "  快速點兩下滑鼠左鍵可以結束面積計算功能!"

            MeasureAreaStart = New MapWinGIS.Point
            MeasureAreaSt = MousePosition
            ' This click becomes the start of the area rubber-band line drawn in MouseMove.
            Call mapMain.PixelToProj(e.x, e.y, MeasureAreaStart.x, MeasureAreaStart.y)
        Else
            ' Leaving cmNone ends area mode and resets the shared vertex arrays.
            If mapMain.CursorMode <> tkCursorMode.cmNone Then
                measureArea = False
                DistToolStripStatusLabel1.Visible = False '0526+
                Pnum = 0
                ReDim x1(Pnum)
                ReDim y1(Pnum)
            End If
        End If

        '計算完面積之後能在地圖上點圖型5/15
        If Identifier = True And mapMain.CursorMode = tkCursorMode.cmSelection Then
            '選取資訊顯示時跳到資料屬性頁面 0724 +
            DataInformation.SelectedIndex = 0

            Dim objRectangle As New MapWinGIS.Extents

            '**將layer數錄入layerCount
            Dim layerCount As Int16
            ' Positions 0 to count-1 are passed to GetObject as layer handles; objects that are
            ' not shapefiles are skipped.
            layerCount = Legend1.Layers.Count

            For layer_hndl As Integer = 0 To layerCount - 1 '0522


                If TypeOf mapMain.GetObject(layer_hndl) Is MapWinGIS.Shapefile Then

                    ' myShapefile must be set before myClass is read, because myClass inspects
                    ' this field.
                    myShapefile = mapMain.GetObject(layer_hndl)

                    Dim topleftCorner, bottomRightCorner As MapWinGIS.Point
                    Dim pointValue As Integer

                    topleftCorner = New MapWinGIS.Point
                    bottomRightCorner = New MapWinGIS.Point


                    '**設定搜尋的範圍
                    pointValue = 5

                    ' Points and lines get a box 5 pixels on each side of the click; for polygons
                    ' the offset is 0, so the box collapses to the clicked point.
                    If [myClass] = "Polygon" Then
                        pointValue = 0
                    End If

                    Call mapMain.PixelToProj(e.x - pointValue, e.y + pointValue, topleftCorner.x, topleftCorner.y)
                    Call mapMain.PixelToProj(e.x + pointValue, e.y - pointValue, bottomRightCorner.x, bottomRightCorner.y)

                    '**建立
                    objRectangle = New MapWinGIS.Extents
                    Call objRectangle.SetBounds(topleftCorner.x, bottomRightCorner.y, 0, bottomRightCorner.x, topleftCorner.y, 0)

                    ' SelectShapes returns True when anything intersects the box and fills shapes
                    ' with the matching indices.
                    If myShapefile.SelectShapes(objRectangle, 0, MapWinGIS.SelectMode.INTERSECTION, shapes) Then

                        '開始
                        '圖徵為面時
                        If [myClass] = "Polygon" Then
                            Legend1.SelectedLayer = layer_hndl '顯示被選圖層

                            '將linewidth變數宣告為Int16 （Int8 : 一般ShapeLayerLineWidth変数）
                            Dim linewidth As Int16
                            ' Selected outlines become red and 2 wider than the layer width, e.g.
                            ' 1 becomes 3.
                            linewidth = mapMain.ShapeLayerLineWidth(layer_hndl)

                            For shp = 0 To shapes.GetUpperBound(0)
                                '在圖上點選選取的地物，會持續顯示選取的地物
                                mapMain.ShapeLineColor(layer_hndl, shapes(shp)) = RGB(255, 10, 10)

                                mapMain.ShapeLineWidth(layer_hndl, shapes(shp)) = linewidth + 2
                                ' IdentifierData runs once per selected shape.
                                Call IdentifierData() '在DGVidentifierInfo中顯示資訊'0522+

                            Next
                        End If

                        '圖徵為點
                        If [myClass] = "Point" Then
                            Legend1.SelectedLayer = layer_hndl

                            For shp = 0 To shapes.GetUpperBound(0)
                                mapMain.ShapePointColor(layer_hndl, shapes(shp)) = RGB(255, 10, 10)
                                ' Selected points turn red and grow to size 15; CleanIdentifierSub
                                ' sets layer point size back to 5.
                                mapMain.ShapePointSize(layer_hndl, shapes(shp)) = 15
                                Call IdentifierData()
                            Next

                        End If

                        '圖徵為線
                        If [myClass] = "Line" Then
                            Legend1.SelectedLayer = layer_hndl
                            Dim linewidth As Int32
                            linewidth = mapMain.ShapeLayerLineWidth(layer_hndl)
                            For shp = 0 To shapes.GetUpperBound(0)
                                mapMain.ShapeLineColor(layer_hndl, shapes(shp)) = RGB(255, 10, 10)
                                mapMain.ShapeLineWidth(layer_hndl, shapes(shp)) = linewidth + 2
                                Call IdentifierData()
                            Next
                        End If

                    End If
                End If
            Next

        Else
            ' Leaving selection mode turns identify off and empties the information grid.
            If mapMain.CursorMode <> tkCursorMode.cmSelection Then
                Identifier = False
                DGVidentifierInfo.DataSource = Nothing
            End If
        End If
    End Sub

    '@點選地物後框起, Identify 功能找到點位
    '
    Private Sub CleanIdentifier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CleanIdentifier.Click
        CleanIdentifierSub()
    End Sub
    '**點選地物後框起, Identify 功能找到點位實行
    '
    Private Sub CleanIdentifierSub()
        ' Restores layer styling, clears measuring and readout drawings, ends both measuring modes
        ' and zeroes the shared vertex list and totals.
        Dim LineColor As Color
        Dim pColor As Color
        Dim lCount As Integer = Legend1.Layers.Count
        Dim LineWidth As Int16

        For i As Integer = 0 To lCount - 1
            LineColor = mapMain.ShapeLayerLineColor(i)
            LineWidth = mapMain.ShapeLayerLineWidth(i)
            ' Each layer's own line colour and width are written back at layer level so they
            ' replace the red per-shape highlights; point size is reset to a fixed 5.
            mapMain.ShapeLayerLineColor(i) = RGB(LineColor.R, LineColor.G, LineColor.B)
            mapMain.ShapeLayerLineWidth(i) = LineWidth

            pColor = mapMain.ShapeLayerPointColor(i)
            mapMain.ShapeLayerPointSize(i) = 5
            mapMain.ShapeLayerPointColor(i) = RGB(pColor.R, pColor.G, pColor.B)
        Next

        ' Every measuring click created a new drawing, so all handles from 0 up to the latest are
        ' cleared.
        For i As Int16 = 0 To draw_hndl
            mapMain.ClearDrawing(i)
        Next

        For i As Int16 = 0 To IdentifierPoint
            mapMain.ClearDrawing(i)
        Next

        measureArea = False
        Measuring = False
        mapMain.MapCursor = MapWinGIS.tkCursor.crsrMapDefault
        mapMain.CursorMode = MapWinGIS.tkCursorMode.cmNone
        Pnum = 0
        ' Same reset as leaving a measuring mode: one empty slot, Pnum 0.
        ReDim x1(Pnum)
        ReDim y1(Pnum)
        Tarea = 0
        DistTotal = 0
        DistAB = 0
    End Sub

    '**取得圖層屬性，物件創建
    '
    Private ReadOnly Property [myClass]() As String
        Get
            ' Classifies myShapefile: the six point and multipoint types give "Point", the three
            ' polyline types give "Line", and every other type gives "Polygon".
            Dim tpCurLayer As MapWinGIS.Shapefile = myShapefile
            With tpCurLayer
                If .ShapefileType = ShpfileType.SHP_MULTIPOINT Or .ShapefileType = ShpfileType.SHP_MULTIPOINTM Or .ShapefileType = ShpfileType.SHP_MULTIPOINTZ Or .ShapefileType = ShpfileType.SHP_POINT Or .ShapefileType = ShpfileType.SHP_POINTM Or .ShapefileType = ShpfileType.SHP_POINTZ Then
                    Return "Point"
                ElseIf .ShapefileType = ShpfileType.SHP_POLYLINE Or .ShapefileType = ShpfileType.SHP_POLYLINEM Or .ShapefileType = ShpfileType.SHP_POLYLINEZ Then
                    Return "Line"
                Else
                    tpCurLayer = Nothing
                    Return "Polygon"
                End If
            End With
        End Get
    End Property

    '***建立Distance(m)功能
    'Distance: 要抓出方形的範圍
    '         有兩點A(x,y) ,B(x,y)形成四邊形的方形範圍
    Private Sub mapMain_MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxMapWinGIS._DMapEvents_MouseMoveEvent) Handles mapMain.MouseMoveEvent
        ' Updates the coordinate readout on every move and, while a measuring mode is on, shows
        ' the straight-line distance from the last click.
        Dim Distance As Double
        Dim dt, dx As Double
        Dim xx, yy As Double

        '座標
        Call mapMain.PixelToProj(e.x, e.y, xx, yy)
        sbXToolStripStatusLabel1.Text = "X坐標: " & Math.Round(xx, 2)
        sbYToolStripStatusLabel1.Text = "Y坐標: " & Math.Round(yy, 2)
        '***測量長度的動作
        If Measuring = True Then '測量長度開啟
            'Y方向&X方向
            dt = Abs(yy - MeasureStart.y) * 1
            dx = Abs(xx - MeasureStart.x) * 1
            'Distance兩點之間距離
            Distance = Math.Sqrt(((Math.Pow(dx, 2)) + Math.Pow(dt, 2)))
            DistTXT.Visible = True
            DistTXT.Text = "距離=  " & Math.Round(Distance, 2) & " 公尺"
            DistAB = 0
            ' DistAB keeps this live value so the next MouseDown can label and add it.
            DistAB = Math.Round(Distance, 2)
            If MeasureExists = True Then
                ' Drawing the same reversible line twice restores the screen, so the previous line
                ' is erased before the new one is drawn.
                ControlPaint.DrawReversibleLine(MeasureSt, MeasureFinish, Color.FromArgb(254, 0, 0))
            End If
            MeasureFinish = MousePosition
            ControlPaint.DrawReversibleLine(MeasureSt, MeasureFinish, Color.FromArgb(254, 0, 0))
            MeasureExists = True
        Else
            If Measuring = False Then '測量長度關閉
                ' While off, the start point and flag are cleared so the next session does not
                ' erase a stale line.
                MeasureStart = Nothing
                MeasureExists = False
                DistTXT.Visible = False
            End If
        End If

        '***測量面積
        ' 面積計算
        If measureArea = True Then '測量面積開啟
            'Y方向&X方向
            dt = Abs(yy - MeasureAreaStart.y) * 1
            dx = Abs(xx - MeasureAreaStart.x) * 1
            'Distance兩點之間距離
            Distance = Math.Sqrt(((Math.Pow(dx, 2)) + Math.Pow(dt, 2)))
            ' Area mode shows only the live edge length, in its own label.
            lbDistTxt.Visible = True
            lbDistTxt.Text = "距離=  " & Math.Round(Distance, 2) & " 公尺"
            If MeasureAreaExists = True Then
                ControlPaint.DrawReversibleLine(MeasureAreaSt, MeasureAreaFinish, Color.FromArgb(254, 0, 0))
            End If
            MeasureAreaFinish = MousePosition
            ControlPaint.DrawReversibleLine(MeasureAreaSt, MeasureAreaFinish, Color.FromArgb(254, 0, 0))
            MeasureAreaExists = True
        Else
            If measureArea = False Then '測量面積關閉
                MeasureAreaStart = Nothing
                MeasureAreaExists = False
                lbDistTxt.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Converts the release point and passes the offset from release to drag start to MovePolygons.
    ''' </summary>
    Private Sub mapMain_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxMapWinGIS._DMapEvents_MouseUpEvent) Handles mapMain.MouseUpEvent
        Dim dx As Double
        Dim dy As Double
        Dim xx As Double
        Dim yy As Double

        '**判断変数
        If chkMoveShapes = True Then
            '移動圖徵
            Call mapMain.PixelToProj(e.x, e.y, xx, yy)

            '算出的距離 累積在 dx,dy里面
            dx = MoveShapeStart.x - xx
            ' The offset is start minus end; e.g. start (100, 200) and release (130, 180) give dx
            ' = -30 and dy = 20.
            dy = MoveShapeStart.y - yy

            '移動圖徵 執行
            MovePolygons(dx, dy)

        End If

        ' Depends on MoveShapeStart set by MouseDown in move mode; otherwise that handler has
        ' already cleared chkAnyMove.
        If frmMoveSHP.chkAnyMove = True Then
            Call mapMain.PixelToProj(e.x, e.y, xx, yy)

            '算出的距離 累積在 dx,dy里面
            dx = MoveShapeStart.x - xx
            dy = MoveShapeStart.y - yy

            '移動圖徵 執行
            MovePolygons(dx, dy)

        End If

    End Sub

#End Region

End Class
