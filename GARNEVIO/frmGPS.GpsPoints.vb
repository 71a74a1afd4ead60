Partial Public Class frmGPS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the layer scan in btnGpsPointSave_Click: True when a legend layer is named GPSPoints,
    ''' which decides whether the point is appended to that layer or the shapefile is loaded first.
    ''' </summary>
    Dim chkGPSPointIn As Boolean

    ''' <summary>
    ''' Label1 goes with the COM port list and Label2 with the GNSS mode list; the two radio-button
    ''' handlers below show one pair and hide the other.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkShowTrack As System.Windows.Forms.CheckBox

#Region "SaveGPSPoint"
    ''' <summary>
    ''' Saves the current GPSx, GPSy as a point in DataDir\GPSTrack\GPSPoints.shp by one of three
    ''' paths: a missing folder or shapefile creates a new file holding this point as GPS0, a file
    ''' not yet in the legend is loaded and then appended to, and a loaded layer is appended to
    ''' directly.
    ''' </summary>
    Private Sub btnGpsPointSave_Click(sender As Object, e As EventArgs) Handles btnGpsPointSave.Click '儲存至GPS資料夾
        Dim flPath As String = ""
        Dim s As Integer
        If Dir(frmMain.DataDir + "\GPSTrack\", FileAttribute.Directory) = "" Then
            System.IO.Directory.CreateDirectory(frmMain.DataDir + "\GPSTrack\")
            flPath = frmMain.DataDir + "\GPSTrack\" + "GPSPoints"
            ' CreateGPSPoint already loads the new layer through AddShapeFileMap, which leaves it
            ' selected, so SelectedLayer here is that layer.
            CreateGPSPoint(flPath, GPSx, GPSy)
            frmMain.showLabel(frmMain.Legend1.SelectedLayer, flPath + ".shp") 'DrawingLabels
        Else
            flPath = frmMain.DataDir + "\GPSTrack\" + "GPSPoints"
            If System.IO.File.Exists(flPath + ".shp") = True Then

                ' A failure partway through the scan leaves chkGPSPointIn as set so far, so an
                ' unreadable legend counts as having no GPSPoints layer.
                Try
                    chkGPSPointIn = False
                    For k As Integer = 0 To frmMain.Legend1.Layers.Count - 1
                        ' Layer names come from AddShapeFileMap, which uses the file name without
                        ' extension, so the shapefile loads under the name GPSPoints.
                        If frmMain.Legend1.Map.LayerName(k) = "GPSPoints" Then
                            chkGPSPointIn = True
                        End If
                    Next
                Catch ex As Exception

                End Try
                If chkGPSPointIn = False Then
                    AddShapeFileMap(flPath + ".shp", 1)
                    ' AddShapeFileMap selects the layer it adds, so SelectedLayer is the new
                    ' handle read here.
                    Dim indexMap As Integer = frmMain.Legend1.SelectedLayer
                    Dim shapefile1 As MapWinGIS.Shapefile = frmMain.mapMain.get_GetObject(indexMap)
                    ' The new point goes after the last shape: with 3 shapes it takes index 3 and
                    ' is named GPS3.
                    Dim shapeindex As Integer = shapefile1.NumShapes
                    AddGPSPoint(flPath, "GPSPoints", shapeindex, GPSx, GPSy)

                    frmMain.showLabel(indexMap, flPath + ".shp")
                Else
                    ' If several layers share the name, s ends on the last match.
                    For k As Integer = 0 To frmMain.Legend1.Layers.Count - 1
                        If frmMain.Legend1.Map.LayerName(k) = "GPSPoints" Then
                            s = k

                        End If
                    Next
                    frmMain.Legend1.SelectedLayer = s
                    Dim shapefile2 As MapWinGIS.Shapefile = frmMain.mapMain.get_GetObject(s)
                    Dim shapeindex As Integer = shapefile2.NumShapes
                    AddGPSPoint(flPath, "GPSPoints", shapeindex, GPSx, GPSy)
                    frmMain.showLabel(s, flPath + ".shp")
                End If
            Else
                CreateGPSPoint(flPath, GPSx, GPSy)
                frmMain.showLabel(frmMain.Legend1.SelectedLayer, flPath + ".shp") 'DrawingLabels

            End If
        End If
    End Sub


    ''' <summary>
    ''' Builds a point shapefile with seven text fields, stores the first point at index 0 as GPS0,
    ''' writes the .lbt label list and .lbs style file beside it, saves, and loads the layer onto
    ''' the map.
    ''' </summary>
    Private Sub CreateGPSPoint(GPSfile As String, Ptx As Double, Pty As Double)
        Dim shapefile As New MapWinGIS.Shapefile
        Dim chkedit As Boolean
        Dim shapefilePath As String = GPSfile
        Try
            shapefile.CreateNew((shapefilePath & ".shp"), MapWinGIS.ShpfileType.SHP_POINT)

            'add fields 生成欄位
            Dim nField As New MapWinGIS.Field
            ' AddShapeFileMap styles point layers by the name of field 0, and this name gives the
            ' orange diamond style.
            nField.Name = "GPS點號"
            nField.Width = 20
            nField.Type = MapWinGIS.FieldType.STRING_FIELD
            shapefile.EditInsertField(nField, 0)

            nField = New MapWinGIS.Field
            nField.Name = "X坐標"
            nField.Width = 16
            nField.Type = MapWinGIS.FieldType.STRING_FIELD
            shapefile.EditInsertField(nField, 1)

            nField = New MapWinGIS.Field
            nField.Name = "Y坐標"
            nField.Width = 16
            nField.Type = MapWinGIS.FieldType.STRING_FIELD
            shapefile.EditInsertField(nField, 2)

            nField = New MapWinGIS.Field
            nField.Name = "建立日期"
            nField.Width = 30
            nField.Type = MapWinGIS.FieldType.STRING_FIELD
            shapefile.EditInsertField(nField, 3)

            nField = New MapWinGIS.Field
            nField.Name = "類別"
            nField.Width = 20
            nField.Type = MapWinGIS.FieldType.STRING_FIELD
            shapefile.EditInsertField(nField, 4)

            nField = New MapWinGIS.Field
            nField.Name = "照片連結"
            nField.Width = 30
            nField.Type = MapWinGIS.FieldType.STRING_FIELD
            ' Only fields 0 to 4 are filled here and in AddGPSPoint; fields 5 and 6 start empty.
            shapefile.EditInsertField(nField, 5)

            nField = New MapWinGIS.Field
            nField.Name = "備註"
            nField.Width = 200
            nField.Type = MapWinGIS.FieldType.STRING_FIELD
            shapefile.EditInsertField(nField, 6)

            FileOpen(11, (shapefilePath & ".lbt"), OpenMode.Output)

            Dim s As String = ""
            Dim cellval1 As String = "GPS0"
            ' The Double is turned into a string and read back with Val; the rounding below keeps
            ' three decimals, so 123.45678 is stored as "123.457".
            Dim cellval2 As String = Ptx
            Dim cellval3 As String = Pty

            Dim ptshape1 As New MapWinGIS.Shape
            chkedit = ptshape1.Create(MapWinGIS.ShpfileType.SHP_POINT)
            Dim ppt1 As New MapWinGIS.Point
            ppt1.x = Val(cellval2)
            ppt1.y = Val(cellval3)
            chkedit = ptshape1.InsertPoint(ppt1, ptshape1.numPoints)
            Dim ShapeIndex As Integer = 0
            ' Index 0 is the first shape of the empty file, matching the name GPS0.
            shapefile.EditInsertShape(ptshape1, ShapeIndex)

            shapefile.EditCellValue(0, ShapeIndex, cellval1)
            shapefile.EditCellValue(1, ShapeIndex, Math.Round(Val(cellval2), 3).ToString)
            shapefile.EditCellValue(2, ShapeIndex, Math.Round(Val(cellval3), 3).ToString)
            ' Month and day are not zero-padded, so a single-digit day stays one digit.
            shapefile.EditCellValue(3, ShapeIndex, "" & Now().Year & "-" & Now().Month & "-" & Now().Day)
            shapefile.EditCellValue(4, ShapeIndex, "GPSPoint")
            ' Each .lbt line is x, y, 0 and the point name, e.g. "123.457,456.789,0,GPS0".
            s = s & Math.Round(Val(cellval2), 3).ToString & "," & Math.Round(Val(cellval3), 3).ToString & ",0," & cellval1
            PrintLine(11, s)
            FileClose(11) 'save lbt file

            FileOpen(12, (shapefilePath & ".lbs"), OpenMode.Output)
            PrintLine(12, "2500,1")
            PrintLine(12, "1")
            ' AddGPSPoint reads this third line: with no comma it gives a style number of 0 and a
            ' label type of 0.
            PrintLine(12, "0")
            PrintLine(12, "2")
            PrintLine(12, "Arial")
            PrintLine(12, "9.75")
            PrintLine(12, "255")
            PrintLine(12, "0")
            PrintLine(12, "0")
            PrintLine(12, "1")
            PrintLine(12, "255")
            PrintLine(12, "255")
            PrintLine(12, "255")
            PrintLine(12, "0")
            PrintLine(12, "255")
            PrintLine(12, "255")
            PrintLine(12, "255")
            PrintLine(12, "71")
            PrintLine(12, "215")
            PrintLine(12, "246")
            PrintLine(12, "1")
            PrintLine(12, "0")
            FileClose(12) 'save lbs file

            ' The file is saved before AddShapeFileMap opens it, so the loaded layer holds the new
            ' point.
            chkedit = shapefile.StopEditingShapes(True, True)
            AddShapeFileMap((shapefilePath & ".shp"), 1)  'show created shapefile 畫面上增加已生成圖資

        Catch ex As Exception
            ' Only number 11 is closed here; a failure while the .lbs file is open leaves number
            ' 12 open.
            FileClose(11)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a shapefile as a selected map layer without fill, styles point layers by the name of
    ''' their first field, names the layer after the file, and sets visibility from LV: 1 shows it,
    ''' 0 hides it, any other value leaves it as added.
    ''' </summary>
    Public Sub AddShapeFileMap(ByVal filename As String, LV As Integer)
        If System.IO.File.Exists(filename) = True Then
            If frmMain.chkOnLineMap = True Then
                ' Online tiles are removed before the shapefile layer is added.
                frmMain.reMoveTiles()
            End If
            Dim shapefile1 As New MapWinGIS.Shapefile
            Dim layerHandle As Integer
            Dim LayVisible As Integer = LV
            Dim LayerName As String = ""
            shapefile1.Open(filename)
            layerHandle = frmMain.Legend1.Layers.Add(shapefile1, True)
            frmMain.mapMain.set_ShapeLayerDrawFill(layerHandle, False)
            frmMain.Legend1.SelectedLayer = layerHandle
            frmMain.Legend1.Layers.MoveLayer(layerHandle, 1, 0)

            If shapefile1.ShapefileType = MapWinGIS.ShpfileType.SHP_POINT Then
                If shapefile1.Field(0).Name = "界址點號" Then
                    ' RGB puts red in the low byte, so RGB(255, 128, 0) is 255 + 128 × 256 =
                    ' 33023.
                    Dim PtColor As UInteger = System.Convert.ToUInt32(RGB(255, 128, 0))
                    Dim PtSize As Single = 5.0
                    frmMain.mapMain.set_ShapeLayerPointColor(layerHandle, PtColor)
                    frmMain.mapMain.set_ShapeLayerPointSize(layerHandle, PtSize)
                    frmMain.mapMain.set_ShapeLayerPointType(layerHandle, MapWinGIS.tkPointType.ptCircle)
                ElseIf shapefile1.Field(0).Name = "控制點號" Then
                    Dim PtColor As UInteger = System.Convert.ToUInt32(RGB(0, 0, 255))
                    Dim PtSize As Single = 5.0
                    frmMain.mapMain.set_ShapeLayerPointColor(layerHandle, PtColor)
                    frmMain.mapMain.set_ShapeLayerPointSize(layerHandle, PtSize)
                    frmMain.mapMain.set_ShapeLayerPointType(layerHandle, MapWinGIS.tkPointType.ptTriangleDown)
                ElseIf shapefile1.Field(0).Name = "都計樁號" Then
                    Dim PtColor As UInteger = System.Convert.ToUInt32(RGB(225, 0, 0))
                    Dim PtSize As Single = 5.0
                    frmMain.mapMain.set_ShapeLayerPointColor(layerHandle, PtColor)
                    frmMain.mapMain.set_ShapeLayerPointSize(layerHandle, PtSize)
                    frmMain.mapMain.set_ShapeLayerPointType(layerHandle, MapWinGIS.tkPointType.ptSquare)
                ElseIf shapefile1.Field(0).Name = "補點號" Then
                    Dim PtColor As UInteger = System.Convert.ToUInt32(RGB(0, 136, 0))
                    Dim PtSize As Single = 5.0
                    frmMain.mapMain.set_ShapeLayerPointColor(layerHandle, PtColor)
                    frmMain.mapMain.set_ShapeLayerPointSize(layerHandle, PtSize)
                    frmMain.mapMain.set_ShapeLayerPointType(layerHandle, MapWinGIS.tkPointType.ptDiamond)
                ElseIf shapefile1.Field(0).Name = "GPS點號" Then
                    Dim PtColor As UInteger = System.Convert.ToUInt32(RGB(255, 136, 0))
                    Dim PtSize As Single = 5.0
                    frmMain.mapMain.set_ShapeLayerPointColor(layerHandle, PtColor)
                    frmMain.mapMain.set_ShapeLayerPointSize(layerHandle, PtSize)
                    frmMain.mapMain.set_ShapeLayerPointType(layerHandle, MapWinGIS.tkPointType.ptDiamond)
                End If
            End If

            ' This name is what btnGpsPointSave_Click and AddGPSPoint look layers up by.
            frmMain.Legend1.Map.LayerName(layerHandle) = System.IO.Path.GetFileNameWithoutExtension(shapefile1.Filename)
            If LayVisible = 1 Then
                frmMain.Legend1.Map.LayerVisible(layerHandle) = True
            ElseIf LayVisible = 0 Then
                frmMain.Legend1.Map.LayerVisible(layerHandle) = False
            End If
        Else
            MsgBox(filename & " 檔案不存在!", , "檔案匯入失敗!")
        End If
    End Sub

    ''' <summary>
    ''' Appends one point at shapeindex to the loaded layer named fname, fills its name, rounded
    ''' coordinates, date and class, saves, then adds a label line to the .lbt file whose extra
    ''' field depends on the label type read from the .lbs file.
    ''' </summary>
    Private Sub AddGPSPoint(GPSfile As String, fname As String, shapeindex As Integer, PtX As Double, PtY As Double)
        Dim ptshape1 As New MapWinGIS.Shape
        Dim chkedit As Boolean
        Dim shapefile1 As New MapWinGIS.Shapefile
        Dim Msg As String
        ' If no layer has that name, shapefile1 stays the new empty Shapefile created above.
        For k As Integer = 0 To frmMain.Legend1.Layers.Count - 1
            If frmMain.Legend1.Map.LayerName(k) = fname Then
                shapefile1 = frmMain.mapMain.get_GetObject(k)
            End If
        Next

        chkedit = shapefile1.StartEditingShapes(True)
        shapefile1.StartEditingTable()

        chkedit = ptshape1.Create(MapWinGIS.ShpfileType.SHP_POINT)
        Dim ppt1 As New MapWinGIS.Point
        ppt1.x = PtX
        ppt1.y = PtY
        chkedit = ptshape1.InsertPoint(ppt1, ptshape1.numPoints)
        shapefile1.EditInsertShape(ptshape1, shapeindex) '將shape加入Shapefile

        ' The name uses the shape index, so the point at index 5 is GPS5.
        shapefile1.EditCellValue(0, shapeindex, "GPS" & shapeindex)
        shapefile1.EditCellValue(1, shapeindex, Math.Round(PtX, 3).ToString)
        shapefile1.EditCellValue(2, shapeindex, Math.Round(PtY, 3).ToString)
        shapefile1.EditCellValue(3, shapeindex, "" & Now().Year & "-" & Now().Month & "-" & Now().Day)
        shapefile1.EditCellValue(4, shapeindex, "GPSPoint")

        chkedit = shapefile1.StopEditingShapes(True, True)
        shapefile1.StopEditingTable(True)

        Msg = ""

        Const PtfileNo As Integer = 44
        Dim PtStyleNo As Integer
        Dim PtTypeNo As Integer
        ' The .lbs file must have at least three lines; the first two are skipped and the third
        ' holds the style and label type separated by a comma.
        FileOpen(PtfileNo, GPSfile + ".lbs", OpenMode.Input)
        LineInput(PtfileNo)  '"2500,1"
        LineInput(PtfileNo) '數字
        Dim dxfData() As String
        dxfData = LineInput(PtfileNo).ToString().Split(",")
        ' A third line of "0", as CreateGPSPoint writes, has one field, so PtStyleNo is 0 and
        ' PtTypeNo is 0.
        If dxfData.Length >= 2 Then         '取點樣式
            PtStyleNo = CInt(Val(dxfData(0).ToString))
            PtTypeNo = CInt(Val(dxfData(1).ToString))
        Else
            PtStyleNo = CInt(Val(dxfData(0).ToString))
            PtTypeNo = 0
        End If
        FileClose(PtfileNo)

        FileOpen(2, (GPSfile & ".lbt"), OpenMode.Append)
        ' Type 0 ends the line with an empty label field, 1 adds X, 2 adds Y and 3 adds the date;
        ' any other type writes no line.
        If PtTypeNo = 0 Then
            PrintLine(2, Math.Round(PtX, 3).ToString + "," + Math.Round(PtY, 3).ToString + ",0," + "GPS" & shapeindex & ",")
        ElseIf PtTypeNo = 1 Then
            PrintLine(2, Math.Round(PtX, 3).ToString + "," + Math.Round(PtY, 3).ToString + ",0," + "GPS" & shapeindex & "," & Math.Round(PtX, 3).ToString)
        ElseIf PtTypeNo = 2 Then
            PrintLine(2, Math.Round(PtX, 3).ToString + "," + Math.Round(PtY, 3).ToString + ",0," + "GPS" & shapeindex & "," & Math.Round(PtY, 3).ToString)
        ElseIf PtTypeNo = 3 Then
            PrintLine(2, Math.Round(PtX, 3).ToString + "," + Math.Round(PtY, 3).ToString + ",0," + "GPS" & shapeindex & "," & "" & Now().Year & "-" & Now().Month & "-" & Now().Day)
        End If
        FileClose(2)
    End Sub

    Private Sub RadioBtn_GNSS_CheckedChanged(sender As Object, e As EventArgs) Handles RadioBtn_GNSS.CheckedChanged
        cbComPorts.Visible = False
        Label1.Visible = False
        Label2.Visible = True
        cbGPSmode.Visible = True
    End Sub

    Private Sub RadioBtn_GPS_CheckedChanged(sender As Object, e As EventArgs) Handles RadioBtn_GPS.CheckedChanged
        cbComPorts.Visible = True
        Label1.Visible = True
        Label2.Visible = False
        cbGPSmode.Visible = False
    End Sub

