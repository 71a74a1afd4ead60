' Loads the land-parcel map for the chosen city, country and section, and fills the parcel-number
' list. It also zooms to a chosen parcel, builds navigation text and adds matching air photos.
' cbSectionName_SelectedIndexChanged adds the section shapefile through AddShapeFile, which can
' call AddAirPhoto for each indexed image whose extent overlaps it. It then reads parcel numbers
' from a ".lbt" cache beside the shapefile, rebuilding that cache from the shapefile if reading
' fails. cbLandID_SelectedIndexChanged must run after a section layer exists in legend group 2,
' because it looks that layer up by name and reads its attribute columns.
Imports System.IO
Imports System.Math
Imports MapWinGIS
Imports YSTCTools.YSTCTools
Imports netDxf
Imports netDxf.Tables
Imports netDxf.Blocks
Imports netDxf.Entities
Imports netDxf.Objects

Partial Public Class frmGPS
    Inherits System.Windows.Forms.Form

    Friend WithEvents cbLandID As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Builds the shapefile path from the city, country and section combo boxes, so all three must
    ''' have a selection or the outer Catch shows the error. Group 2 holds the section layers, and a
    ''' section is added only when no layer in that group already has the file's base name.
    ''' </summary>
    Private Sub cbSectionName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSectionName.SelectedIndexChanged
        Try
            cbLandID.Items.Clear()
            Dim FileName As String = frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString _
                                  & "\" & cbCountry.SelectedItem.ToString & "\" & cbSectionName.SelectedItem.ToString & ".shp"
            Dim Layer As Integer = 1
            Dim LayerNum As Integer = frmMain.Legend1.Layers.Count
            Dim LayerNumByGroup As Integer = frmMain.Legend1.Groups(2).LayerCount

            If LayerNumByGroup = 0 Then
                AddShapeFile(FileName, Layer)
                ' LayerNum was read before the add, so the label call gets the layer count as it
                ' stood before this layer was added.
                frmMain.showLabel(LayerNum, FileName)

            Else
                Dim IsExist As Boolean = False
                For i As Short = 0 To LayerNumByGroup - 1
                    Dim LayerName As String = frmMain.Legend1.Map.LayerName(frmMain.Legend1.Groups(2).LayerHandle(i))
                    If LayerName = IO.Path.GetFileNameWithoutExtension(FileName) Then
                        IsExist = True
                        Exit For
                    End If
                Next
                If IsExist = False Then
                    AddShapeFile(FileName, Layer)
                    frmMain.showLabel(LayerNum, FileName)
                End If
            End If

            ' Scans every layer and keeps the last one whose name equals the selected section. If
            ' none matches, LayerHandle stays 0 and layer 0's object is used.
            Dim LayerHandle As Integer = 0
            For i As Integer = 0 To frmMain.Legend1.Layers.Count - 1
                If cbSectionName.SelectedItem.ToString = frmMain.Legend1.Map.LayerName(i) Then
                    LayerHandle = i
                End If
            Next

            Dim shpfile As MapWinGIS.Shapefile = frmMain.mapMain.GetObject(LayerHandle)

            cbLandID.Items.Clear()

            Try
                frmMain.ToolStripProgressBar1.Visible = True
                frmMain.ToolStripProgressBar1.Minimum = 0
                frmMain.ToolStripProgressBar1.Maximum = shpfile.NumShapes + 1

                ' Each cache line has the form "x,y,k,landnumber", and only the fourth field is
                ' used here to build the list.
                Dim PL As String = Path.GetDirectoryName(shpfile.Filename) & "\" & Path.GetFileNameWithoutExtension(shpfile.Filename) & ".lbt"
                If IO.File.Exists(PL) = True Then
                    FileOpen(15, PL, OpenMode.Input)
                    Dim arr() As Integer = New Integer() {}

                    Dim t As Integer = 0
                    Dim tt As Integer
                    Dim str As String
                    cbLandID.BeginUpdate()
                    While Not EOF(15)
                        '''' 進度條
                        frmMain.ToolStripProgressBar1.Value = t
                        '''' 進度條


                        str = LineInput(15)
                        If str = "" Then Exit While
                        Dim arr1 As String() = Split(str, ",")

                        ' Packs the land number into a sortable integer: the main number is padded
                        ' to four digits and the sub-number to four more. For example "12-3"
                        ' becomes "00120003", which is 120003, and "5" becomes "00050000", which
                        ' is 50000.
                        Dim arr_Dot As String() = Split(arr1(3), "-")
                        If arr_Dot.Length = 1 Then tt = Val(arr_Dot(0).ToString.PadLeft(4, "0") & "0000")
                        If arr_Dot.Length = 2 Then tt = Val(arr_Dot(0).ToString.PadLeft(4, "0") & arr_Dot(1).ToString.PadLeft(4, "0"))
                        t += 1
                        ' ReDim Preserve arr(t) leaves the array one slot longer than the number
                        ' of lines read, and that slot stays 0. After sorting it comes first and
                        ' is skipped by the "0" test below.
                        ReDim Preserve arr(t)
                        arr(t - 1) = tt
                    End While
                    FileClose(15)

                    Array.Sort(arr)
                    Dim t2 As Integer = UBound(arr)

                    For i As Integer = 0 To t2
                        Dim s As String = arr(i).ToString
                        If s <> "0" Then
                            Dim l As Integer = s.Length
                            ' Unpacks the number by taking the last four digits as the sub-number.
                            ' 120003 gives left "12" and right "0003", shown as "12-3". 50000
                            ' gives right "0000", shown as plain "5". Val removes the padding
                            ' zeros.
                            Dim s_left As String = s.Substring(0, l - 4)
                            Dim s_right As String = s.Substring(l - 4, 4)

                            Dim f_section As String
                            If s_right = "0000" Then
                                f_section = Val(s_left)
                            Else
                                f_section = Val(s_left) & "-" & Val(s_right)
                            End If
                            cbLandID.Items.Add(f_section)
                        End If
                    Next
                    cbLandID.EndUpdate()
                    frmMain.ToolStripProgressBar1.Visible = False
                End If

            Catch ex As Exception
                FileClose(15)
                cbLandID.EndUpdate()
                frmMain.ToolStripProgressBar1.Visible = False

                cbLandID.Items.Clear()
                MsgBox("資料擷取失敗,系統將進行資料修復作業!!", , "地號載入錯誤")
                Dim k As Integer = 0
                Dim p As String = ""
                Dim ID As String
                For i As Integer = 0 To shpfile.NumShapes - 1
                    ' Column 6 holds the encrypted land number, which is decrypted with the same
                    ' key that cbLandID_SelectedIndexChanged uses to encrypt the user's choice.
                    ID = shpfile.CellValue(6, i)
                    Dim ss As String = Decrypt(ID, "<ENCRYPTION_KEY>")
                    'Shp地號加密處理
                    Dim x, y As Double
                    ' A "None" coordinate in column 10 or 11 falls back to the shape's centroid, so
                    ' every cache line still gets an x and y.
                    If shpfile.CellValue(10, i) = "None" Or shpfile.CellValue(11, i) = "None" Then
                        x = shpfile.Shape(i).Centroid.x
                        y = shpfile.Shape(i).Centroid.y
                    Else
                        x = shpfile.CellValue(10, i)
                        y = shpfile.CellValue(11, i)
                    End If

                    p = p & x & "," & y & "," & k & "," & ss & vbCrLf
                Next

                ' Overwrites the ".lbt" cache with the rebuilt lines, which the code below reads
                ' straight back.
                FileOpen(16, Path.GetDirectoryName(shpfile.Filename) & "\" & Path.GetFileNameWithoutExtension(shpfile.Filename) & ".lbt", OpenMode.Output)
                PrintLine(16, p)
                FileClose(16)

                frmMain.ToolStripProgressBar1.Visible = True
                frmMain.ToolStripProgressBar1.Minimum = 0
                frmMain.ToolStripProgressBar1.Maximum = shpfile.NumShapes + 1

                Dim PL As String = Path.GetDirectoryName(shpfile.Filename) & "\" & Path.GetFileNameWithoutExtension(shpfile.Filename) & ".lbt"
                If IO.File.Exists(PL) = True Then
                    FileOpen(15, PL, OpenMode.Input)
                    Dim arr() As Integer = New Integer() {}

                    Dim t As Integer = 0
                    Dim tt As Integer
                    Dim str As String
                    cbLandID.BeginUpdate()
                    While Not EOF(15)
                        '''' 進度條
                        frmMain.ToolStripProgressBar1.Value = t
                        '''' 進度條


                        str = LineInput(15)
                        If str = "" Then Exit While
                        Dim arr1 As String() = Split(str, ",")

                        Dim arr_Dot As String() = Split(arr1(3), "-")
                        If arr_Dot.Length = 1 Then tt = Val(arr_Dot(0).ToString.PadLeft(4, "0") & "0000")
                        If arr_Dot.Length = 2 Then tt = Val(arr_Dot(0).ToString.PadLeft(4, "0") & arr_Dot(1).ToString.PadLeft(4, "0"))
                        t += 1
                        ReDim Preserve arr(t)
                        arr(t - 1) = tt
                    End While
                    FileClose(15)

                    Array.Sort(arr)
                    Dim t2 As Integer = UBound(arr)

                    For i As Integer = 0 To t2
                        Dim s As String = arr(i).ToString
                        If s <> "0" Then
                            Dim l As Integer = s.Length
                            Dim s_left As String = s.Substring(0, l - 4)
                            Dim s_right As String = s.Substring(l - 4, 4)

                            Dim f_section As String
                            If s_right = "0000" Then
                                f_section = Val(s_left)
                            Else
                                f_section = Val(s_left) & "-" & Val(s_right)
                            End If
                            cbLandID.Items.Add(f_section)
                        End If
                    Next
                    cbLandID.EndUpdate()
                    frmMain.ToolStripProgressBar1.Visible = False
                End If
            End Try
            ' Caps the drop-down list's height at 300 pixels so a long parcel list scrolls.
            cbLandID.DropDownHeight = 300
        Catch ex As Exception
            MsgBox(ex.Message, , "地號載入錯誤")
        End Try

    End Sub

    Private Sub cbLandID_MouseClick(sender As Object, e As MouseEventArgs) Handles cbLandID.MouseClick
        ' On "pad" systems a numeric keypad dialog replaces typing. Its result is put into the
        ' combo box only when the user confirms with OK.
        If frmMain.sysType = "pad" Then
            Dim nk As New tsNumericKeypad.tsNumericKeypad
            Dim DR As DialogResult = nk.ShowDialog
            If DR = System.Windows.Forms.DialogResult.OK Then
                cbLandID.Text = nk.Data
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the position within group 2 of the layer named after the current section text.
    ''' Positions are 0-based, and the index stays 0 when no name matches.
    ''' </summary>
    Private Sub cbLandID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbLandID.SelectedIndexChanged
        Dim LayerNumByGroup As Integer = frmMain.Legend1.Groups(2).LayerCount
        Dim LayerHandle As Integer
        For i As Integer = 0 To LayerNumByGroup - 1
            If cbSectionName.Text = frmMain.Legend1.Map.LayerName(frmMain.Legend1.Groups(2).LayerHandle(i)) Then
                LayerHandle = i
                Exit For
            End If
        Next
        Dim shpfile As MapWinGIS.Shapefile = frmMain.mapMain.GetObject(frmMain.Legend1.Groups(2).LayerHandle(LayerHandle))

        Dim ID As String
        Dim a As Integer
        ' The attribute table stores land numbers encrypted, so the typed or chosen number is
        ' encrypted and compared with column 6, not decrypted row by row. ZoomOut(0.6) widens the
        ' view around the matched parcel.
        ID = Encrypt(cbLandID.Text, "<ENCRYPTION_KEY>")
        For i As Integer = 0 To shpfile.NumShapes - 1
            If ID = shpfile.CellValue(6, i) Then
                a = i
                frmMain.mapMain.ZoomToShape(frmMain.Legend1.Groups(2).LayerHandle(LayerHandle), i)
                frmMain.mapMain.ZoomOut(0.6)
                Exit For
            End If
        Next


        ' If no shape matched, a is still 0, so the coordinates and names below come from the
        ' first shape. Columns 10 and 11 are the target point, columns 0, 1, 4 and 5 the city,
        ' town, section and sub-section.
        LandPointX = shpfile.CellValue(10, a)
        LandPointY = shpfile.CellValue(11, a)

        Dim City As String = shpfile.CellValue(0, a)
        Dim Town As String = shpfile.CellValue(1, a)
        Dim Section As String = shpfile.CellValue(4, a)
        Dim SectionName As String = shpfile.CellValue(5, a)
        Dim LandName As String = Decrypt(shpfile.CellValue(6, a), "<ENCRYPTION_KEY>")

        ' The sub-section part of the text is left out when column 5 is empty. Both forms end with
        ' the label for the distance to the target, with no value after it.
        If SectionName = "" Then
            NavInfo = "    設定導航至   " & City & Town & Section & "段" & "  地號 : " & LandName & " , 距離目標點 : "
        Else
            NavInfo = "    設定導航至   " & City & Town & Section & "段" & SectionName & "小段  地號 : " & LandName & "    , " & "距離目標點 : "
        End If
    End Sub


    ''' <summary>
    ''' LV sets visibility: 1 shows the new layer, 0 hides it, and any other value leaves the
    ''' default. A missing file only shows a message.
    ''' </summary>
    Public Sub AddShapeFile(ByVal filename As String, ByVal LV As Integer)
        Dim AirphotoPath As String = frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString _
                                    & "\" & cbCountry.SelectedItem.ToString & "\AirPhoto\"

        If File.Exists(filename) = True Then
            If frmMain.chkOnLineMap = True Then
                ' When the online map option is on, the online tiles are removed before the local
                ' shapefile is added.
                frmMain.reMoveTiles()
            End If

            Dim ashpfile As MapWinGIS.Shapefile
            Dim ShpLayerHandle As Integer
            Dim LayerVisible As Integer = LV
            Dim s As String = ""
            ashpfile = New MapWinGIS.Shapefile
            ashpfile.Open(filename)
            ShpLayerHandle = frmMain.Legend1.Layers.Add(ashpfile, True)

            ' Draws the parcels as outlines only, places the layer at position 2 and names it
            ' after the file. The duplicate check in cbSectionName_SelectedIndexChanged relies on
            ' that name.
            frmMain.mapMain.ShapeLayerDrawFill(ShpLayerHandle) = False
            frmMain.Legend1.Layers.MoveLayer(ShpLayerHandle, 2)
            frmMain.Legend1.Map.LayerName(ShpLayerHandle) = IO.Path.GetFileNameWithoutExtension(ashpfile.Filename)

            If chkAutoPlugInAirPhoto.CheckState = CheckState.Checked Then
                If File.Exists(AirphotoPath & "EcwIndex.idx") = True Then
                    Dim ExtendXmin As Double = ashpfile.Extents.xMin
                    Dim ExtendYmin As Double = ashpfile.Extents.yMin
                    Dim ExtendXmax As Double = ashpfile.Extents.xMax
                    Dim ExtendYmax As Double = ashpfile.Extents.yMax
                    ' Each index line is "relative path,xmin,ymin,xmax,ymax", with the path
                    ' appended to DataDir.
                    FileOpen(2, AirphotoPath & "EcwIndex.idx", OpenMode.Input)
                    While Not EOF(2)
                        s = LineInput(2)
                        If s = "" Then Exit While
                        Dim IndexStr As Array = Split(s, ",")

                        Dim file_path As String = frmMain.DataDir & IndexStr(0)
                        Dim fileXmin As Double = IndexStr(1)
                        Dim fileYmin As Double = IndexStr(2)
                        Dim fileXmax As Double = IndexStr(3)
                        Dim fileYmax As Double = IndexStr(4)
                        Dim IsNotEquation As Boolean = False

                        ' An image is skipped when its box is disjoint from the shapefile's extent
                        ' in x or y. For example, parcels spanning x 100–200 and an image spanning
                        ' x 250–300 fail because 200 < 250. Any image that touches or overlaps the
                        ' extent is added to group 0 unless a layer there already has its base
                        ' name.
                        If ExtendXmin > fileXmax Or ExtendXmax < fileXmin Then
                            IsNotEquation = True
                        ElseIf ExtendYmin > fileYmax Or ExtendYmax < fileYmin Then
                            IsNotEquation = True
                        ElseIf IsNotEquation = False Then
                            Dim LayerNumByGroup_A As Integer = frmMain.Legend1.Groups(0).LayerCount
                            If LayerNumByGroup_A = 0 Then
                                AddAirPhoto(file_path, 1) '圖層等級
                            Else
                                Dim LayerIsExist As Boolean = False
                                For ii As Int16 = 0 To LayerNumByGroup_A - 1
                                    Dim LayerName As String = frmMain.Legend1.Map.LayerName(frmMain.Legend1.Groups(0).LayerHandle(ii))
                                    If LayerName = IO.Path.GetFileNameWithoutExtension(file_path) Then
                                        LayerIsExist = True
                                        Exit For
                                    End If
                                Next
                                If LayerIsExist = False Then
                                    AddAirPhoto(file_path, 1)
                                End If
                            End If
                        End If

                    End While
                    FileClose(2)
                End If
            End If

            ' The view is zoomed to full extents only when automatic land-map insertion is off.
            If AutoInsterLandMap = False Then frmMain.mapMain.ZoomToMaxExtents()


            If LayerVisible = 1 Then
                frmMain.Legend1.Map.LayerVisible(ShpLayerHandle) = True
            ElseIf LayerVisible = 0 Then
                frmMain.Legend1.Map.LayerVisible(ShpLayerHandle) = False
            End If
        Else
            MsgBox(filename & " 檔案不存在!", MsgBoxStyle.OkOnly, "檔案匯入失敗!")
            Exit Sub
        End If

    End Sub
    Private Sub NavigationLine(ByVal GPSPointX As Double, ByVal GPSPointY As Double, ByVal LandPointX As Double, _
                               ByVal LandPointY As Double, ByVal draw_hndl As Integer)
    End Sub

    Private Sub btMinWindow_Click(sender As Object, e As EventArgs) Handles btMinWindow.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' The last four characters of the path, such as ".ecw", must appear in the image control's
    ''' file-dialog filter. Otherwise the file is silently ignored. LV works the same way as in
    ''' AddShapeFile.
    ''' </summary>
    Private Sub AddAirPhoto(ByVal filename As String, ByVal LV As Integer)
        If File.Exists(filename) = True Then
            Dim Layer As Integer = LV
            Dim img As New MapWinGIS.Image
            Dim ImageLayerHandle As Integer

            Dim FileEnd_length As Integer = filename.Length - 4
            Dim sSub As String = filename.Substring(FileEnd_length, 4).ToLower
            If img.CdlgFilter.ToLower.Contains(sSub) Then
                img.Open(filename, MapWinGIS.ImageType.USE_FILE_EXTENSION, False)
                ImageLayerHandle = frmMain.Legend1.Layers.Add(img, True)

                ' Moves the image to position 0 within its group and then to layer position 0.
                frmMain.Legend1.Layers.MoveLayerWithinGroup(ImageLayerHandle, 0)
                frmMain.Legend1.Layers.MoveLayer(ImageLayerHandle, 0)
                frmMain.Legend1.Map.LayerName(ImageLayerHandle) = IO.Path.GetFileNameWithoutExtension(img.Filename)

                If Layer = 1 Then
                    frmMain.Legend1.Map.LayerVisible(ImageLayerHandle) = True
                ElseIf Layer = 0 Then
                    frmMain.Legend1.Map.LayerVisible(ImageLayerHandle) = False
                End If
            End If

        Else
            MsgBox(filename & "  檔案不存在!", MsgBoxStyle.OkOnly, "檔案匯入失敗!")
            Exit Sub
        End If
    End Sub

    Private Sub chkAutoInsertMaps_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoInsertMaps.CheckedChanged
        ' The city and country pickers stay enabled when automatic land-map insertion is on or
        ' when search-by-land-number is selected. Otherwise they are disabled.
        If chkAutoInsertMaps.CheckState = CheckState.Checked Then
            AutoInsterLandMap = True
            Label5.Enabled = True
            cbCity.Enabled = True
            Label11.Enabled = True
            cbCountry.Enabled = True
        Else
            AutoInsterLandMap = False
            If RBbyLandID.Checked = True Then
                Label5.Enabled = True
                cbCity.Enabled = True
                Label11.Enabled = True
                cbCountry.Enabled = True
            Else
                Label5.Enabled = False
                cbCity.Enabled = False
                Label11.Enabled = False
                cbCountry.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes one line per top-level ".shp" in the selected city/country folder to
    ''' LandMapIndex.lmi. Each line holds the path relative to DataDir and the file's extent, in the
    ''' same layout as the air-photo index.
    ''' </summary>
    Private Sub CreateShpExtent()
        Dim LandMap As String = "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\"
        Dim File_Xmin As Double = 0
        Dim File_Ymin As Double = 0
        Dim File_Xmax As Double = 0
        Dim File_Ymax As Double = 0
        Dim BufferStr As String = ""
        Dim shpfile As New MapWinGIS.Shapefile
        For Each foundFile As String In My.Computer.FileSystem.GetFiles _
     (frmMain.DataDir & LandMap, FileIO.SearchOption.SearchTopLevelOnly, "*.shp")
            shpfile.Open(foundFile)
            File_Xmin = shpfile.Extents.xMin
            File_Ymin = shpfile.Extents.yMin
            File_Xmax = shpfile.Extents.xMax
            File_Ymax = shpfile.Extents.yMax
            ' Removing the DataDir prefix keeps the path relative. For example,
            ' "<DataDir>\LandMap\A\B\x.shp" is stored as "\LandMap\A\B\x.shp". This only works
            ' because every found file sits under DataDir.
            BufferStr &= foundFile.Substring(frmMain.DataDir.Length, foundFile.Length - frmMain.DataDir.Length) _
                          & "," & File_Xmin & "," & File_Ymin & "," & File_Xmax & "," & File_Ymax & vbCrLf
            ' The same Shapefile object is reused for each file, so it is closed before the next
            ' Open.
            shpfile.Close()
        Next foundFile

        FileOpen(9, frmMain.DataDir & LandMap & "LandMapIndex.lmi", OpenMode.Output, OpenAccess.Write)
        PrintLine(9, BufferStr)
        FileClose(9)
        MsgBox("地段範圍索引檔建立完成!", , "地段索引建立完成")

    End Sub

    ''' <summary>
    ''' Sorts OtherShp into "Point", "Line" or "Polygon". Point, multipoint and their M and Z
    ''' variants count as Point, and polyline and its M and Z variants as Line. Every other type,
    ''' including null or unknown ones, falls through to "Polygon".
    ''' </summary>
    Private Function get_myClass() As String
        With OtherShp
            If .ShapefileType = ShpfileType.SHP_MULTIPOINT _
            Or .ShapefileType = ShpfileType.SHP_MULTIPOINTM _
            Or .ShapefileType = ShpfileType.SHP_MULTIPOINTZ _
            Or .ShapefileType = ShpfileType.SHP_POINT _
            Or .ShapefileType = ShpfileType.SHP_POINTM _
            Or .ShapefileType = ShpfileType.SHP_POINTZ Then
                Return "Point"

            ElseIf .ShapefileType = ShpfileType.SHP_POLYLINE _
            Or .ShapefileType = ShpfileType.SHP_POLYLINEM _
            Or .ShapefileType = ShpfileType.SHP_POLYLINEZ Then
                Return "Line"
            Else
                'Polygon in default
                Return "Polygon"
            End If
        End With
    End Function
End Class
