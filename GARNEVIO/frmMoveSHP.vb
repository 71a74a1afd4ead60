' Shifts every shape of the map layer selected in frmMain's legend by a typed distance. It can
' also restore that layer from its .Bak files and rewrites its label files when the form closes.
' The Load handler stores the layer handle and its Shapefile in LayerHdl and m_objShapefile, which
' the move, cancel and save paths all share; btCancel reloads the layer and refreshes both. Each
' direction button passes a signed distance to MovePolygons, which sends every shape through
' Moveshape, MovePoint and the per-axis helpers and shifts the view-centre cells when the layer
' has them. On btEnd, if a move was made and no cancel followed, SaveLbtFile writes a new .lbt
' from the table and showLabel reloads labels and symbology from the .lbt and .lbs pair.
Option Strict Off
Option Explicit On
Imports MapWinGIS
Imports System.IO
Public Class frmMoveSHP

	''' <summary>
	''' Set True on load and by the free-move radio button; set False by the fixed-distance radio
	''' button and by btEnd.
	''' </summary>
	Public chkAnyMove As Boolean 
	''' <summary>
	''' Shapefile of the layer that was selected at load, or after btCancel's reload; moves,
	''' EditEyeXY and SaveLbtFile all work on this object rather than re-reading the selection.
	''' </summary>
	Private m_objShapefile As Shapefile
	'共用宣告
	Private m_dblInitX As Double
	Private m_dblInitY As Double
	Private m_dblDestinyX As Double
	Private m_dblDestinyY As Double
    ''' <summary>
    ''' Legend handle captured together with m_objShapefile; MovePolygons treats a negative value as
    ''' no layer.
    ''' </summary>
    Private LayerHdl As Integer
    ''' <summary>
    ''' Set True once btCancel has restored the backups and cleared by each move button, so btEnd
    ''' skips rewriting the .lbt right after a restore.
    ''' </summary>
    Private chkMoveCancel As Boolean = False '是否有轉刷

    ''' <summary>
    ''' Set by Moveshape once any shape has been shifted and never cleared in this form, so after a
    ''' move btEnd saves labels unless a cancel came later.
    ''' </summary>
    Private chkMove As Boolean = False '是否有旋轉
    ''' <summary>
    ''' Starts in free-move mode with GroupBox2 disabled and binds the form to the layer selected
    ''' now; later selection changes do not retarget it.
    ''' </summary>
    Private Sub frmMoveSHP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkAnyMove = True
        Me.GroupBox2.Enabled = False

        LayerHdl = frmMain.Legend1.SelectedLayer
        m_objShapefile = frmMain.mapMain.GetObject(LayerHdl)
    End Sub

    Private Sub RadioBtAnyMove_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBtAnyMove.CheckedChanged
        chkAnyMove = True
        GroupBox2.Enabled = False

    End Sub

    ''' <summary>
    ''' The two radio buttons toggle chkAnyMove and GroupBox2 together; only fixed-distance mode
    ''' enables GroupBox2.
    ''' </summary>
    Private Sub RadioBtDistMove_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBtDistMove.CheckedChanged
        chkAnyMove = False
        GroupBox2.Enabled = True

    End Sub

    ''' <summary>
    ''' Shifts every shape of m_objShapefile by minus the given distances, so MovePolygons(0.1, 0)
    ''' lowers each x by 0.1; every exception, including those thrown inside, ends in the same
    ''' message box.
    ''' </summary>
    Private Sub MovePolygons(ByVal DistX As Double, ByVal DistY As Double)
        ' These locals hide the class fields of the same names, so the assignments below leave the
        ' fields that MovePoint reads at 0.
        Dim m_dblDestinyX As Double
        Dim m_dblDestinyY As Double

        Try
            If LayerHdl >= 0 Then
                m_dblDestinyX = DistX
                m_dblDestinyY = DistY

                ' The type test re-reads the layer from the map, but the edits below go to the
                ' m_objShapefile captured earlier.
                If TypeOf frmMain.mapMain.GetObject(LayerHdl) Is MapWinGIS.Shapefile Then
                    Dim VerHandle As Boolean
                    Dim objShape As Shape
                    Dim i As Integer

                    ' View-centre columns are recognised only by field 10 carrying this name; if
                    ' field 10 is missing or named otherwise, shapes move but columns 10 and 11
                    ' stay as they are.
                    If m_objShapefile.Field(10) IsNot Nothing AndAlso m_objShapefile.Field(10).Name.ToString = "視中心X" Then
                        VerHandle = True
                    Else
                        VerHandle = False
                    End If

                    ' Shapes and table are both put into edit mode so that points and cells change
                    ' in the same pass.
                    m_objShapefile.StartEditingShapes(True)
                    m_objShapefile.StartEditingTable()
                    objShape = Nothing

                    If m_objShapefile.NumShapes > 0 Then
                        Dim intNumShapes As Integer = m_objShapefile.NumShapes
                        ' Shape i and table row i are the same feature, which is why EditEyeXY
                        ' receives the loop index.
                        For i = 0 To intNumShapes - 1
                            objShape = m_objShapefile.Shape(i)
                            Moveshape(m_dblDestinyX, m_dblDestinyY, objShape)
                            If VerHandle = True Then EditEyeXY(i, m_dblDestinyX, m_dblDestinyY) '配合基點坐標可以挪移時處理2007/09/16
                        Next
                    End If
                    ' StopEditingShapes(True, True) commits the point changes and ends table
                    ' editing; a False return becomes an exception that reaches the catch below.
                    If m_objShapefile.StopEditingShapes(True, True) = False Then Throw New Exception("referencing intShapes failed.")
                    frmMain.mapMain.Redraw()
                Else
                    Throw New Exception("您所選定要平移的圖層無法被平移,請重新指定圖層!")
                End If


            Else
                Throw New Exception("shapefile opened failed.")
            End If

            ' After the commit, editing is stopped once more and the table is put back into edit
            ' mode.
            m_objShapefile.StopEditingShapes(True, True)
            m_objShapefile.StartEditingTable()
        Catch ex As Exception
            MsgBox("您尚未選取任何圖層或您所選定要平移的圖層無法被平移,請重新指定圖層!", 0 + 0, "錯誤")
        End Try

    End Sub

    ''' <summary>
    ''' Moves the row's view-centre by the same amount as its shape and rounds to 3 decimals. Old X
    ''' 100.25 with m_DistX 0.1 becomes "100.15". Rows where either cell is "None" are left as they
    ''' are.
    ''' </summary>
    Private Sub EditEyeXY(ByVal ixShape As Integer, ByVal m_DistX As Double, ByVal m_DistY As Double)
        ' Both cells must differ from "None"; with Option Strict Off they are then converted to
        ' Double implicitly, so other non-numeric text raises an error that reaches MovePolygons'
        ' catch.
        If m_objShapefile.CellValue(10, ixShape) <> "None" And m_objShapefile.CellValue(11, ixShape) <> "None" Then
            Dim dblNewX As Double
            Dim dblNewY As Double
            Dim dblOldX As Double
            Dim dblOldY As Double

            dblOldX = m_objShapefile.CellValue(10, ixShape)
            dblOldY = m_objShapefile.CellValue(11, ixShape)
            dblNewX = dblOldX - m_DistX
            dblNewY = dblOldY - m_DistY
            m_objShapefile.EditCellValue(10, ixShape, Math.Round(dblNewX, 3).ToString)
            m_objShapefile.EditCellValue(11, ixShape, Math.Round(dblNewY, 3).ToString)

        End If
    End Sub

    ''' <summary>
    ''' Moves each vertex of one shape through MovePoint and then sets chkMove so btEnd will rewrite
    ''' the labels; a shape with no points still sets the flag.
    ''' </summary>
    Public Sub Moveshape(ByVal dblDistanceX As Double, ByVal dblDistanceY As Double, ByVal objShape As Shape)
        Dim ixPoint As Integer

        For ixPoint = 0 To objShape.numPoints - 1
            MovePoint(objShape, ixPoint, dblDistanceX, dblDistanceY)
        Next
        chkMove = True
    End Sub

    Private Sub MovePoint(ByVal objShape As Shape, ByVal ixPoint As Integer, _
    ByVal dblDistanceX As Double, ByVal dblDistanceY As Double)
        ' Nothing in this form assigns the fields m_dblDestinyX/Y, so they stay 0 and the -1
        ' branch runs: with dblDistanceX 0.1, x 100.25 becomes 100.15, the same shift EditEyeXY
        ' applies to the view-centre.
        If m_dblDestinyX > 0 Then
            MoveXOverDistance(objShape, ixPoint, dblDistanceX, +1)
        Else
            MoveXOverDistance(objShape, ixPoint, dblDistanceX, -1)
        End If
        If m_dblDestinyY > 0 Then
            MoveYOverDistance(objShape, ixPoint, dblDistanceY, +1)
        Else
            MoveYOverDistance(objShape, ixPoint, dblDistanceY, -1)
        End If

    End Sub

    ''' <summary>
    ''' Adds dblSgn * dblDistance to the point's x; a right move passes -0.2, and with dblSgn -1 the
    ''' x grows by 0.2.
    ''' </summary>
    Private Sub MoveXOverDistance(ByVal objShape As Shape, ByVal ixPoint As Integer, _
    ByVal dblDistance As Double, ByVal dblSgn As Double)
        objShape.Point(ixPoint).x = objShape.Point(ixPoint).x + (dblSgn * dblDistance)
    End Sub

    ''' <summary>
    ''' Same rule for y: btMoveUp passes -Distance, so with dblSgn -1 the y grows by Distance.
    ''' </summary>
    Private Sub MoveYOverDistance(ByVal objShape As Shape, ByVal ixPoint As Integer, _
    ByVal dblDistance As Double, ByVal dblSgn As Double)
        objShape.Point(ixPoint).y = objShape.Point(ixPoint).y + (dblSgn * dblDistance)
    End Sub

    ''' <summary>
    ''' Puts the selected layer back from the .Bak copies beside its .shp, removes it from the
    ''' legend, re-adds it visible with labels, and rebinds the form to the reloaded layer.
    ''' </summary>
    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Dim layerNumber As Integer
        Dim DIR As String
        Dim TFile As String
        Dim objShapefile As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
        Dim sourceFileSHP, sourceFileSHX, sourceFileDBF, sourceFileLBT, sourceFileLBS As FileInfo
        ' Reads the current selection rather than LayerHdl, so the restore applies to whichever
        ' layer is selected now.
        layerNumber = frmMain.Legend1.SelectedLayer
        objShapefile = TryCast(frmMain.mapMain.GetObject(layerNumber), MapWinGIS.Shapefile)
        If objShapefile Is Nothing Then
            MsgBox("您尚未選取任何圖層或您所選定要平移的圖層無法被平移,請重新指定圖層!", 0 + 0, "錯誤")
            Exit Sub
        End If
        ' Backup names use the same folder and base name: for C:\data\roads.shp the .shp backup is
        ' C:\data\roads.Shp.Bak.
        DIR = System.IO.Path.GetDirectoryName(objShapefile.Filename)
        TFile = System.IO.Path.GetFileNameWithoutExtension(objShapefile.Filename)

        ' Each CopyTo overwrites the live file with its .Bak copy. A missing backup of the .shp,
        ' .shx or .dbf throws FileNotFoundException out of this handler after the earlier copies
        ' have already been made; .lbt and .lbs are restored when backed up.
        sourceFileSHP = New FileInfo(DIR & "\" & TFile & ".Shp.Bak")
        sourceFileSHP.CopyTo(DIR & "\" & TFile & ".shp", True)

        sourceFileSHX = New FileInfo(DIR & "\" & TFile & ".Shx.Bak")
        sourceFileSHX.CopyTo(DIR & "\" & TFile & ".shx", True)

        sourceFileDBF = New FileInfo(DIR & "\" & TFile & ".Dbf.Bak")
        sourceFileDBF.CopyTo(DIR & "\" & TFile & ".dbf", True)

        sourceFileLBT = New FileInfo(DIR & "\" & TFile & ".Lbt.Bak")
        If sourceFileLBT.Exists Then sourceFileLBT.CopyTo(DIR & "\" & TFile & ".lbt", True)

        sourceFileLBS = New FileInfo(DIR & "\" & TFile & ".Lbs.Bak")
        If sourceFileLBS.Exists Then sourceFileLBS.CopyTo(DIR & "\" & TFile & ".lbs", True)


        ' The old layer is removed before the restored files are opened again as a new layer.
        frmMain.Legend1.Layers.Remove(frmMain.Legend1.SelectedLayer) '移除Mapwin中的圖層

        ' LV 1 makes the reloaded layer visible and loads its labels through showLabel.
        AddShapeFile(DIR & "\" & TFile & ".shp", 1)

        chkMoveCancel = True
        frmMain.mapMain.Redraw()

        ' Rebinds to whatever the legend reports as selected after the add, so later moves and
        ' SaveLbtFile use that layer.
        LayerHdl = frmMain.Legend1.SelectedLayer
        m_objShapefile = frmMain.mapMain.GetObject(LayerHdl)


    End Sub

    ''' <summary>
    ''' Returns the map to pan mode and writes the .lbt before closing when chkMove or
    ''' frmMain.chkMove1 is set and no cancel followed.
    ''' </summary>
    Private Sub btEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEnd.Click
        chkAnyMove = False
        frmMain.mapMain.CursorMode = tkCursorMode.cmPan
        frmMain.mapMain.MapCursor = tkCursor.crsrMapDefault
        If chkMoveCancel = False And chkMove = True Then '非轉刷呼叫要轉刷及有轉刷
            Call SaveLbtFile()
        ElseIf chkMoveCancel = False And frmMain.chkMove1 = True Then '非轉刷呼叫要轉刷及有轉刷
            Call SaveLbtFile()
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the layer's .lbt from view-centre columns 10 and 11 and label column 6, then clears
    ''' and reloads the map labels from it; the progress bar follows the row index.
    ''' </summary>
    Private Sub SaveLbtFile()
        frmMain.ToolStripProgressBar1.Visible = True
        frmMain.ToolStripProgressBar1.Minimum = 0
        frmMain.ToolStripProgressBar1.Maximum = m_objShapefile.NumShapes - 1

        Dim strEyeX As String
        Dim strEyeY As String
        Dim strIDValue As String

        'LBT回復
        Dim strText As String
        Dim strFolderPath As String
        Dim strFileName As String
        Dim strSaveName As String
        Dim M As Integer
        strText = ""
        ' One line is written per shape, in shape-index order.
        For M = 0 To m_objShapefile.NumShapes - 1 '陣列源自點,開始一個一個換資料
            frmMain.ToolStripProgressBar1.Value = M

            strEyeX = m_objShapefile.CellValue(10, M)
            strEyeY = m_objShapefile.CellValue(11, M)
            strIDValue = m_objShapefile.CellValue(6, M)

            ' Writes one line per shape as eyeX,eyeY,0,label, e.g. "100.15,250.3,0,A1". The angle
            ' is always 0, and showLabel reads the label with its commas.
            strText = strText & strEyeX & "," & strEyeY & ",0," & YSTCTools.YSTCTools.Decrypt(strIDValue, "<ENCRYPTION_KEY>") & vbCrLf

        Next M

        strFileName = System.IO.Path.GetFileNameWithoutExtension(m_objShapefile.Filename)
        strFolderPath = System.IO.Path.GetDirectoryName(m_objShapefile.Filename)
        strSaveName = strFolderPath & "\" & strFileName & ".lbt"
        ' File number 2 in Output mode replaces any existing .lbt; PrintLine adds a line break
        ' after text that already ends in vbCrLf, so the file ends with the empty line where
        ' showLabel stops reading.
        FileOpen(2, strSaveName, OpenMode.Output)
        PrintLine(2, strText)
        FileClose(2)


        ' Labels are cleared first so the reload does not add each label a second time.
        frmMain.mapMain.ClearLabels(LayerHdl)
        ' showLabel cuts the last four characters off the path, so the .lbt name works as well as
        ' a .shp name; nothing loads unless a .lbs exists beside it.
        showLabel(LayerHdl, strSaveName)


        ' The reloaded labels are shown.
        frmMain.mapMain.LayerLabelsVisible(LayerHdl) = True
        frmMain.ToolStripProgressBar1.Visible = False
    End Sub

#Region "新增Shapefile檔案(add.vb)"
    ''' <summary>
    ''' Opens the file as a new unfilled legend layer at position 2, named after the file; LV 1
    ''' shows it and loads its labels, LV 0 hides it, and any other value leaves the visibility that
    ''' Layers.Add set.
    ''' </summary>
    Public Sub AddShapeFile(ByVal filename As String, ByVal LV As Integer)
        If System.IO.File.Exists(filename) Then
            Dim fileInfo As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
            Dim objHandle As Integer
            Dim VisiableChk As Integer
            VisiableChk = LV
            fileInfo.Open(filename)

            objHandle = frmMain.Legend1.Layers.Add(fileInfo, True)
            frmMain.mapMain.ShapeLayerDrawFill(objHandle) = False

            frmMain.Legend1.Layers.MoveLayer(objHandle, 2)
            frmMain.Legend1.Map.LayerName(objHandle) = System.IO.Path.GetFileNameWithoutExtension(fileInfo.Filename)
            If VisiableChk = 1 Then
                frmMain.Legend1.Map.LayerVisible(objHandle) = True

                showLabel(objHandle, System.IO.Path.GetDirectoryName(fileInfo.Filename) & "\" & System.IO.Path.GetFileNameWithoutExtension(fileInfo.Filename) & ".shp")
            ElseIf VisiableChk = 0 Then
                frmMain.Legend1.Map.LayerVisible(objHandle) = False
            End If
        Else
            MsgBox(filename & " 檔案不存在!", MsgBoxStyle.OkOnly, "檔案匯入失敗!")
        End If
    End Sub

    ''' <summary>
    ''' Loads the label style from the .lbs file and the label positions from the .lbt file beside
    ''' FName, adds each label to the layer and applies font, shadow, fill and outline; if either
    ''' file is missing nothing changes. It always returns "".
    ''' </summary>
    Function showLabel(ByVal LayerHandle As Integer, ByVal FName As String)
        'LBS檔內容
        Dim LBSType As Integer '第一行,是否有顯示LABEL?
        Dim LBSHJustification As Integer '第二行,相對於座標點的關係 '水平 一般為0 置中1 靠右 為2
        Dim LBSVJustification As Integer '第三行,相對於座標點的關係 '垂直 一般為2 置中0 靠左-1
        Dim LBSFontSize As Integer '第四行,文字大小
        Dim LBSFontName As String '第五行,字型
        Dim LBSFontForeCol As UInteger  '第六行,文字色彩
        Dim LBSFontForeColR As Integer '第六行拆出來
        Dim LBSFontForeColG As Integer '第六行拆出來
        Dim LBSFontForeColB As Integer '第六行拆出來

        Dim LBSShadow As Integer '第八行,是否有陰影
        Dim LBSFontShaColor As UInteger '第九行,陰影色彩
        Dim LBSFontShaColorR As Integer '第九行,陰影色彩
        Dim LBSFontShaColorG As Integer '第九行,陰影色彩
        Dim LBSFontShaColorB As Integer '第九行,陰影色彩
        Dim LBSFill As Integer '第十一行,是否有填色
        Dim LBSFColor As UInteger '第十二行,多邊形填色顏色
        Dim LBSFColorR As Integer '第十二行,
        Dim LBSFColorG As Integer '第十二行,
        Dim LBSFColorB As Integer '第十二行,
        Dim LBSOutColor As UInteger '第十三行,多邊形外框顏色
        Dim LBSOutColorR As Integer '第十三行,
        Dim LBSOutColorG As Integer '第十三行,
        Dim LBSOutColorB As Integer '第十三行,
        Dim LBSOutWidth As Integer '第十四行,多邊形外框寬度
        Dim LBSTransparent As Double '第十五行,透明度(0~1)
        'LBT檔內容
        Dim LBTEyeX As Double
        Dim LBTEyeY As Double
        Dim LBTAngle As Double
        Dim LBTLabel As String
        LBTEyeX = 0
        LBTEyeY = 0
        LBTAngle = 0
        LBTLabel = ""

        Dim FilName1 As String
        Dim LBSfilename As String
        ' Both names come from cutting four characters off FName: C:\data\roads.shp gives
        ' C:\data\roads.lbs and C:\data\roads.lbt.
        LBSfilename = FName.Substring(0, FName.Length - 4) & ".lbs"
        FilName1 = FName.Substring(0, FName.Length - 4) & ".lbt"

        Dim ls As String
        Dim words() As String
        If File.Exists(LBSfilename) And File.Exists(FilName1) Then

            FileOpen(3, LBSfilename, OpenMode.Input)
            Dim dum As String = LineInput(3)
            LBSType = LineInput(3)
            LBSVJustification = LineInput(3)
            LBSHJustification = Val(LineInput(3))

            LBSFontName = LineInput(3)
            LBSFontSize = Val(LineInput(3))
            LBSFontForeColR = LineInput(3)
            LBSFontForeColG = LineInput(3)
            LBSFontForeColB = LineInput(3)
            ' RGB packs the parts as R + 256*G + 65536*B, so 255,0,0 gives 255 and 0,0,255 gives
            ' 16711680.
            LBSFontForeCol = RGB(LBSFontForeColR, LBSFontForeColG, LBSFontForeColB)
            LBSShadow = LineInput(3)
            LBSFontShaColorR = LineInput(3)
            LBSFontShaColorG = LineInput(3)
            LBSFontShaColorB = LineInput(3)
            LBSFontShaColor = RGB(LBSFontShaColorR, LBSFontShaColorG, LBSFontShaColorB)
            LBSFill = LineInput(3)
            LBSFColorR = LineInput(3)
            LBSFColorG = LineInput(3)
            LBSFColorB = LineInput(3)
            LBSFColor = RGB(LBSFColorR, LBSFColorG, LBSFColorB)
            LBSOutColorR = LineInput(3)
            LBSOutColorG = LineInput(3)
            LBSOutColorB = LineInput(3)
            LBSOutColor = RGB(LBSOutColorR, LBSOutColorG, LBSOutColorB)
            LBSOutWidth = Val(LineInput(3))
            LBSTransparent = LineInput(3)
            FileClose(3)

            FileOpen(4, FilName1, OpenMode.Input)
            ' Reading stops at end of file or at the first empty line, so rows after a blank line
            ' are never loaded.
            While Not EOF(4)
                ls = LineInput(4)
                If ls = "" Then
                    Exit While
                    '跳離迴圈
                Else
                    ' The limit of 4 keeps commas in the label: "1,2,0,A,B" gives label "A,B"; a
                    ' line with fewer than four parts raises an index error, and Val turns
                    ' non-numeric coordinates into 0.
                    words = Split(ls, ",", 4)
                    LBTEyeX = Val(words(0))
                    LBTEyeY = Val(words(1))
                    LBTAngle = Val(words(2))
                    LBTLabel = words(3)
                    ' Every label takes the .lbs text colour and horizontal justification, with
                    ' its own position and angle.
                    frmMain.mapMain.AddLabelEx(LayerHandle, LBTLabel, LBSFontForeCol, LBTEyeX, LBTEyeY, LBSHJustification, LBTAngle)
                End If
            End While


            FileClose(4)
            'LBSType'是否有顯示LABEL?
            If LBSType = 1 Then
                frmMain.mapMain.LayerLabelsVisible(LayerHandle) = True
                frmMain.mapMain.LayerFont(LayerHandle, LBSFontName, LBSFontSize)
                If LBSShadow = 1 Then


                    frmMain.mapMain.LayerLabelsShadow(LayerHandle) = True


                    frmMain.mapMain.LayerLabelsShadowColor(LayerHandle) = LBSFontShaColor
                Else

                    frmMain.mapMain.LayerLabelsShadow(LayerHandle) = False

                End If

            Else

                frmMain.mapMain.LayerLabelsVisible(LayerHandle) = False
            End If

            'LBSFill'是否有填色  =1填色

            If LBSFill = 1 Then
                ' Fill colour and transparency apply only when fill is on; outline colour and
                ' width below apply in both cases.
                frmMain.mapMain.ShapeLayerDrawFill(LayerHandle) = True

                frmMain.mapMain.ShapeLayerFillColor(LayerHandle) = LBSFColor
                frmMain.mapMain.ShapeLayerFillTransparency(LayerHandle) = LBSTransparent
            Else
                frmMain.mapMain.ShapeLayerDrawFill(LayerHandle) = False
            End If
            frmMain.mapMain.ShapeLayerLineColor(LayerHandle) = LBSOutColor
            frmMain.mapMain.ShapeLayerLineWidth(LayerHandle) = LBSOutWidth

            ' Overlapping labels are suppressed, and label size does not scale with the map.
            frmMain.mapMain.UseLabelCollision(LayerHandle) = True
            frmMain.mapMain.LayerLabelsScale(LayerHandle) = False
            ' Sets visibility again from LBSType after the other settings, giving the same result
            ' as the branch above.
            frmMain.mapMain.LayerLabelsVisible(LayerHandle) = (LBSType = 1)
        End If
        Return ""
    End Function
#End Region

    ''' <summary>
    ''' The typed value is made positive, so direction comes only from the button: Left passes
    ''' +Distance, which MovePolygons turns into a decrease, so 2.5 moves every x by -2.5.
    ''' </summary>
    Private Sub btMoveLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMoveLeft.Click
        Dim Distance As Double = 0

        If tbDist.Text = "" Or IsNumeric(tbDist.Text) = False Then
            MsgBox("您尚未輸入微調距離,或輸入的字串不是數字!請重新輸入!", 0 + 0, "錯誤")
        Else
            Distance = Math.Abs(Double.Parse(tbDist.Text))
            Call MovePolygons(Distance, 0)
        End If

        ' Reset even when the input was rejected, so after a cancel any press re-enables the btEnd
        ' save if a move had happened before.
        chkMoveCancel = False
    End Sub

    ''' <summary>
    ''' Right passes -Distance, so x grows by Distance.
    ''' </summary>
    Private Sub btMoveRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMoveRight.Click
        Dim Distance As Double = 0

        If tbDist.Text = "" Or IsNumeric(tbDist.Text) = False Then
            MsgBox("您尚未輸入微調距離,或輸入的字串不是數字!請重新輸入!", 0 + 0, "錯誤")
        Else
            Distance = Math.Abs(Double.Parse(tbDist.Text))
            Call MovePolygons(Distance * -1, 0)
        End If

        chkMoveCancel = False
    End Sub

    ''' <summary>
    ''' Up passes -Distance on y, so y grows by Distance.
    ''' </summary>
    Private Sub btMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMoveUp.Click
        Dim Distance As Double = 0
        If tbDist.Text = "" Or IsNumeric(tbDist.Text) = False Then
            MsgBox("您尚未輸入微調距離,或輸入的字串不是數字!請重新輸入!", 0 + 0, "錯誤")
        Else
            Distance = Math.Abs(Double.Parse(tbDist.Text))
            Call MovePolygons(0, Distance * -1)
        End If

        chkMoveCancel = False
    End Sub

    ''' <summary>
    ''' Down passes +Distance on y, so y shrinks by Distance.
    ''' </summary>
    Private Sub btMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMoveDown.Click
        Dim Distance As Double = 0

        If tbDist.Text = "" Or IsNumeric(tbDist.Text) = False Then
            MsgBox("您尚未輸入微調距離,或輸入的字串不是數字!請重新輸入!", 0 + 0, "錯誤")
        Else
            Distance = Math.Abs(Double.Parse(tbDist.Text))
            Call MovePolygons(0, Distance)
        End If

        chkMoveCancel = False
    End Sub

End Class
