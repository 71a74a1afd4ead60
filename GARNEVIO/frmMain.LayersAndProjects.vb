' Wires the main form's menus to map and legend work on MapWinGIS layers: exporting the visible
' map to an image file, showing shapefile attributes in grids, adding shapefile and raster layers
' to the legend, and saving or reopening a plain-text project file. getLegendListToString builds
' the project text that SaveProj and SaveAsProj store. OpenOldProj parses that same text back and
' calls AddShapeFile or AddAirPhoto for each layer line. The fullName field holds the current
' project path, so a later save can overwrite it without asking. Attribute views decrypt the field
' named "地號" through YSTCTools.Decrypt before display.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Project-file chooser used by OpenOldProj; its filter is set each time just before it is
    ''' shown.
    ''' </summary>
    Friend WithEvents dlgOpenProject As System.Windows.Forms.OpenFileDialog

    ''' <summary>
    ''' Path of the current project file; empty until a project is opened or saved under a chosen
    ''' name, and SaveProj checks it to decide whether to prompt for a name.
    ''' </summary>
    Dim fullName As String
    ''' <summary>
    ''' GDI block-transfer import used by the export handler to copy screen pixels from the map's
    ''' device context into an off-screen bitmap.
    ''' </summary>
    Private Declare Function BitBlt Lib "gdi32.dll" ( _
        ByVal hdcDest As IntPtr, _
        ByVal nXDest As Integer, _
        ByVal _nYDest As Integer, _
        ByVal nWidth As Integer, _
        ByVal nHeight As Integer, _
        ByVal hdcSrc As IntPtr, _
        ByVal nXSrc As Integer, _
        ByVal nYSrc As Integer, _
        ByVal dwRop As Integer) As Boolean
    Private Declare Function GetWindowDC Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Integer, ByVal hdc As Integer) As Integer
    Private Declare Function GetDeviceCaps Lib "gdi32" (ByVal hdc As Integer, ByVal nIndex As Integer) As Integer

    ''' <summary>
    ''' Captures what the map control currently shows on screen, at the size of its client area, and
    ''' saves it in the format implied by the chosen file extension.
    ''' </summary>
    Private Sub mnuExportToBitMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportToBitMap.Click

        Dim gh As IntPtr
        Dim g As Graphics = mapMain.CreateGraphics


        ' The bitmap is created from the map's Graphics so it matches that surface's resolution;
        ' its pixels are filled by the block transfer below.
        Dim ImageIn As Image = New Bitmap(mapMain.ClientRectangle.Width, mapMain.ClientRectangle.Height, g)
        Dim gj As Graphics = Graphics.FromImage(ImageIn)

        Dim cdhc As IntPtr
        cdhc = g.GetHdc
        ' Both device contexts are held only for the copy; GDI+ drawing on either Graphics is not
        ' allowed until they are released.
        gh = gj.GetHdc

        Dim SaveFileDialog1 As New SaveFileDialog
        ' The copy runs before the save dialog opens, so the dialog window cannot appear in the
        ' captured pixels; the last argument is the raster operation code passed straight to GDI.
        BitBlt(gh, 0, 0, mapMain.ClientRectangle.Width, mapMain.ClientRectangle.Height, cdhc, 0, 0, 13369376)
        g.ReleaseHdc(cdhc)
        gj.ReleaseHdc(gh)

        Dim FileExtension As String
        SaveFileDialog1.Filter = "JPeg 格式 (*.jpg)|*.jpg|Png 格式 (*.png)|*.png|Tiff 格式 (*.tif)|*.tif|Bitmap 格式 (*.bmp)|*.bmp|Gif 格式 (*.gif)|*.gif|Icon 格式 (*.Ico)|*.Ico"
        If SaveFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        FileExtension = System.IO.Path.GetExtension(SaveFileDialog1.FileName)

        Dim formatType As System.Drawing.Imaging.ImageFormat

        ' Lowercasing lets the ".Ico" filter entry reach the ".ico" case; for example "Map.PNG"
        ' gives ".png" and is saved as PNG.
        Select Case FileExtension.ToLower
            Case ".bmp"
                formatType = System.Drawing.Imaging.ImageFormat.Bmp
            Case ".gif"
                formatType = System.Drawing.Imaging.ImageFormat.Gif
            Case ".ico"
                formatType = System.Drawing.Imaging.ImageFormat.Icon
            Case ".jpg"
                formatType = System.Drawing.Imaging.ImageFormat.Jpeg
            Case ".png"
                formatType = System.Drawing.Imaging.ImageFormat.Png
            Case ".tif"
                formatType = System.Drawing.Imaging.ImageFormat.Tiff
            ' Any other extension, including none at all, is written as BMP data under the name
            ' the user typed.
            Case Else
                formatType = System.Drawing.Imaging.ImageFormat.Bmp
        End Select

        ImageIn.Save(SaveFileDialog1.FileName, formatType)

        MsgBox("影像已成功匯出!")

    End Sub
    Private Sub AboutUs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutUs.Click
        AboutBox1.Show()
    End Sub

    Private Sub GPSCOMSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPSCOMSetting.Click
        frmGPS.Show()
    End Sub

    Private Sub AttributeSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AttributeSet.Click
        frmAttributeSet.ShowDialog()
    End Sub

    ''' <summary>
    ''' End stops the process at once, so form closing events do not run.
    ''' </summary>
    Private Sub MenuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        End
    End Sub

    Private Sub OpenAttributeData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenAttributeData.Click
        PopulateTable()

    End Sub
    ''' <summary>
    ''' Builds a DataTable with one column per field of the selected shapefile layer and one row per
    ''' shape, then shows it modally in frmLayerDataGridView.
    ''' </summary>
    Private Sub PopulateTable()
        Dim i, r, Li As Integer
        Dim DT As DataTable = New DataTable()
        Dim DC As DataColumn
        Dim dataRow As DataRow
        Dim Column As MapWinGIS.Field
        Dim sFile As New MapWinGIS.Shapefile
        Dim str, codeStr, decodeStr As String
        ' A negative selected layer handle is treated as an empty legend.
        Li = Legend1.SelectedLayer

        If Li >= 0 Then
            If TypeOf (mapMain.GetObject(Li)) Is MapWinGIS.Shapefile Then
                sFile = mapMain.GetObject(Li)
                For i = 0 To sFile.NumFields - 1
                    DC = New DataColumn()
                    Column = sFile.Field(i)
                    DC.ColumnName = Column.Name


                    ' Column types follow the field type: double and integer fields keep numeric
                    ' columns, and every other field type is shown as text.
                    If Column.Type = MapWinGIS.FieldType.DOUBLE_FIELD Then
                        DC.DataType = GetType(Double)
                    Else

                        If Column.Type = MapWinGIS.FieldType.INTEGER_FIELD Then
                            DC.DataType = GetType(Integer)
                        Else
                            DC.DataType = GetType(String)
                        End If

                    End If
                    DT.Columns.Add(DC)
                Next
                For r = 0 To sFile.NumShapes - 1
                    dataRow = DT.NewRow()
                    For i = 0 To sFile.NumFields - 1

                        Column = sFile.Field(i)
                        str = Column.Name.ToString

                        If Column.Type = MapWinGIS.FieldType.DOUBLE_FIELD Then
                            ' A cell that compares equal to Nothing is stored as 0.0, so the typed
                            ' column never receives an empty value here.
                            dataRow(i) = If(sFile.CellValue(i, r) = Nothing, 0.0, sFile.CellValue(i, r))
                        Else
                            If Column.Type = MapWinGIS.FieldType.INTEGER_FIELD Then
                                dataRow(i) = If(sFile.CellValue(i, r) = Nothing, 0, sFile.CellValue(i, r))
                            Else
                                ' Values of the text field named "地號" are passed through
                                ' YSTCTools.Decrypt with the fixed key before display; other text
                                ' fields are copied unchanged.
                                If str = "地號" Then
                                    codeStr = sFile.CellValue(i, r)
                                    decodeStr = YSTCTools.YSTCTools.Decrypt(codeStr, "<ENCRYPTION_KEY>")
                                    dataRow(i) = decodeStr
                                Else
                                    dataRow(i) = sFile.CellValue(i, r)
                                End If


                            End If
                        End If

                    Next
                    DT.Rows.Add(dataRow)

                Next
                ' Binding replaces whatever table the grid showed before; ShowDialog blocks until
                ' the grid form closes.
                frmLayerDataGridView.DataGridView1.DataSource = DT
                frmLayerDataGridView.ShowDialog()
            Else
                ' Reached when the selected layer is not a shapefile, such as an image layer,
                ' which has no attribute fields.
                MsgBox("該圖層可能是影像圖層,沒有屬性欄位可顯示,請重新選取圖層!", , "注意!")
                Exit Sub
            End If
        Else
            MsgBox("目前尚未匯入任何圖層!", , "注意!")
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Handle of the legend layer last used by IdentifierData.
    ''' </summary>
    Dim Lhandle As Integer
    ''' <summary>
    ''' Fills DGVidentifierInfo with a two-column name/value table for one shape of the selected
    ''' layer, using the shape index given by shapes(shp); each field becomes a row instead of a
    ''' column. Non-shapefile layers leave the grid unchanged.
    ''' </summary>
    Private Sub IdentifierData()
        Dim IN1 As Integer
        Dim DT As DataTable = New DataTable()
        Dim DR As DataRow
        Dim Column As MapWinGIS.Field
        Dim str, codeStr, decodeStr As String

        Lhandle = Legend1.SelectedLayer

        If TypeOf (mapMain.GetObject(Lhandle)) Is MapWinGIS.Shapefile Then
            myShapefile = mapMain.GetObject(Lhandle)
            DT.Columns.Add("欄位名稱")
            DT.Columns.Add("資料")
            DT.Columns(0).DataType = GetType(String)
            ' Both columns are text, so numeric values are converted to strings when rows are
            ' added.
            DT.Columns(1).DataType = GetType(String)

            For IN1 = 0 To myShapefile.NumFields - 1
                DR = DT.NewRow()
                Column = myShapefile.Field(IN1)
                str = Column.Name.ToString
                DR("欄位名稱") = myShapefile.Field(IN1).Name.ToString

                If Column.Type = MapWinGIS.FieldType.DOUBLE_FIELD Then

                    ' Same defaults as PopulateTable: a double or integer cell equal to Nothing
                    ' shows as 0.
                    DR("資料") = If(myShapefile.CellValue(IN1, shapes(shp)) = Nothing, 0.0, myShapefile.CellValue(IN1, shapes(shp)))
                Else
                    If Column.Type = MapWinGIS.FieldType.INTEGER_FIELD Then

                        DR("資料") = If(myShapefile.CellValue(IN1, shapes(shp)) = Nothing, 0, myShapefile.CellValue(IN1, shapes(shp)))
                    Else
                        ' The "地號" value goes through the same decryption call and key as in
                        ' PopulateTable, so both views show the same text.
                        If str = "地號" Then
                            codeStr = myShapefile.CellValue(IN1, shapes(shp))
                            decodeStr = YSTCTools.YSTCTools.Decrypt(codeStr, "<ENCRYPTION_KEY>")
                            DR("資料") = decodeStr
                        Else
                            DR("資料") = myShapefile.CellValue(IN1, shapes(shp))
                        End If
                    End If
                End If

                DT.Rows.Add(DR)
            Next
            DGVidentifierInfo.DataSource = DT
            ' Turning off the new-row line keeps the grid to exactly one row per field.
            DGVidentifierInfo.AllowUserToAddRows = False

        End If


    End Sub

    Private Sub IdentifierByLandNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IdentifierByLandNum.Click
        frmIdentifierByLandNum.ShowDialog()

    End Sub

    Private Sub IdentifierByField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IdentifierByField.Click
        frmIdentifierByField.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens a shapefile, adds it to the legend and map, styles point layers, files it into legend
    ''' group 1 or 2, attaches labels when label files exist, and applies the visibility flag LV (1
    ''' shows, 0 hides, any other value leaves the layer as added).
    ''' </summary>
    Friend Sub AddShapeFile(ByVal filename As String, ByVal LV As Integer)
        If System.IO.File.Exists(filename) Then
            Dim ILIndex, visible As Integer
            Dim shp As New MapWinGIS.Shapefile
            visible = LV
            shp.Open(filename, Nothing)
            ILIndex = (Legend1.Layers.Add(shp, True))
            ' Polygon fill is turned off so layers beneath stay visible through this one.
            mapMain.ShapeLayerDrawFill(ILIndex) = False
            Dim color As UInt32
            Dim sizeP As Single

            ' Point layers get orange circles of size 5; other geometry types keep the map's
            ' default style.
            If shp.ShapefileType = MapWinGIS.ShpfileType.SHP_POINT Then
                color = Convert.ToUInt32(RGB(255, 128, 0))
                sizeP = 5.0F
                mapMain.ShapeLayerPointColor(ILIndex) = color
                mapMain.ShapeLayerPointSize(ILIndex) = sizeP
                mapMain.ShapeLayerPointType(ILIndex) = MapWinGIS.tkPointType.ptCircle
            End If

            ' Layers whose eleventh and twelfth fields are named "視中心X" and "視中心Y" go to legend
            ' group 2; layers lacking either field, or with other names, go to group 1. Each is
            ' placed at position 0 of its group.
            If shp.Field(10) Is Nothing Or shp.Field(11) Is Nothing Then
                Legend1.Layers.MoveLayer(ILIndex, 1, 0)
            Else
                If shp.Field(10).Name = "視中心X" And shp.Field(11).Name = "視中心Y" Then

                    Legend1.Layers.MoveLayer(ILIndex, 2, 0)

                Else

                    Legend1.Layers.MoveLayer(ILIndex, 1, 0)

                End If
            End If

            Dim tmpLblpath, tmpPath As String
            ' The label paths replace the last three characters of the file name, so
            ' "C:\d\roads.shp" gives "C:\d\roads.lbt" and "C:\d\roads.lbs"; showLabel is called
            ' only when both files exist.
            tmpLblpath = filename.Remove(filename.Length - 3, 3) + "lbt"
            tmpPath = filename.Remove(filename.Length - 3, 3) + "lbs"
            If System.IO.File.Exists(tmpLblpath) And System.IO.File.Exists(tmpPath) Then
                showLabel(ILIndex, filename)
            End If

            ' The legend name is the file name without its extension, e.g. "roads".
            Legend1.Map.LayerName(ILIndex) = System.IO.Path.GetFileNameWithoutExtension(shp.Filename)
            ' Zooming to full extents after each add keeps the new layer in view; during project
            ' loading this happens once per layer.
            mapMain.ZoomToMaxExtents()

            If visible = 1 Then
                Legend1.Map.LayerVisible(ILIndex) = True
            Else
                If visible = 0 Then Legend1.Map.LayerVisible(ILIndex) = False
            End If
        Else
            MsgBox(filename & " 檔案不存在!", , "檔案匯入失敗!")
        End If

    End Sub
    ''' <summary>
    ''' Opens a raster image, adds it to the legend and map, moves it to position 0 of group 0,
    ''' names it after the file and applies the visibility flag LV the same way AddShapeFile does.
    ''' </summary>
    Private Sub AddAirPhoto(ByVal filename As String, ByVal LV As Integer)
        If System.IO.File.Exists(filename) Then
            Dim tmpName As String
            Dim ImgExtLen As Integer
            Dim camp As New MapWinGIS.Image
            Dim imgTag As Integer
            imgTag = 0
            Dim visible As Integer
            visible = LV
            ImgExtLen = filename.Length - 4
            ' tmpName holds the last four characters, dot included, lowercased; for
            ' "C:\p\ortho.ECW" that is ".ecw".
            tmpName = filename.Substring(ImgExtLen, 4).ToLower
            If tmpName = "tif" Then
                If mapMain.IsTIFFGrid(filename) = False Then

                    camp.Open(filename)
                    imgTag = Legend1.Layers.Add(camp, True)
                    Legend1.Layers.MoveLayerWithinGroup(imgTag, 0)
                    Legend1.Layers.MoveLayer(imgTag, 0, 0)
                    Legend1.Map.LayerName(imgTag) = System.IO.Path.GetFileNameWithoutExtension(camp.Filename)
                    mapMain.ZoomToMaxExtents()
                    If visible = 1 Then
                        Legend1.Map.LayerVisible(imgTag) = True
                    Else
                        If visible = 0 Then
                            Legend1.Map.LayerVisible(imgTag) = False
                        End If
                    End If
                End If
            End If

            ' The image is loaded only if that suffix appears in the image object's common-dialog
            ' filter string; otherwise the call does nothing and shows no message.
            If camp.CdlgFilter.ToLower.Contains(tmpName) Then
                camp.Open(filename)
                imgTag = Legend1.Layers.Add(camp, True)
                ' The layer is moved within its group and then into group 0 at position 0, which
                ' keeps rasters together in the first group.
                Legend1.Layers.MoveLayerWithinGroup(imgTag, 0)
                Legend1.Layers.MoveLayer(imgTag, 0, 0)
                Legend1.Map.LayerName(imgTag) = System.IO.Path.GetFileNameWithoutExtension(camp.Filename)
                mapMain.ZoomToMaxExtents()
                If visible = 1 Then
                    Legend1.Map.LayerVisible(imgTag) = True
                Else
                    If visible = 0 Then
                        Legend1.Map.LayerVisible(imgTag) = False
                    End If
                End If
            End If
        Else
            MsgBox(filename & "  檔案不存在!", , "檔案匯入失敗!")
        End If

    End Sub
    Private Sub MenuSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSaveAs.Click
        SaveAsProj()

    End Sub
    ''' <summary>
    ''' Asks for a new .prj name, writes the current legend as text through getLegendListToString,
    ''' and remembers the path in fullName so later saves reuse it.
    ''' </summary>
    Private Sub SaveAsProj()
        Dim str As String
        str = getLegendListToString(Me.Text)
        Dim SaveFD As New SaveFileDialog
        SaveFD.Filter = "專案檔 (*.prj)|*.prj"

        If SaveFD.ShowDialog() = DialogResult.OK Then
            fullName = SaveFD.FileName
            ' OpenMode.Output replaces an existing file's contents; file number 1 is the handle
            ' that PrintLine and FileClose refer to.
            FileOpen(1, SaveFD.FileName, OpenMode.Output)
            PrintLine(1, str)
        End If
        FileClose(1)
    End Sub
    Private Sub MenuSaveProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSaveProject.Click
        SaveProj()

    End Sub
    ''' <summary>
    ''' Overwrites the project at fullName with the current legend text; without a stored path it
    ''' warns, then behaves like SaveAsProj.
    ''' </summary>
    Private Sub SaveProj()
        Dim str As String
        If fullName <> "" Then
            str = getLegendListToString(Me.Text)
            FileOpen(1, fullName, OpenMode.Output)
            PrintLine(1, str)
            FileClose(1)

        Else
            MsgBox("專案不存在,請重新命名專案!", , "注意")

            Dim SaveFD As New SaveFileDialog
            str = getLegendListToString(Me.Text)
            SaveFD.Filter = "專案檔 (*.prj)|*.prj"

            If SaveFD.ShowDialog() = DialogResult.OK Then
                FileOpen(1, SaveFD.FileName, OpenMode.Output)
                PrintLine(1, str)
                fullName = SaveFD.FileName
                FileClose(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Serializes the legend: a first line with the total layer count, then, for each group in
    ''' order, a header line followed by one line per layer in that group. With one visible group
    ''' "A" holding a visible image and a hidden shapefile, the lines are "2", "&lt;Group Name 0
    ''' 1&gt;A", "1  0,C:\x.tif", "0  1,C:\y.shp". OpenOldProj reads this layout by fixed character
    ''' positions.
    ''' </summary>
    Public Function getLegendListToString(ByVal text As String) As String
        Dim groupHandle As String
        Dim indexOfTotalLayers As Integer
        Dim descriptions As String
        Dim Layers1 As Integer
        Dim LayerVisible As Integer = 0
        getLegendListToString = ""
        Dim myShapefile As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
        Dim tmpImage As MapWinGIS.Image = New MapWinGIS.Image
        Dim grH As Integer
        grH = Legend1.Groups.Count
        Dim lH As Integer

        lH = Legend1.Layers.Count


        Dim iindex, j As Integer
        Dim description As String
        Dim total2 As Integer = 0
        Dim visible As Boolean
        iindex = 0
        getLegendListToString = lH & vbNewLine
        For Groups1 As Integer = 0 To grH - 1
            LayerVisible = 0
            visible = False
            groupHandle = Legend1.Groups(Groups1).Text
            visible = Legend1.Groups(Groups1).LayersVisible

            If visible = True Then LayerVisible = 1 Else LayerVisible = 0
            ' Header layout is "<Group Name ", the group index, a space, the visibility flag 1 or
            ' 0, ">" and the group text.
            getLegendListToString = getLegendListToString & "<Group Name " & Groups1 & " " & LayerVisible & ">" & groupHandle & vbNewLine
            indexOfTotalLayers = Legend1.Groups(Groups1).LayerCount
            total2 = 0

            For j = 0 To indexOfTotalLayers - 1
                total2 = 0
                ' LayerHandle maps the position within the group to the map's layer handle, which
                ' GetObject and LayerName need.
                Layers1 = Legend1.Groups(Groups1).LayerHandle(j)
                descriptions = Legend1.Map.LayerName(Layers1)
                Dim Visbility As Boolean = Legend1.Map.LayerVisible(Layers1)
                If Visbility = True Then
                    total2 = 1
                Else
                    total2 = 0
                End If
                ' Any layer that is not a shapefile is treated as an image; both kinds write the
                ' full path of their source file.
                If TypeOf mapMain.GetObject(Layers1) Is MapWinGIS.Shapefile Then
                    myShapefile = mapMain.GetObject(Layers1)
                    description = System.IO.Path.GetFullPath(myShapefile.Filename)
                    ' Layer lines are the visibility flag, two spaces, a running index counted
                    ' across all groups, a comma and the path; the index is not reset per group.
                    getLegendListToString = getLegendListToString & total2 & "  " & iindex & "," & description & vbNewLine
                    iindex = iindex + 1
                Else

                    tmpImage = mapMain.GetObject(Layers1)

                    description = System.IO.Path.GetFullPath(tmpImage.Filename)
                    getLegendListToString = getLegendListToString & total2 & "  " & iindex & "," & description & vbNewLine
                    iindex = iindex + 1
                End If
            Next j
        Next Groups1

    End Function


    Private Sub MenuOpenOld_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuOpenOld.Click
        OpenOldProj()

    End Sub
    ''' <summary>
    ''' Lets the user pick a .prj file, clears the legend and rebuilds it line by line: header lines
    ''' recreate groups, and layer lines ending in shp, ecw, sid, jp2 or tif are loaded through
    ''' AddShapeFile or AddAirPhoto. Lines with other endings are skipped, and the first empty line
    ''' ends the read.
    ''' </summary>
    Private Sub OpenOldProj()
        Dim cmdMsg As String = ""
        Dim Data As String = ""
        Dim dataLength, GroupNumber, LayerGroup, ByteID, LayerV As Integer
        Dim LayerName As String

        ' The legend is cleared once a project is chosen, so cancelling leaves the map as it is.
        dlgOpenProject.Filter = "專案檔(*.prj)|*.prj"
        If dlgOpenProject.ShowDialog = Windows.Forms.DialogResult.OK Then
            Legend1.Groups.Clear()
            Legend1.Layers.Clear()
            ' fullName is set before loading so a later SaveProj writes back to this file.
            fullName = dlgOpenProject.FileName
            Dim shortPrjName = IO.Path.GetFileNameWithoutExtension(fullName)

            FileOpen(2, fullName, OpenMode.Input)
            dataLength = 0
            GroupNumber = 0
            LayerV = 0
            Dim Total As Integer = 0
            Dim combind As Integer = 0
            ' The first line is the layer count written by getLegendListToString and becomes the
            ' progress bar's maximum; the bar advances by one for each loaded layer line.
            Total = LineInput(2)
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Minimum = 0
            ToolStripProgressBar1.Maximum = Total
            Do While Not EOF(2)
                cmdMsg = LineInput(2)

                dataLength = cmdMsg.Length
                ByteID = 0
                LayerGroup = 0
                If cmdMsg = "" Then
                    Exit Do
                End If
                ' For "<Group Name 0 1>Roads" the ">" is at index 15, so the name is "Roads" from
                ' index 16, the flag two characters back at index 14 is "1", and the group index
                ' is read from the two characters starting at index 12, right after the fixed
                ' prefix.
                If cmdMsg.Substring(0, 1) = "<" Then
                    For i As Integer = 1 To dataLength

                        If cmdMsg.Substring(i, 1) = ">" Then
                            i = i + 1
                            LayerName = cmdMsg.Substring(i, dataLength - i)

                            Legend1.Groups.Add(LayerName)

                            i = i - 2
                            LayerV = cmdMsg.Substring(i, 1)

                            ByteID = cmdMsg.Substring(12, 2)

                            If LayerV = 1 Then

                                Legend1.Groups(ByteID).LayersVisible = True

                            Else

                                If LayerV = 0 Then
                                    Legend1.Groups(ByteID).LayersVisible = False
                                End If
                            End If

                            Exit For
                        End If
                    Next
                ElseIf cmdMsg.Substring(dataLength - 3, 3).ToLower = "shp" Then
                    ' The first character is the layer's visibility flag and is passed on as LV.
                    GroupNumber = cmdMsg.Substring(0, 1)
                    For i As Integer = 1 To dataLength
                        ' For "1  0,C:\r.shp" the comma is at index 4; the three characters before
                        ' it, "  0", give the running layer index, and the path starts one past
                        ' the comma.
                        If cmdMsg.Substring(i, 1) = "," Then
                            i = i - 3
                            LayerGroup = cmdMsg.Substring(i, 3)
                            i = i + 4
                            Data = cmdMsg.Substring(i, dataLength - i)
                            Exit For
                        End If
                    Next
                    AddShapeFile(Data, GroupNumber)
                    ' After AddShapeFile, showLabel is also called with the running index read
                    ' from the line and the shapefile path.
                    showLabel(LayerGroup, Data)
                    combind = combind + 1
                    ToolStripProgressBar1.Value = combind

                ElseIf cmdMsg.Substring(dataLength - 3, 3).ToLower = "ecw" Or cmdMsg.Substring(dataLength - 3, 3).ToLower = "sid" Or cmdMsg.Substring(dataLength - 3, 3).ToLower = "jp2" Or cmdMsg.Substring(dataLength - 3, 3).ToLower = "tif" Then
                    ' Raster lines use the same layout as shapefile lines; only the visibility
                    ' flag and path are used here.
                    GroupNumber = cmdMsg.Substring(0, 1)
                    For i As Integer = 1 To dataLength
                        If cmdMsg.Substring(i, 1) = "," Then
                            i = i - 3
                            LayerGroup = cmdMsg.Substring(i, 3)
                            i = i + 4
                            Data = cmdMsg.Substring(i, dataLength - i)
                            Exit For
                        End If
                    Next
                    AddAirPhoto(Data, GroupNumber)
                    combind = combind + 1
                    ToolStripProgressBar1.Value = combind
                End If
            Loop
        End If
        ' The progress bar is hidden and file number 2 closed on both the OK and cancel paths.
        ToolStripProgressBar1.Visible = False
        FileClose(2)
    End Sub

    ''' <summary>
    ''' Starts a new project through CrateNewProj.
    ''' </summary>
    Private Sub MenuCreateNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCreateNew.Click
        CrateNewProj()
    End Sub
End Class
