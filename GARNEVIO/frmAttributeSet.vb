''' <summary>
''' Lets the user style the shapefile layer selected in the main form's legend: which attribute
''' becomes the label, label alignment, font, colours, shadow, polygon fill, outline and fill
''' transparency. On load it fills the field list from the layer and, when a .lbs settings file sits
''' beside the shapefile, restores the controls and colour fields from it line by line. The colour
''' buttons keep FontColor, ShadowColor, PCF and POLC as RGB integers that the apply handler hands
''' to the map. Applying places one label per shape, either computed from geometry and cached in a
''' .lbt text file or replayed from that cache, then sets the layer's drawing options, rewrites the
''' .lbs file and closes the form. The line order written by the apply handler must match the order
''' the load handler reads.
''' </summary>
Public Class frmAttributeSet
    Dim LayerHandle As Integer
    Dim iField As Integer
    Dim iShape As Integer
    ''' <summary>
    ''' Replaced in Load by the shapefile behind the selected layer; every other handler reads
    ''' fields, shapes and the file name from it, so Load must have found a shapefile before Apply
    ''' is used.
    ''' </summary>
    Dim sf As New MapWinGIS.Shapefile
    Dim sf_type As New MapWinGIS.ShpfileType
    ''' <summary>
    ''' Parsed from the first .lbs line "max,min" and only copied into the text boxes; Apply saves
    ''' the text boxes, not these fields.
    ''' </summary>
    Dim lbMaxmaScale As Integer
    Dim lbMinmaScale As Integer
    Dim chkboxLabel As CheckState  '是否顯示文字
    ''' <summary>
    ''' Index into the attribute fields, which equals the cbField1 index because the combo is filled
    ''' in field order.
    ''' </summary>
    Dim Field1Txt As Integer  '欄位一的文字
    Dim Field1TxtPosition As Integer  '欄位一再地圖的顯示位置
    Dim FontStyle As String  '字體名稱
    Dim FontSize As String  '字體大小
    ''' <summary>
    ''' Colours here hold the value of VB's RGB, which puts red in the low byte: RGB(255,128,0) =
    ''' 255 + 128*256 = 33023.
    ''' </summary>
    Dim FontColor As UInteger '字體顏色
    Dim chkBoxFontShadow As CheckState  '是否顯示字體陰影
    Dim chkBoxPolyFill As CheckState  'check mark 是否要塗滿多邊形
    Dim PCF As UInteger '多邊形顏色塗滿
    Dim ShadowColor As UInteger  '標籤陰影顏色
    Dim POLC As UInteger '多邊形線條顏色
    Dim LineWidth As Integer '線的粗細
    Dim transparent As Double '地籍圖透明度
    Dim LLScale As String '顯示文字的比例 

    ''' <summary>
    ''' True when the chosen field differs from the one restored on load; it forces labels to be
    ''' recomputed instead of replayed from the .lbt cache.
    ''' </summary>
    Dim chkShowField As Boolean = False '是否有選取欄位
    Dim chkLbtFile As Boolean = False   '是否有lbt檔案
    Dim cbfield1Name As String = ""     '欄位名稱
    ''' <summary>
    ''' Built up in Apply with one "x,y,angle,text" line per shape and written to the .lbt file.
    ''' </summary>
    Dim lbtString As String   'lbt檔案內結果
    Private Sub frmAttributeSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.cbField1.Items.Clear()
        ' A negative handle means no layer is selected in the legend, so the form closes at once.
        LayerHandle = frmMain.Legend1.SelectedLayer
        If LayerHandle >= 0 Then
            ' Image layers are not Shapefile objects and have no attribute table, so the form
            ' closes for them too.
            If TypeOf frmMain.mapMain.GetObject(LayerHandle) Is MapWinGIS.Shapefile Then
                sf = frmMain.mapMain.GetObject(LayerHandle)
                '*********讀取SHAPE屬性欄位的名稱資料***************************
                For iField = 0 To sf.NumFields - 1
                    cbField1.Items.Add(sf.Field(iField).Name)
                Next
            Else
                MsgBox("該圖層可能是影像圖層,沒有屬性欄位可顯示,請重新選取圖層!", MsgBoxStyle.OkOnly, "注意!")
                Me.Close()
                Exit Sub
            End If
        Else
            MsgBox("目前尚未匯入任何圖層!", MsgBoxStyle.OkOnly, "注意!")
            Me.Close()
            Exit Sub
        End If
        '**************將設定檔內容予以讀出,設定CONTROL的值**********
        Dim fName As String = System.IO.Path.GetDirectoryName(sf.Filename) & "\" & IO.Path.GetFileNameWithoutExtension(sf.Filename) & ".lbs"
        ' The settings file shares the shapefile's folder and base name: C:\data\parcel.shp gives
        ' C:\data\parcel.lbs.
        If System.IO.File.Exists(fName) Then
            ' Reads 22 lines in fixed order: scale pair, label check, field index, alignment, font
            ' name, size, font RGB, shadow check, shadow RGB, fill check, fill RGB, outline RGB,
            ' width and transparency.
            FileOpen(1, fName, OpenMode.Input)
            LLScale = (LineInput(1))
            chkboxLabel = LineInput(1)
            Field1Txt = LineInput(1)
            Field1TxtPosition = LineInput(1)
            FontStyle = LineInput(1)
            FontSize = LineInput(1)
            Dim fcR, fcG, fcB As Integer
            fcR = LineInput(1)  '文字字體顏色R
            fcG = LineInput(1)  '文字字體顏色G
            fcB = LineInput(1)  '文字字體顏色B
            chkBoxFontShadow = LineInput(1)  '是否顯示字體陰影
            Dim rmShadow, gmShadow, bmShadow As Integer
            rmShadow = LineInput(1)
            gmShadow = LineInput(1)
            bmShadow = LineInput(1)
            chkBoxPolyFill = LineInput(1)  'check mark 是否要塗滿多邊形
            Dim rPF, gPF, bPF As Integer  '塗滿顏色(多邊形)
            rPF = LineInput(1)
            gPF = LineInput(1)
            bPF = LineInput(1)
            Dim rPLC, gPLC, bPLC As Integer  '邊線顏色
            rPLC = LineInput(1)
            gPLC = LineInput(1)
            bPLC = LineInput(1)
            LineWidth = LineInput(1) '線寬
            transparent = LineInput(1) '透明度
            '***************設定Control物件的值************
            CheckBoxLabel.CheckState = chkboxLabel  '是否顯示文字
            ' Setting the index raises SelectedIndexChanged, which sets chkShowField; Apply
            ' overwrites that flag from the stored field name, so the name is what decides.
            cbField1.SelectedIndex = Field1Txt  '欄位一的文字"
            cbField1Position.SelectedIndex = Field1TxtPosition  '欄位一再地圖的顯示位置
            tbFontStyle.Text = FontStyle  '字體名稱
            tbFontSize.Text = FontSize  '字體大小
            tbFontColor.BackColor = Color.FromArgb(255, fcR, fcG, fcB)  '字體顏色
            FontColor = RGB(fcR, fcG, fcB)  '文字字體顏色       
            chkBoxLbShadow.CheckState = chkBoxFontShadow  '是否顯示字體陰影
            btSetLbshadowColor.BackColor = Color.FromArgb(rmShadow, gmShadow, bmShadow) '標籤陰影顏色
            ShadowColor = RGB(rmShadow, gmShadow, bmShadow) '標籤陰影顏色
            CheckBoxPolygonFill.CheckState = chkBoxPolyFill  'check mark 是否要塗滿多邊形
            PolygonColorFill.BackColor = Color.FromArgb(rPF, gPF, bPF) '塗滿顏色
            PCF = RGB(rPF, gPF, bPF) '塗滿顏色
            PolygonOutLineColor.BackColor = Color.FromArgb(rPLC, gPLC, bPLC) '邊線顏色
            POLC = RGB(rPLC, gPLC, bPLC) '邊線顏色
            ' Width is saved 1-based but the combo is 0-based: a saved 2 selects index 1.
            PolygonOutLineWidthSet.SelectedIndex = LineWidth - 1 '線寬設定
            ' Transparency is saved as the track bar value divided by ten, so 0.7 restores
            ' position 7.
            TrackBar1.Value = transparent * 10 '透明度設定
            '*******拆解設定檔的比例設定字串
            '***** 列為第一行的資料****
            Dim strArray() As String
            ' "5000,1" splits into "5000" and "1"; Val turns text that is not a number into 0.
            strArray = Split(LLScale, ",")
            lbMaxmaScale = Val(strArray(0))  '分割出字串0 ->  最大比例 而標籤設定比例字串 為 "最大比例尺,最小比例尺"
            lbMinmaScale = Val(strArray(1))  '指向字串下一位 -> 最小比例
            '*****設定CONTROL的值************
            MaxmaScale.Text = lbMaxmaScale  '標籤顯示比例 MAX
            MinmaScale.Text = lbMinmaScale  '標籤顯示比例 MIN
            ' Remembered so Apply can tell whether the user picked a different field since the
            ' cache was written.
            cbfield1Name = cbField1.Text
        End If

        FileClose(1)
    End Sub
    
    Private Sub btnFontSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFontSet.Click
        ' Name and size are kept as strings; the size string is passed to LayerFont when labels
        ' are applied.
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            FontStyle = FontDialog1.Font.Name.ToString
            FontSize = FontDialog1.Font.Size.ToString
            tbFontStyle.Text = FontStyle
            tbFontSize.Text = FontSize
            ' The font is cloned so the preview box holds its own copy apart from the dialog's.
            tbPreview.Font = CType(FontDialog1.Font.Clone(), Font)
            tbPreview.Text = "TEST! 測試!"
        End If
    End Sub

    Private Sub btFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFontColor.Click
        ' The chosen colour is shown on the swatch and packed into FontColor for the label calls
        ' in Apply.
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            tbFontColor.BackColor = ColorDialog1.Color
            Dim R As Integer = tbFontColor.BackColor.R
            Dim G As Integer = tbFontColor.BackColor.G
            Dim B As Integer = tbFontColor.BackColor.B
            FontColor = RGB(R, G, B)
            tbPreview.ForeColor = ColorDialog1.Color
        End If
    End Sub


    Private Sub btPolygonFillColorSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPolygonFillColorSet.Click
        ' Only PCF changes here; the fill reaches the map only if the fill box is checked when
        ' applying.
        If ColorDialog2.ShowDialog() = DialogResult.OK Then
            PolygonColorFill.BackColor = ColorDialog2.Color
            Dim R As Integer = PolygonColorFill.BackColor.R
            Dim G As Integer = PolygonColorFill.BackColor.G
            Dim B As Integer = PolygonColorFill.BackColor.B
            PCF = RGB(R, G, B)
        End If
    End Sub

    Private Sub PolygonOutLineColorSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PolygonOutLineColorSet.Click
        If ColorDialog3.ShowDialog() = DialogResult.OK Then
            PolygonOutLineColor.BackColor = ColorDialog3.Color
            Dim R As Integer = PolygonOutLineColor.BackColor.R
            Dim G As Integer = PolygonOutLineColor.BackColor.G
            Dim B As Integer = PolygonOutLineColor.BackColor.B
            POLC = RGB(R, G, B)
        End If
    End Sub

    ''' <summary>
    ''' Closes without touching the map or writing either settings file.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Applies every setting to the map layer, saves them to the .lbs file and closes the form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim shapeFilename As String = System.IO.Path.GetFileNameWithoutExtension(sf.Filename) '取出shape檔案名稱
        Dim shapeDirectory As String = System.IO.Path.GetDirectoryName(sf.Filename)  '取出shape檔案所在目錄
        ' The label cache sits beside the shapefile with the .lbt extension.
        Dim lbtFile As String = shapeDirectory & "\" & shapeFilename & ".lbt"
        If IO.File.Exists(lbtFile) Then
            chkLbtFile = True
        Else
            chkLbtFile = False
        End If
        ' Recomputed from names here, which overrides any value the combo's change event left in
        ' the flag.
        If Not cbfield1Name = cbField1.Text Then
            chkShowField = True
        Else
            chkShowField = False
        End If

        Dim lbsfName As String
        Dim dX As Double
        Dim dY As Double
        Dim dA As Double
        Dim chk As Boolean

        Dim labelEx As Exception
        Dim labelExs As Exception


        If Me.CheckBoxLabel.CheckState = CheckState.Checked Then
            chkboxLabel = CheckBoxLabel.CheckState
            lbtString = ""
            '等到更動之後才有資料
            If cbField1.SelectedIndex >= 0 Then
                Field1Txt = cbField1.SelectedIndex
            Else
                If Field1Txt >= 0 And Field1Txt <= (sf.NumFields - 1) Then
                    cbField1.SelectedIndex = Field1Txt
                ElseIf Field1Txt >= 0 And Field1Txt >= (sf.NumFields - 1) Then
                    Field1Txt = cbField1.SelectedIndex = 0
                End If
            End If

            ' Empty boxes default to 5000 and 1; the scale values are only written to the .lbs
            ' file and no map call in this handler uses them.
            If Me.MaxmaScale.Text = "" Then
                MaxmaScale.Text = 5000
            End If

            If Me.MinmaScale.Text = "" Then
                MinmaScale.Text = 1
            End If
            ' Val compares numerically, so "100" against "5000" is read as 100 < 5000 rather than
            ' compared as text.
            If Val(MinmaScale.Text) > Val(MaxmaScale.Text) Then
                MsgBox("標籤顯示最小比例尺大於最大比例尺,請重新輸入!", MsgBoxStyle.OkOnly, "邏輯錯誤!")
                MaxmaScale.Text = 5000
                MinmaScale.Text = 1
            End If

            ' With no alignment chosen index 1 is selected; the next line then always takes the
            ' combo's index.
            If cbField1Position.SelectedIndex < 0 Then
                cbField1Position.SelectedIndex = 1
            ElseIf Field1TxtPosition >= 0 Then
                Field1TxtPosition = cbField1Position.SelectedIndex
            End If
            Field1TxtPosition = cbField1Position.SelectedIndex

            '清除所有標籤
            frmMain.mapMain.ClearLabels(LayerHandle)

            ' The bar runs 0 to NumShapes-1, matching the iShape range of the loop below.
            frmMain.ToolStripProgressBar1.Visible = True
            frmMain.ToolStripProgressBar1.Minimum = 0
            frmMain.ToolStripProgressBar1.Maximum = sf.NumShapes - 1

            ' Collision is switched on so overlapping labels are not all drawn, and labels keep a
            ' fixed size instead of scaling with zoom.
            frmMain.mapMain.UseLabelCollision(LayerHandle) = True
            frmMain.mapMain.LayerLabelsScale(LayerHandle) = False
            '設定標籤顯示屬性
            frmMain.mapMain.LayerFont(LayerHandle, FontStyle, FontSize)
            'Shape型態分類
            '讀寫lbt檔案

            If chkLbtFile = False Or chkShowField = True Then
                ' Labels are computed from geometry when no .lbt cache exists or the field
                ' changed; otherwise the cache is replayed below.
                sf_type = sf.ShapefileType
                For iShape = 0 To sf.NumShapes - 1
                    Dim csValue As String = sf.CellValue(Field1Txt, iShape)
                    frmMain.ToolStripProgressBar1.Value = iShape

                    ' Reset per shape so a shape whose position fails falls back to 0,0 rather
                    ' than the previous shape's values.
                    dX = 0.0  '圖徵的 X
                    dY = 0.0  '圖徵的 Y
                    dA = 0.0  '圖徵的 旋轉角度
                    ' Polygons get the centre of their bounding box, e.g. x from 100 to 140 gives
                    ' 100 + 40/2 = 120, unless fields 10 and 11 are named 視中心X and 視中心Y and hold
                    ' coordinates.
                    If sf_type = MapWinGIS.ShpfileType.SHP_POLYGON Then
                        If sf.Field(10) Is Nothing Or sf.Field(11) Is Nothing Then
                            dX = sf.Shape(iShape).Extents.xMin + (sf.Shape(iShape).Extents.xMax - sf.Shape(iShape).Extents.xMin) / 2
                            dY = sf.Shape(iShape).Extents.yMin + (sf.Shape(iShape).Extents.yMax - sf.Shape(iShape).Extents.yMin) / 2
                        Else
                            If sf.Field(10).Name = "視中心X" And sf.Field(11).Name = "視中心Y" Then
                                ' chk is set only here and never reset, and it later decides
                                ' whether the 地號 field is decrypted.
                                chk = True
                                ' A "None" in either coordinate cell falls back to the
                                ' bounding-box centre.
                                If sf.CellValue(10, iShape) = "None" Or sf.CellValue(11, iShape) = "None" Then

                                    dX = sf.Shape(iShape).Extents.xMin + (sf.Shape(iShape).Extents.xMax - sf.Shape(iShape).Extents.xMin) / 2
                                    dY = sf.Shape(iShape).Extents.yMin + (sf.Shape(iShape).Extents.yMax - sf.Shape(iShape).Extents.yMin) / 2

                                Else
                                    dX = sf.CellValue(10, iShape)
                                    dY = sf.CellValue(11, iShape)
                                End If

                            ElseIf sf.Field(10).Name <> "視中心X" Or sf.Field(11).Name <> "視中心Y" Then

                                ' Any failure is caught here and leaves dX and dY at 0 from the
                                ' reset above.
                                Try
                                    dX = sf.Shape(iShape).Extents.xMin + (sf.Shape(iShape).Extents.xMax - sf.Shape(iShape).Extents.xMin) / 2
                                    dY = sf.Shape(iShape).Extents.yMin + (sf.Shape(iShape).Extents.yMax - sf.Shape(iShape).Extents.yMin) / 2
                                Catch labelEx
                                    '似乎是有bug，當資料表中有null值時，參考的欄位
                                    '可能會閃掉的樣子，所以要加一個try-catch block去處理
                                End Try
                            End If
                        End If
                    End If

                    If sf_type = MapWinGIS.ShpfileType.SHP_POINT Then
                        Try
                            ' Points are labelled at their first vertex; a failure leaves 0,0.
                            dX = sf.Shape(iShape).Point(0).x
                            dY = sf.Shape(iShape).Point(0).y
                        Catch labelExs
                        End Try
                    End If
                    If sf_type = MapWinGIS.ShpfileType.SHP_POLYLINE Then
                        Dim ShapeCenterx1 As Double, ShapeCentery1 As Double, ShapeCenterx2 As Double, ShapeCentery2 As Double
                        Dim NumCountStart As Integer, NumCountOffset As Integer
                        ' Lines with at most two points are labelled at the box centre and rotated
                        ' along the first segment: (0,0) to (10,10) has slope 1, Atan gives π/4,
                        ' and that becomes 45 degrees.
                        If sf.Shape(iShape).numPoints <= 2 Then
                            '計算中點位置
                            dX = sf.Shape(iShape).Extents.xMin + (sf.Shape(iShape).Extents.xMax - sf.Shape(iShape).Extents.xMin) / 2
                            dY = sf.Shape(iShape).Extents.yMin + (sf.Shape(iShape).Extents.yMax - sf.Shape(iShape).Extents.yMin) / 2
                            ShapeCenterx1 = sf.Shape(iShape).Point(0).x
                            ShapeCentery1 = sf.Shape(iShape).Point(0).y
                            ShapeCenterx2 = sf.Shape(iShape).Point(1).x
                            ShapeCentery2 = sf.Shape(iShape).Point(1).y
                            dA = (ShapeCentery2 - ShapeCentery1) / (ShapeCenterx2 - ShapeCenterx1)
                            ' Atan stays between -90 and 90 degrees, so labels never come out
                            ' upside down.
                            dA = Math.Atan(dA)
                            dA = dA * 180 / Math.PI
                        Else
                            ' Longer lines use the middle vertex and the slope between its
                            ' neighbours: 5 points give vertex 2 with neighbours 1 and 3; 3 points
                            ' give vertex 1 with 0 and 2.
                            NumCountStart = Int(sf.Shape(iShape).numPoints / 2)
                            NumCountOffset = NumCountStart - 1
                            Dim NumCountOffset1 As Integer = NumCountStart + 1
                            Dim ShapeCenterxOffSet As Double, ShapeCenteryOffSet As Double, ShapeCenterxOffSet1 As Double, ShapeCenteryOffSet1 As Double
                            ShapeCenterxOffSet = sf.QuickPoint(iShape, NumCountOffset).x
                            ShapeCenteryOffSet = sf.QuickPoint(iShape, NumCountOffset).y
                            ShapeCenterxOffSet1 = sf.QuickPoint(iShape, NumCountOffset1).x
                            ShapeCenteryOffSet1 = sf.QuickPoint(iShape, NumCountOffset1).y
                            dX = sf.QuickPoint(iShape, NumCountStart).x
                            dY = sf.QuickPoint(iShape, NumCountStart).y
                            dA = (ShapeCenteryOffSet1 - ShapeCenteryOffSet) / (ShapeCenterxOffSet1 - ShapeCenterxOffSet)
                            dA = Math.Atan(dA)
                            dA = dA * 180 / Math.PI
                        End If
                    End If
                    Dim ShapeString As String

                    ' When 地號 is the field and the centre fields exist, the cell is decrypted
                    ' before display; the cache stores the decrypted text, so replaying it needs
                    ' no decryption.
                    If chk And cbField1.Text = "地號" Then
                        '地號顯示多號必須解密之後根據解密之後的新值顯示
                        ShapeString = YSTCTools.YSTCTools.Decrypt(csValue, "<ENCRYPTION_KEY>")
                        '*******新增文字標籤 by 欄位一資料********
                        '* 列為第二行的資料
                        frmMain.mapMain.AddLabelEx(LayerHandle, ShapeString, FontColor, dX, dY, Field1TxtPosition, dA)
                        ' Position comes first and the text last, which lets the replay split off
                        ' only the first three commas.
                        lbtString = lbtString & dX & "," & dY & "," & dA & "," & ShapeString & ControlChars.NewLine
                    Else
                        '其他欄位 直接顯示資料
                        frmMain.mapMain.AddLabelEx(LayerHandle, csValue, FontColor, dX, dY, Field1TxtPosition, dA)
                        lbtString = lbtString & dX & "," & dY & "," & dA & "," & csValue & ControlChars.NewLine
                    End If
                Next
                ' The whole cache is rewritten; PrintLine adds a newline after the final line, so
                ' the file ends with an empty line, where the replay loop stops.
                FileOpen(2, lbtFile, OpenMode.Output)
                PrintLine(2, lbtString)
                FileClose(2)
            Else
                '***利用檔案存在時顯示之前lbt檔案的內容******
                FileOpen(14, lbtFile, OpenMode.Input)
                Dim strArr() As String
                Dim OneLineTxt As String
                While Not EOF(14)
                    OneLineTxt = LineInput(14)
                    If OneLineTxt = "" Then
                        Exit While
                    End If
                    strArr = Split(OneLineTxt, ",", 4)
                    ' Only position, angle and text come from the cache; colour and alignment are
                    ' the current dialog values. The text keeps its commas; a line without all four
                    ' parts is skipped.
                    If strArr.Length = 4 Then frmMain.mapMain.AddLabelEx(LayerHandle, strArr(3), FontColor, Val(strArr(0)), Val(strArr(1)), Field1TxtPosition, Val(strArr(2)))
                End While
                FileClose(14)
            End If
        Else
            ' Unchecking removes every label and saves the label state as unchecked.
            chkboxLabel = CheckState.Unchecked
            '清除所有標籤
            frmMain.mapMain.ClearLabels(LayerHandle)
        End If
        ' The shadow colour is sent only while the shadow is on; otherwise only the shadow switch
        ' is turned off.
        If chkBoxLbShadow.CheckState = CheckState.Checked Then
            chkBoxFontShadow = chkBoxLbShadow.CheckState  '是否顯示字體陰影
            '標籤陰影顏色
            frmMain.mapMain.LayerLabelsShadow(LayerHandle) = True
            frmMain.mapMain.LayerLabelsShadowColor(LayerHandle) = ShadowColor
        Else
            chkBoxFontShadow = CheckState.Unchecked
            frmMain.mapMain.LayerLabelsShadow(LayerHandle) = False
        End If
        '設定多邊形填入顏色
        '設定地籍圖透明度
        transparent = TrackBar1.Value / 10
        ' The fill colour and transparency are applied only when filling is on, but transparency
        ' is saved either way.
        If CheckBoxPolygonFill.CheckState = CheckState.Checked Then
            chkBoxPolyFill = CheckBoxPolygonFill.CheckState
            frmMain.mapMain.ShapeLayerDrawFill(LayerHandle) = True
            frmMain.mapMain.ShapeLayerFillColor(LayerHandle) = PCF
            frmMain.mapMain.ShapeLayerFillTransparency(LayerHandle) = transparent
        Else
            chkBoxPolyFill = CheckState.Unchecked
            frmMain.mapMain.ShapeLayerDrawFill(LayerHandle) = False
        End If
        '設定邊線顏色以及粗細
        frmMain.mapMain.ShapeLayerDrawLine(LayerHandle) = True
        ' The outline is always drawn, so outline colour and width take effect for every shapefile
        ' type.
        frmMain.mapMain.ShapeLayerLineColor(LayerHandle) = POLC
        ' No selected width means width 1 on the map.
        If PolygonOutLineWidthSet.SelectedIndex < 0 Then
            frmMain.mapMain.ShapeLayerLineWidth(LayerHandle) = 1  '線寬設定
        Else
            frmMain.mapMain.ShapeLayerLineWidth(LayerHandle) = PolygonOutLineWidthSet.SelectedIndex + 1  '線寬設定
        End If
        ' With no selection this gives -1 + 1 = 0, which is turned into 1 below before saving,
        ' matching what the map received.
        LineWidth = PolygonOutLineWidthSet.SelectedIndex + 1
        '********設定點與線的顏色
        If sf.ShapefileType = MapWinGIS.ShpfileType.SHP_POINT Then
            ' Point layers always get an orange circle of size 5, whatever the dialog's colours:
            ' RGB(255,128,0) is 33023.
            Dim spFilled As UInteger = Convert.ToUInt32(RGB(255, 128, 0))
            Dim PointsiZ As Single = 5
            '點符號顏色
            frmMain.mapMain.ShapeLayerPointColor(LayerHandle) = spFilled
            frmMain.mapMain.ShapeLayerPointSize(LayerHandle) = PointsiZ
            frmMain.mapMain.ShapeLayerPointType(LayerHandle) = MapWinGIS.tkPointType.ptCircle
        End If
        '讀寫LBS檔案
        lbsfName = shapeDirectory & "\" & shapeFilename & ".lbs"
        '設定參數檔*********************
        FileOpen(1, lbsfName, OpenMode.Output)
        ' Writes the same 22 lines in the order the load handler reads them, using the current
        ' control values.
        PrintLine(1, MaxmaScale.Text & "," & MinmaScale.Text)
        PrintLine(1, chkboxLabel)
        PrintLine(1, Field1Txt)
        PrintLine(1, Field1TxtPosition)
        PrintLine(1, FontStyle)
        PrintLine(1, FontSize)
        '***取出使用者設定的顏色轉為RGB三原色並寫入檔案
        If tbFontColor.BackColor.R = 255 And tbFontColor.BackColor.G = 255 And tbFontColor.BackColor.B = 255 Then
            PrintLine(1, 0)
            PrintLine(1, 0)
            PrintLine(1, 0)
        Else
            PrintLine(1, tbFontColor.BackColor.R)
            PrintLine(1, tbFontColor.BackColor.G)
            PrintLine(1, tbFontColor.BackColor.B)
        End If
        PrintLine(1, chkBoxFontShadow)
        PrintLine(1, btSetLbshadowColor.BackColor.R)
        PrintLine(1, btSetLbshadowColor.BackColor.G)
        PrintLine(1, btSetLbshadowColor.BackColor.B)
        PrintLine(1, chkBoxPolyFill)
        PrintLine(1, PolygonColorFill.BackColor.R)
        PrintLine(1, PolygonColorFill.BackColor.G)
        PrintLine(1, PolygonColorFill.BackColor.B)
        ' The outline colour follows the same white-to-0,0,0 rule as the font colour.
        If PolygonOutLineColor.BackColor.R = 255 And PolygonOutLineColor.BackColor.G = 255 And PolygonOutLineColor.BackColor.B = 255 Then
            PrintLine(1, 0)
            PrintLine(1, 0)
            PrintLine(1, 0)
        Else
            PrintLine(1, PolygonOutLineColor.BackColor.R)
            PrintLine(1, PolygonOutLineColor.BackColor.G)
            PrintLine(1, PolygonOutLineColor.BackColor.B)
        End If
        If LineWidth = 0 Then
            LineWidth = 1
        End If
        PrintLine(1, LineWidth) '線寬
        PrintLine(1, transparent) '透明度
        FileClose(1)
        ' The progress bar is hidden and the map redrawn once, after all settings are in place.
        frmMain.ToolStripProgressBar1.Visible = False
        frmMain.mapMain.Redraw()
        Me.Close()
    End Sub

    Private Sub btSetLbshadowColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSetLbshadowColor.Click
        ' The chosen colour goes into ShadowColor and is used only when the shadow box is checked
        ' during Apply.
        If ColorDialog4.ShowDialog() = DialogResult.OK Then
            btSetLbshadowColor.BackColor = ColorDialog4.Color
            Dim R As Integer = btSetLbshadowColor.BackColor.R
            Dim G As Integer = btSetLbshadowColor.BackColor.G
            Dim B As Integer = btSetLbshadowColor.BackColor.B
            ShadowColor = RGB(R, G, B) '標籤陰影顏色
        End If
    End Sub

    ''' <summary>
    ''' Any change, including the one made while loading, sets the flag, but Apply recomputes it
    ''' from the field name before using it.
    ''' </summary>
    Private Sub cbField1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbField1.SelectedIndexChanged
        chkShowField = True
    End Sub
End Class
