' Connects the main form's menus and toolbar buttons to map tools, and holds the code for CSV
' point import, map printing, and shifting or backing up shapefile layers. CSV import reads each
' chosen file line by line into a new point shapefile under DataDir\OtherMap and then adds it to
' the map. Printing draws a snapshot of the current map extent with a caption of time and scale,
' and page setup and preview share one PageSettings object. MoveMap and RotateMap back up the
' selected layer's files before opening their tool forms. MovePolygons shifts every vertex of the
' selected layer through Moveshape, MovePoint and the per-axis helpers, and keeps any view-centre
' columns in step through EditEyeXY, which reads the m_objShapefile field set just before the
' loop.
Imports MapWinGIS
Imports System.IO
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PageSetupDialog As System.Windows.Forms.PageSetupDialog

    ''' <summary>
    ''' One PageSettings object shared by PrintPageSet, whose dialog edits it, and PrintPreview,
    ''' which assigns it to the document, so page setup choices appear in the preview.
    ''' </summary>
    Dim printpagesetting As New PageSettings '定義頁面設定值
    ''' <summary>
    ''' Set by MovePolygons to the layer being shifted and read by EditEyeXY while that layer's
    ''' table is in edit mode.
    ''' </summary>
    Dim m_objShapefile As Shapefile
    ''' <summary>
    ''' The sign of these two values picks the direction of each axis in MovePoint: above zero adds
    ''' the distance, zero or below subtracts it.
    ''' </summary>
    Dim m_dblDestinyX As Double
    Dim m_dblDestinyY As Double
    ''' <summary>
    ''' Legend handle of the layer that MovePolygons last worked on, negative when nothing is
    ''' selected.
    ''' </summary>
    Dim LayerHdl As Integer
    ''' <summary>
    ''' Public flag that Moveshape sets to True after it has processed a shape.
    ''' </summary>
    Public chkMove1 As Boolean
    Private Sub AddCSV2SHP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCSV2SHP.Click
        AddCSVToShapefils()
    End Sub

    Private Sub AddCSVToShapefils()
        InitializeOpenFileDialogCSV()
        Dim DR As DialogResult
        Dim tempdir As String
        Dim Filename As String
        Dim shapename As String
        ' One Shapefile object serves every selected file, and CreateNew starts a fresh shapefile
        ' for each of them.
        Dim objShapefile As New Shapefile

        Dim fld As New Field
        tempdir = ""
        DR = OpenFileDialog1.ShowDialog()
        If DR = Windows.Forms.DialogResult.OK Then 'If there are any files to load

            Dim tempstring As String = ""
            Dim tempdirlength As Short
            Dim dirExists As String
            Dim i As Short
            Dim MaxIndex As Short
            i = 0
            MaxIndex = OpenFileDialog1.FileNames.Length - 1

            For i = 0 To MaxIndex
                tempdir = OpenFileDialog1.FileNames(i)
                tempdirlength = tempdir.Length
                Filename = Path.GetFileNameWithoutExtension(tempdir)
                ' Checks for the OtherMap folder and creates it when missing, so CreateNew always
                ' has a folder to write into. Both branches build the same path.
                dirExists = Dir(DataDir & "\OtherMap\", FileAttribute.Directory)
                If dirExists <> "" Then
                    shapename = DataDir & "\OtherMap\" & Filename & "_csvPoints.shp"
                Else
                    System.IO.Directory.CreateDirectory(DataDir & "\OtherMap\")
                    shapename = DataDir & "\OtherMap\" & Filename & "_csvPoints.shp"

                End If


                Try
                    '************開啟csv資料檔***************************************
                    FileOpen(3, OpenFileDialog1.FileNames(i), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                    ' The four text columns are inserted in order at positions 0 to 3, and
                    ' EditCellValue below addresses them by those numbers.
                    objShapefile.CreateNew(shapename, ShpfileType.SHP_POINT)

                    '建立欄位
                    Dim col0 As New Field
                    col0.Name = "ID"
                    col0.Width = 10
                    col0.Type = FieldType.STRING_FIELD
                    objShapefile.EditInsertField(col0, 0)

                    Dim col1 As New Field
                    col1.Name = "X坐標"
                    col1.Width = 16
                    col1.Type = FieldType.STRING_FIELD
                    objShapefile.EditInsertField(col1, 1)

                    Dim col2 As New Field
                    col2.Name = "Y坐標"
                    col2.Width = 16
                    col2.Type = FieldType.STRING_FIELD
                    objShapefile.EditInsertField(col2, 2)

                    Dim col3 As New Field
                    col3.Name = "匯入日期"
                    col3.Width = 20
                    col3.Type = FieldType.STRING_FIELD
                    objShapefile.EditInsertField(col3, 3)

                    '*************將CSV逐行輸入並且產生Shape************************

                    Do While Not EOF(3)
                        ' Each line must hold at least ID, X and Y separated by commas, and any
                        ' later fields are ignored. A short line or a non-numeric X or Y (such as
                        ' a header row) throws, which abandons the whole file before it is saved
                        ' or added.
                        tempstring = LineInput(3)
                        'Input from Input file.
                        'VB.NET sees comma delimited as an array.
                        'Here is a simple way to get everything between the commas.
                        Dim dlong As Double
                        Dim dlati As Double
                        Dim InputAry() As String = Split(tempstring, ",")
                        Dim StringVar1 As String = ""
                        StringVar1 = InputAry(0)
                        ' Assigning the strings to Double converts them. For example, the line
                        ' "P1,121.56789,25.04321" gives ID "P1", X 121.56789 and Y 25.04321.
                        dlong = InputAry(1)
                        dlati = InputAry(2)

                        '------Create New Shape--------------
                        Dim pnt As MapWinGIS.Point
                        Dim newShp As Shape
                        Dim ok As Boolean
                        Dim AddedShapeIndex As Integer

                        newShp = New Shape
                        ok = newShp.Create(ShpfileType.SHP_POINT)

                        pnt = New MapWinGIS.Point
                        pnt.x = Val(dlong)
                        pnt.y = Val(dlati)
                        ok = newShp.InsertPoint(pnt, newShp.numPoints)
                        ' Each new shape is inserted at index 0, so the cell edits below write to
                        ' the shape just added, and the finished table lists the CSV rows in
                        ' reverse order.
                        AddedShapeIndex = 0
                        objShapefile.EditInsertShape(newShp, AddedShapeIndex)

                        '-----End Create New Shape-----------


                        '------------Attribute------------
                        objShapefile.EditCellValue(0, AddedShapeIndex, StringVar1)
                        ' Coordinates are stored as text rounded to 3 decimals: 121.56789 becomes
                        ' "121.568" and 25.04321 becomes "25.043".
                        objShapefile.EditCellValue(1, AddedShapeIndex, Math.Round(dlong, 3).ToString())
                        objShapefile.EditCellValue(2, AddedShapeIndex, Math.Round(dlati, 3).ToString())
                        ' The import time is written as text into the 20-character date column.
                        objShapefile.EditCellValue(3, AddedShapeIndex, Now)
                    Loop
                    '*************************************

                    Dim stopped As Boolean = objShapefile.StopEditingShapes(True, True)

                    AddShapeFile(shapename, 1)

                Catch
                    MsgBox("開啟檔案錯誤!!")
                Finally
                    FileClose(3)
                End Try
            Next
            MsgBox("所有檔案轉檔完成!!!", , "資料匯入完成!")
        End If
    End Sub

    ''' <summary>
    ''' Sets up the shared OpenFileDialog1 for boundary-coordinate .COA files, with multiple
    ''' selection allowed.
    ''' </summary>
    Public Sub InitializeOpenFileDialog1() 'Initialization Sub needed to open .coa file
        OpenFileDialog1.Filter = "界址坐標檔(*.COA)|*.COA"
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.Title = "開啟界址座標檔(*.COA)"
    End Sub
    ''' <summary>
    ''' Sets up the same shared dialog for CSV files. AddCSVToShapefils calls this first, so any COA
    ''' filter left over from earlier is replaced.
    ''' </summary>
    Public Sub InitializeOpenFileDialogCSV() 'Initialization Sub needed to open .csv file
        OpenFileDialog1.Filter = "CSV點位資料檔(*.CSV)|*.CSV"
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.Title = "CSV點位資料檔(*.CSV)"
    End Sub

    Private Sub LBAttributeSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBAttributeSet.Click
        frmAttributeSet.ShowDialog()
    End Sub

    Private Sub MenuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPrint.Click
        PrintMap()
    End Sub
    ''' <summary>
    ''' Sends the current map to the default printer through the PrintPage handler PrintGraphic,
    ''' with no dialog shown.
    ''' </summary>
    Private Sub PrintMap()
        Try
            AddHandler PrintDocument.PrintPage, AddressOf Me.PrintGraphic
            PrintDocument.Print()
        Catch ex As Exception
            Windows.Forms.MessageBox.Show("列印錯誤", ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Prints a single page holding a snapshot of the visible map extent, scaled to the page width
    ''' inside a 40-unit margin and framed in black, plus a caption line above it.
    ''' </summary>
    Private Sub PrintGraphic(ByVal sender As Object, ByVal ev As PrintPageEventArgs)

        Dim SnapShotImg As MapWinGIS.Image = New MapWinGIS.Image
        Dim ext_Map As New MapWinGIS.Extents
        Dim foot As SolidBrush
        Dim fontPrintInfo1 As Font
        Dim str As String
        Dim extMap As Extents
        Dim DrawScale As Single
        Dim sBindingImg As System.Drawing.Image

        ext_Map = mapMain.Extents

        SnapShotImg = mapMain.SnapShot(ext_Map)
        sBindingImg = IPictureDispToImage(SnapShotImg.Picture)

        Dim intTopMargin As Integer = 40
        Dim intLeftMargin As Integer = 40

        Dim intHeight, intWidth, intMapHeight, intMapWidth As Integer
        Dim dblMapDistance As Double

        ' Subtracting 80 leaves a 40-unit margin on both sides. A page 850 wide gives a map width
        ' of 770, drawn from x = 40.
        intMapWidth = ev.PageBounds.Width - 80 '***設定邊界
        intMapHeight = ev.PageBounds.Height - 80

        intWidth = ev.PageBounds.Width
        intHeight = ev.PageBounds.Height
        ' The height that keeps the snapshot's aspect ratio at the printed width. A 1000×600
        ' snapshot printed 770 wide becomes 600 × 0.77 = 462 high.
        DrawScale = SnapShotImg.Height * (intMapWidth / SnapShotImg.Width)

        ev.Graphics.DrawImage(sBindingImg, intLeftMargin, intTopMargin, intMapWidth, DrawScale)
        ev.Graphics.DrawRectangle(Pens.Black, intLeftMargin, intTopMargin, intMapWidth, DrawScale)

        extMap = mapMain.Extents
        dblMapDistance = Math.Abs(extMap.xMax - extMap.xMin) '讀取圖面左右的距離
        Dim intMapScale As Integer
        ' The horizontal ground distance of the extent times 1000, divided by the printed width
        ' over 3.93695. With a distance of 500 and a width of 770: 500 × 1000 × 3.93695 / 770 ≈
        ' 2556.46, stored as the Integer 2556.
        intMapScale = dblMapDistance * 1000 / (intMapWidth / 3.93695)
        str = Now & "  印製   比例尺 = 1 : " & intMapScale & "   (單位 : mm)"
        fontPrintInfo1 = New System.Drawing.Font("新細明體", 10)
        foot = New SolidBrush(Color.Black)
        ' The caption sits 15 units above the map frame, at y = 25 with the 40 top margin.
        ev.Graphics.DrawString(str, fontPrintInfo1, foot, intLeftMargin, intTopMargin - 15)
        ' Setting this to False ends the job after one page, whatever the map size.
        ev.HasMorePages = False
    End Sub

    Private Sub MenuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPrintPreview.Click
        PrintPreview()
    End Sub
    ''' <summary>
    ''' Shows the PrintGraphic output in an 800×600 preview window, using the shared page settings
    ''' so that page setup choices apply.
    ''' </summary>
    Private Sub PrintPreview()
        Try
            PrintDocument.DefaultPageSettings = printpagesetting
            AddHandler PrintDocument.PrintPage, AddressOf Me.PrintGraphic
            PrintPreviewDialog.Document = PrintDocument
            PrintPreviewDialog.Size = New Size(800, 600)
            PrintPreviewDialog.ShowDialog()
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub mnuPageSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageSet.Click
        PrintPageSet()
    End Sub
    ''' <summary>
    ''' Opens page setup on the shared printpagesetting object, so the user's choices last into
    ''' later previews.
    ''' </summary>
    Private Sub PrintPageSet()
        Try
            PageSetupDialog.Document = PrintDocument
            PageSetupDialog.PageSettings = printpagesetting
            PageSetupDialog.ShowDialog()
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub mnuGPS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmGPS.Show()
    End Sub

    ''' <summary>
    ''' Zoom-in, zoom-out and pan each reset the cursor to the map default, then switch the map's
    ''' cursor mode. The map control performs the action on later clicks.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MapZoomIn.Click
        mapMain.MapCursor = tkCursor.crsrMapDefault
        mapMain.CursorMode = tkCursorMode.cmZoomIn
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MapZoomOut.Click
        mapMain.MapCursor = tkCursor.crsrMapDefault
        mapMain.CursorMode = tkCursorMode.cmZoomOut
    End Sub

    Private Sub IconPan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconPan.Click
        mapMain.MapCursor = tkCursor.crsrMapDefault
        mapMain.CursorMode = tkCursorMode.cmPan
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MapZoomToAll.Click
        mapMain.ZoomToMaxExtents()
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MapZoomPreView.Click
        mapMain.ZoomToPrev()
    End Sub

    ''' <summary>
    ''' Zooms to the layer selected in the legend.
    ''' </summary>
    Private Sub IconZoomToLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconZoomToLayer.Click
        Dim layerHandle As Integer
        layerHandle = Legend1.SelectedLayer
        mapMain.ZoomToLayer(layerHandle)
    End Sub

    Private Sub IconCrateProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconCrateProj.Click
        CrateNewProj()
    End Sub

    Private Sub IconOpenProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconOpenProj.Click
        OpenOldProj()
    End Sub
    Private Sub IconSaveProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconSaveProj.Click
        SaveProj()
    End Sub


    Private Sub IconSaveAsProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconSaveAsProj.Click
        SaveAsProj()
    End Sub

    Private Sub IconPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconPrintPreview.Click
        PrintPreview()
    End Sub

    Private Sub IconStartGPS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconStartGPS.Click
        frmGPS.Show()
    End Sub

    Private Sub IconAttribSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconAttribSet.Click
        frmAttributeSet.ShowDialog()
    End Sub

    Private Sub IconPickIdentify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconPickIdentify.Click
        LandIdentifyByPick()
    End Sub

    Private Sub IconKeyinIdentify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconKeyinIdentify.Click
        frmIdentifierByLandNum.ShowDialog()
    End Sub

    Private Sub IconIdentifyByField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconIdentifyByField.Click
        frmIdentifierByField.ShowDialog()
    End Sub

    Private Sub IconAddLandMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconAddLandMap.Click
        Add_LandMap()
    End Sub

    Private Sub IconAddSHP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconAddSHP.Click
        AddShapeFileMap()
    End Sub

    Private Sub IconAddAirPhoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconAddAirPhoto.Click
        AddAirPhotos()
    End Sub

    Private Sub IconMeasureLength_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconMeasureLength.Click
        MeasureLength()
    End Sub

    Private Sub IconMeasureArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconMeasureArea.Click
        AreaMeasuringBegin()
    End Sub

    Private Sub mnPointIdentenifier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnPointIdentenifier.Click
        ' Turns on point identification with a cross cursor. Mode cmNone keeps map clicks from
        ' zooming or panning while this is active.
        chkPointIdentifier = True
        mapMain.MapCursor = tkCursor.crsrCross
        mapMain.CursorMode = tkCursorMode.cmNone
    End Sub

    Private Sub IconPointIdentifirt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconPointIdentifirt.Click
        chkPointIdentifier = True
        mapMain.MapCursor = tkCursor.crsrCross
        mapMain.CursorMode = tkCursorMode.cmNone
    End Sub

    Private Sub tbOpenMutiLandMaps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbOpenMutiLandMaps.Click
        frmOpenMutiLandMaps.Show()
    End Sub

    ''' <summary>
    ''' End stops the program at once without raising the usual form closing events.
    ''' </summary>
    Private Sub ExitProgram_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitProgram.Click
        End
    End Sub

    Private Sub AddGPSTracks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddGPSTracks.Click
        frmAddGPSTracks.Show()
    End Sub

    Private Sub tbAddTrack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbAddTrack.Click
        frmAddGPSTracks.Show()
    End Sub

    Private Sub tbCleanIdentifier_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCleanIdentifier.Click
        CleanIdentifierSub()
    End Sub

    Private Sub mnuExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportToExcel.Click
        PopulateTable()
    End Sub

    Private Sub PrintByScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintByScale.Click
        frmPrintByScale.ShowDialog()
    End Sub

    Private Sub MoveShapes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveShapes.Click
        MoveMap()

    End Sub

    Private Sub tsbMoveMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMoveMap.Click
        MoveMap()
    End Sub

    ''' <summary>
    ''' Checks that the selected legend layer is a shapefile, copies its files to .Bak backups, then
    ''' puts the map in selection mode and opens the move form. On an empty selection or an image
    ''' layer it clears frmMoveSHP.chkAnyMove instead.
    ''' </summary>
    Private Sub MoveMap()
        '------------備份檔案--------------
        Dim AddedLayer As Integer
        Dim objShapefile As New Shapefile
        Dim shpfilename As String
        Dim shpfiledir As String
        ' SelectedLayer is negative when no layer is selected or none has been loaded.
        AddedLayer = Legend1.SelectedLayer
        If AddedLayer < 0 Then
            MsgBox("目前尚未匯入任何圖層!", , "注意!")
            frmMoveSHP.chkAnyMove = False
        Else
            ' Only shapefile layers are accepted, because the move and backup steps rely on
            ' Shapefile.Filename and its companion files. Any other layer type is rejected with a
            ' message.
            If TypeOf mapMain.GetObject(AddedLayer) Is Shapefile Then
                objShapefile = mapMain.GetObject(AddedLayer)
                shpfiledir = Path.GetDirectoryName(objShapefile.Filename)
                shpfilename = Path.GetFileNameWithoutExtension(objShapefile.Filename)
                Dim fileInfo_Shp As New FileInfo(shpfiledir & "\" & shpfilename & ".shp")
                ' The .shp, .shx and .dbf must exist, and CopyTo throws on a missing one before the
                ' move form opens; .lbt and .lbs are copied when the layer has them. Overwriting
                ' keeps only the state from before the latest move.
                fileInfo_Shp.CopyTo(shpfiledir & "\" & shpfilename & ".Shp.Bak", True)
                Dim fileInfo_Shx As New FileInfo(shpfiledir & "\" & shpfilename & ".shx")
                fileInfo_Shx.CopyTo(shpfiledir & "\" & shpfilename & ".Shx.Bak", True)
                Dim fileInfo_Dbf As New FileInfo(shpfiledir & "\" & shpfilename & ".dbf")
                fileInfo_Dbf.CopyTo(shpfiledir & "\" & shpfilename & ".Dbf.Bak", True)
                Dim fileInfo_Lbt As New FileInfo(shpfiledir & "\" & shpfilename & ".lbt")
                If fileInfo_Lbt.Exists Then fileInfo_Lbt.CopyTo(shpfiledir & "\" & shpfilename & ".Lbt.Bak", True)
                Dim fileInfo_Lbs As New FileInfo(shpfiledir & "\" & shpfilename & ".lbs")
                If fileInfo_Lbs.Exists Then fileInfo_Lbs.CopyTo(shpfiledir & "\" & shpfilename & ".Lbs.Bak", True)

                ' Selection mode with the size-all cursor prepares the map for the move form,
                ' which is shown without blocking so the map stays usable.
                mapMain.CursorMode = tkCursorMode.cmSelection
                mapMain.MapCursor = tkCursor.crsrSizeAll '顯示自訂游標 
                frmMoveSHP.Show()
            Else
                MsgBox("該圖層可能是影像圖層,本系統無法針對影像檔進行旋轉!", , "注意!")
                frmMoveSHP.chkAnyMove = False
            End If
        End If
        '-------檔案備份完成--------------
    End Sub

    ''' <summary>
    ''' Shifts every vertex of the selected shapefile by DistX and DistY and saves the result. When
    ''' column 10 is the view-centre X field, it also shifts each row's view-centre cells. Every
    ''' failure, including a missing layer or a failed save, ends in the same message box.
    ''' </summary>
    Private Sub MovePolygons(ByVal DistX As Double, ByVal DistY As Double)
        Dim m_DistX As Double
        Dim m_DisY As Double
        Dim chkEye As Boolean
        Dim pShp As Shape
        Try
            LayerHdl = Legend1.SelectedLayer
            If LayerHdl < 0 Then
                Throw New Exception("shapefile opened failed.")
            Else
                m_DistX = DistX
                m_DisY = DistY

                If TypeOf mapMain.GetObject(LayerHdl) Is Shapefile Then
                    m_objShapefile = mapMain.GetObject(LayerHdl)
                    ' Column 10 counts as a view-centre column only when it exists and carries
                    ' that exact name. EditEyeXY then also reads column 11 as the Y value.
                    If m_objShapefile.Field(10) IsNot Nothing AndAlso m_objShapefile.Field(10).Name.ToString = "視中心X" Then
                        chkEye = True
                    Else
                        chkEye = False
                    End If
                    ' Both shapes and table enter edit mode before the loop, because Moveshape
                    ' changes geometry and EditEyeXY changes cells.
                    m_objShapefile.StartEditingShapes(True)
                    m_objShapefile.StartEditingTable()
                    pShp = Nothing
                    If m_objShapefile.NumShapes > 0 Then
                        Dim count As Integer = m_objShapefile.NumShapes
                        For i As Integer = 0 To count - 1
                            pShp = m_objShapefile.Shape(i)
                            Moveshape(m_DistX, m_DisY, pShp)
                            If chkEye = True Then EditEyeXY(i, m_DistX, m_DisY)
                        Next
                    End If
                    ' Saves the geometry and table together. A False return is turned into an
                    ' exception so the catch shows the error message.
                    If Not m_objShapefile.StopEditingShapes(True, True) Then
                        Throw New Exception("referencing intShapes failed.")
                    End If
                    mapMain.Redraw()
                Else
                    Throw New Exception("您所選定要平移的圖層無法被平移,請重新指定圖層!")
                End If
            End If
            m_objShapefile.StopEditingShapes(True, True)
            m_objShapefile.StartEditingTable()
        Catch ex As Exception
            MsgBox("您尚未選取任何圖層或您所選定要平移的圖層無法被平移,請重新指定圖層!", , "錯誤")
        End Try

    End Sub

    ''' <summary>
    ''' Moves one row's stored view centre by the same distance as its geometry, written back as
    ''' text rounded to 3 decimals.
    ''' </summary>
    Private Sub EditEyeXY(ByVal ixShape As Integer, ByVal m_DistX As Double, ByVal m_DistY As Double)
        ' "None" in column 10 or 11 marks a shape without a view centre; such rows are left
        ' unchanged.
        If m_objShapefile.CellValue(10, ixShape) <> "None" And m_objShapefile.CellValue(11, ixShape) <> "None" Then
            Dim m_dblCenterX As Double = m_objShapefile.CellValue(10, ixShape)
            Dim m_dblCenterY As Double = m_objShapefile.CellValue(11, ixShape)
            ' The distance is subtracted here, matching MovePoint when m_dblDestinyX and
            ' m_dblDestinyY are zero or below. A centre X of 1000.0 with DistX 2.5 becomes
            ' "997.5".
            m_dblCenterX = m_dblCenterX - m_DistX
            m_dblCenterY = m_dblCenterY - m_DistY
            m_objShapefile.EditCellValue(10, ixShape, (Math.Round(m_dblCenterX, 3)).ToString)
            m_objShapefile.EditCellValue(11, ixShape, (Math.Round(m_dblCenterY, 3)).ToString)
        End If
    End Sub
    ''' <summary>
    ''' Applies MovePoint to each vertex in index order. A shape with no points is left as it is,
    ''' but chkMove1 is still set.
    ''' </summary>
    Sub Moveshape(ByVal dblDistanceX As Double, ByVal dblDistanceY As Double, ByVal objShape As MapWinGIS.Shape)
        Dim ixPoint As Integer
        For ixPoint = 0 To objShape.numPoints - 1
            MovePoint(objShape, ixPoint, dblDistanceX, dblDistanceY)
        Next
        chkMove1 = True
    End Sub

    ''' <summary>
    ''' Turns the destination signs into +1 or -1 multipliers for each axis separately. Zero counts
    ''' as negative, so with both values at 0 a vertex at (100, 200) moved by (2.5, 1) ends at
    ''' (97.5, 199).
    ''' </summary>
    Private Sub MovePoint(ByVal objShape As MapWinGIS.Shape, ByVal ixPoint As Integer, ByVal dblDistanceX As Double, ByVal dblDistanceY As Double)
        If m_dblDestinyX > 0 Then
            MoveXOverDistance(objShape, ixPoint, dblDistanceX, 1)
        Else
            MoveXOverDistance(objShape, ixPoint, dblDistanceX, -1)
        End If
        If m_dblDestinyY > 0 Then
            MoveYOverDistance(objShape, ixPoint, dblDistanceY, 1)
        Else
            MoveYOverDistance(objShape, ixPoint, dblDistanceY, -1)
        End If
    End Sub
    Private Sub MoveXOverDistance(ByVal objShape As MapWinGIS.Shape, ByVal ixPoint As Integer, ByVal dblDistance As Double, ByVal dblSgn As Double)
        ' New x = old x + sign × distance. The Y helper below does the same for y.
        objShape.Point(ixPoint).x = objShape.Point(ixPoint).x + dblSgn * dblDistance
    End Sub

    Private Sub MoveYOverDistance(ByVal objShape As MapWinGIS.Shape, ByVal ixPoint As Integer, ByVal dblDistance As Double, ByVal dblSgn As Double)
        objShape.Point(ixPoint).y = objShape.Point(ixPoint).y + dblSgn * dblDistance
    End Sub

    Private Sub mnCreateNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCreateNote.Click
        frmCreateNotes.Show()
        ' Setting the flag after Show prepares the notes form to create notes. The cross cursor in
        ' cmNone mode keeps the map from zooming or panning on click.
        frmCreateNotes.chkCreateNote = True
        mapMain.CursorMode = tkCursorMode.cmNone
        mapMain.MapCursor = tkCursor.crsrCross
    End Sub

    Private Sub RotateShapes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateShapes.Click
        RotateMap()
    End Sub
    ''' <summary>
    ''' Mirrors MoveMap for rotation: it checks for a shapefile layer, backs up the same files, and
    ''' opens the rotate form with chkRotateShape set to True, or sets it to False on failure.
    ''' </summary>
    Private Sub RotateMap()
        Dim AddedLayer As Integer
        Dim objShapefile As New Shapefile
        Dim shpfilename As String
        Dim shpfiledir As String
        AddedLayer = Legend1.SelectedLayer
        If AddedLayer < 0 Then
            MsgBox("目前尚未匯入任何圖層!", , "注意!")
            frmRotateSHP.chkRotateShape = False
        Else
            If TypeOf mapMain.GetObject(AddedLayer) Is Shapefile Then
                '----------備份檔案---------------------
                objShapefile = mapMain.GetObject(AddedLayer)
                shpfiledir = Path.GetDirectoryName(objShapefile.Filename)
                shpfilename = Path.GetFileNameWithoutExtension(objShapefile.Filename)
                ' Writes to the same .Bak names that MoveMap uses, so a rotation replaces the
                ' backups from an earlier move. The .shp, .shx and .dbf copies throw if those
                ' files are missing.
                Dim fileInfo_Shp As New FileInfo(shpfiledir & "\" & shpfilename & ".shp")
                fileInfo_Shp.CopyTo(shpfiledir & "\" & shpfilename & ".Shp.Bak", True)
                Dim fileInfo_Shx As New FileInfo(shpfiledir & "\" & shpfilename & ".shx")
                fileInfo_Shx.CopyTo(shpfiledir & "\" & shpfilename & ".Shx.Bak", True)
                Dim fileInfo_Dbf As New FileInfo(shpfiledir & "\" & shpfilename & ".dbf")
                fileInfo_Dbf.CopyTo(shpfiledir & "\" & shpfilename & ".Dbf.Bak", True)
                Dim fileInfo_Lbt As New FileInfo(shpfiledir & "\" & shpfilename & ".lbt")
                If fileInfo_Lbt.Exists Then fileInfo_Lbt.CopyTo(shpfiledir & "\" & shpfilename & ".Lbt.Bak", True)
                Dim fileInfo_Lbs As New FileInfo(shpfiledir & "\" & shpfilename & ".lbs")
                If fileInfo_Lbs.Exists Then fileInfo_Lbs.CopyTo(shpfiledir & "\" & shpfilename & ".Lbs.Bak", True)
                '----------備份完畢------------------------
                frmRotateSHP.chkRotateShape = True
                ' Unlike the move tool, rotation uses a cross cursor in selection mode.
                mapMain.CursorMode = tkCursorMode.cmSelection
                mapMain.MapCursor = tkCursor.crsrCross
                frmRotateSHP.Show()

            Else
                MsgBox("該圖層可能是影像圖層,本系統無法針對影像檔進行旋轉!", , "注意!")
                frmRotateSHP.chkRotateShape = False
            End If
        End If

    End Sub

    Private Sub mnCreateForestryLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCreateForestryLayer.Click
        frmCreateForestryLayer.Show()
    End Sub

    ''' <summary>
    ''' Opens the add-field form only when the selected layer is a shapefile whose first field has
    ''' the forestry-layer name. A wrong layer type and a wrong first field give the same error.
    ''' </summary>
    Private Sub ForestryAddField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForestryAddField.Click
        Dim selIndex As Integer
        Dim selLayer As Shapefile
        Dim Fiel As Field
        Dim strFiel As String
        selIndex = Legend1.SelectedLayer
        If selIndex >= 0 Then
            If TypeOf mapMain.GetObject(selIndex) Is MapWinGIS.Shapefile Then
                selLayer = mapMain.GetObject(selIndex)
                ' Only field 0 is checked, so any shapefile whose first column carries that name
                ' is accepted as a forestry layer.
                Fiel = selLayer.Field(0)
                strFiel = Fiel.Name.ToString
                If strFiel = "造林戶(人)" Then
                    frmForestryAddFiled.Show()
                Else
                    MsgBox("您選擇的工作圖層並非造林計劃圖層!請重新選擇有效圖層!", , "錯誤")
                End If
            Else
                MsgBox("您選擇的工作圖層並非造林計劃圖層!請重新選擇有效圖層!", , "錯誤")
            End If
        Else
            MsgBox("您尚未匯入任何圖資!", , "錯誤")
        End If
    End Sub
End Class