#End Region

#Region "Public Function"

    ''' <summary>
    ''' chkDrawingTrack is the flag the track drawing reads; unchecking also sets pointCount to 0 so
    ''' a later track starts a fresh count.
    ''' </summary>
    Private Sub chkShowTrack_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowTrack.CheckedChanged
        If chkShowTrack.Checked = True Then
            chkDrawingTrack = True
        Else
            chkDrawingTrack = False
            pointCount = 0
        End If

    End Sub
    ''' <summary>
    ''' Acts only when the button becomes checked: it finds the layer named 勘察計畫, loading it from
    ''' DataDir\GPSTrack\Layers when absent, and makes it the only choice in cbSelectLayer.
    ''' </summary>
    Private Sub RBbyFoundPt_CheckedChanged(sender As Object, e As EventArgs) Handles RBbyFoundPt.CheckedChanged
        If RBbyFoundPt.Checked = True Then
            Label8.Visible = False
            cbSelectLayer.Visible = False
            Label12.Visible = True
            Label12.Text = ""
            Label9.Visible = False
            cbSelectField.Visible = False
            RBbyField.Enabled = True
            GBbyField.Text = "指定勘查點導航"
            cbSelectID.DropDownStyle = ComboBoxStyle.DropDownList
            Dim Cadastral As Integer = 0
            Dim boolCadastralid As Boolean = False
            For k As Integer = 0 To frmMain.Legend1.Layers.Count - 1
                If (frmMain.Legend1.Map.LayerName(k) = "勘察計畫") Then
                    boolCadastralid = True
                    Cadastral = k
                    Exit For
                End If
            Next
            If boolCadastralid = False Then
                frmMain.AddShapeFile(frmMain.DataDir + "\GPSTrack\Layers\勘察計畫.shp", 1)
                ' The handle is taken from SelectedLayer, so this depends on AddShapeFile leaving
                ' the new layer selected.
                Cadastral = frmMain.Legend1.SelectedLayer
            End If
            GBbyLandID.Visible = False
            GBbyField.Visible = True
            GBbyXY.Visible = False
            ' Clears any earlier navigation target.
            LandPointX = 0
            LandPointY = 0
            cbSelectLayer.Items.Clear()
            Dim LayersCount As Integer = frmMain.Legend1.Groups(1).LayerCount
            cbSelectLayer.Items.Clear()
            Dim LayersName As String = frmMain.Legend1.Map.LayerName(Cadastral)
            cbSelectLayer.Items.Add(LayersName)
            frmMain.Legend1.SelectedLayer = Cadastral
            cbSelectLayer.SelectedIndex = 0
            ' AutoInsterLandMap is read by cbCountry_SelectedIndexChanged to decide whether the
            ' land-map index is loaded when a district is chosen.
            If chkAutoInsertMaps.Checked = True Then
                Label5.Enabled = True
                cbCity.Enabled = True
                Label11.Enabled = True
                cbCountry.Enabled = True
                AutoInsterLandMap = True
            Else
                Label5.Enabled = False
                cbCity.Enabled = False
                Label11.Enabled = False
                cbCountry.Enabled = False
                AutoInsterLandMap = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the first layer whose name matches exactly and stores its shapefile in OtherShp as
    ''' well; with no match, or when Groups(1) has no layers, Return Nothing gives 0 and OtherShp is
    ''' left unchanged.
    ''' </summary>
    Private Function get_LayerHandle(LayerName As String) As Integer
        For k As Integer = 0 To frmMain.Legend1.Layers.Count - 1
            If frmMain.Legend1.Groups(1).LayerCount >= 1 Then
                If (frmMain.Legend1.Map.LayerName(k) = LayerName) Then
                    OtherShp = frmMain.mapMain.get_GetObject(k)
                    Return k
                End If
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' On a "pad" system a numeric keypad dialog fills TBx, and only an OK result replaces the
    ''' text; on other systems the box is typed into directly.
    ''' </summary>
    Private Sub TBx_MouseClick(sender As Object, e As MouseEventArgs) Handles TBx.MouseClick
        If frmMain.sysType = "pad" Then
            Dim keypad1 As New tsNumericKeypad.tsNumericKeypad
            Dim r = keypad1.ShowDialog()
            If r = System.Windows.Forms.DialogResult.OK Then
                TBx.Text = keypad1.Data
            End If
        Else

        End If
    End Sub

    ''' <summary>
    ''' Same keypad rule as TBx_MouseClick, for TBy.
    ''' </summary>
    Private Sub TBy_MouseClick(sender As Object, e As MouseEventArgs) Handles TBy.MouseClick
        If frmMain.sysType = "pad" Then
            Dim keypad1 As New tsNumericKeypad.tsNumericKeypad
            Dim r = keypad1.ShowDialog()
            If r = System.Windows.Forms.DialogResult.OK Then
                TBy.Text = keypad1.Data
            End If
        Else

        End If
    End Sub

#End Region

End Class
