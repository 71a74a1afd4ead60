''' <summary>
''' Lets the user find a parcel in the polygon layer selected in the main form's legend, either by
''' picking a land number from a list or by typing one. On load it checks the layer's shape and
''' field layout, fills the header labels from the first record, and lists the decrypted column-6
''' value of every shape in shape order, so a list index equals a shape index. OK turns the choice
''' into a shape index and a centre point and hands both to showIdentiferData, which moves and zooms
''' the map, highlights the shape and has IdentifierData fill the main form's attribute grid. The
''' handlers share the sf and LayerHandle fields, which are set at load.
''' </summary>
Public Class frmIdentifierByLandNum
    ''' <summary>
    ''' Handle of the legend's selected layer; set at load and read again by IdentifierData.
    ''' </summary>
    Dim LayerHandle As Integer

    Dim sf As MapWinGIS.Shapefile  '地籍圖圖層變數
    Dim sf_type As MapWinGIS.ShpfileType = Nothing
    Dim col As Color

    Dim shapes As Object

    Private Sub frmIdentifierByLandNum_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A negative handle means no layer is selected, which the check below reports as no layer
        ' imported.
        LayerHandle = frmMain.Legend1.SelectedLayer  '取得選取的圖層編號
        Dim i As Integer
        Dim LandID As String
        If LayerHandle >= 0 Then '檢查圖層是否存在
            If TypeOf frmMain.mapMain.GetObject(LayerHandle) Is MapWinGIS.Shapefile Then '檢查是否為Shapefile
                sf = frmMain.mapMain.GetObject(LayerHandle)  '把取到的Shapefile 指定到sf
                sf_type = sf.ShapefileType '取得shp檔的type
                If sf_type = MapWinGIS.ShpfileType.SHP_POLYGON Then
                    ' Fields 10 and 11 must exist and be named as the stored centre columns before
                    ' any column from 0 to 11 is read.
                    If sf.Field(10) Is Nothing Or sf.Field(11) Is Nothing Then
                        MsgBox("該圖層不是本程式所認可的地籍圖格式!" + vbLf + "請使用依欄位查詢方式進行查詢!", , "注意!")
                        Me.Close()
                        Exit Sub
                    ElseIf sf.Field(10).Name = "視中心X" And sf.Field(11).Name = "視中心Y" Then '檢查是否有地籍圖標準欄位
                        ' The header labels come from record 0 only (columns 0, 1, 2, 4 and 5).
                        Me.lbCity.Text = sf.CellValue(0, 0).ToString
                        Me.lbCountry.Text = sf.CellValue(1, 0).ToString
                        Me.lbOffice.Text = sf.CellValue(2, 0).ToString
                        Me.lbSection1.Text = sf.CellValue(4, 0).ToString
                        Me.lbSection2.Text = sf.CellValue(5, 0).ToString
                        Me.cbLandID.Items.Clear()
                        ' Items go in shape order, which btOK_Click relies on to use the selected
                        ' index as the shape index. A layer with no shapes leaves the list empty.
                        For i = 0 To sf.NumShapes - 1
                            LandID = sf.CellValue(6, i).ToString
                            Me.cbLandID.Items.Add(YSTCTools.YSTCTools.Decrypt(LandID, "<ENCRYPTION_KEY>"))
                        Next
                    ElseIf sf.Field(10).Name <> "視中心X" Or sf.Field(11).Name <> "視中心Y" Then
                        MsgBox("該圖層不是本程式所認可的地籍圖格式!" + vbLf + "請使用依欄位查詢方式進行查詢!", , "注意!")
                        Me.Close()
                        Exit Sub
                    Else
                        Exit Sub
                    End If
                Else
                    MsgBox("該圖層不是本程式所認可的地籍圖格式!" + vbLf + "請使用依欄位查詢方式進行查詢!", , "注意!")
                    Me.Close()
                    Exit Sub
                End If
            Else
                MsgBox("該圖層可能是影像圖層,沒有屬性欄位可顯示,請重新選取圖層!", , "注意!")  '如果不是就顯示錯誤訊息
                Me.Close()
                Exit Sub
            End If
        Else
            MsgBox("目前尚未匯入任何圖層!", , "注意!")
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Dim xCenter, yCenter As Double
        Dim i As Integer
        ' Exactly one input is accepted. Both empty only shows a message. Both filled shows a
        ' message and clears both.
        If Me.cbLandID.SelectedIndex < 0 And Me.tbLindNumInstert.Text = "" Then
            MsgBox("您尚未選擇或輸入欲查詢的地號!" + vbLf + _
                   "請重新輸入!", , "注意!")
        ElseIf Me.cbLandID.SelectedIndex >= 0 And Me.tbLindNumInstert.Text <> "" Then
            MsgBox("本功能僅支援一種查詢條件!" + vbLf + _
                   "請重新輸入!", , "注意!")
            Me.tbLindNumInstert.Text = ""
            Me.cbLandID.SelectedIndex = -1
        Else
            Dim vb6ID As String
            If Me.cbLandID.SelectedIndex >= 0 Then
                i = Me.cbLandID.SelectedIndex
                ' "None" in either centre column means no stored centre, so the midpoint of the
                ' shape's bounding box is used. For example, xMin 100 and xMax 300 give 100 +
                ' 200/2 = 200.
                If sf.CellValue(10, i) = "None" Or sf.CellValue(11, i) = "None" Then
                    xCenter = sf.Shape(i).Extents.xMin + (sf.Shape(i).Extents.xMax - sf.Shape(i).Extents.xMin) / 2
                    yCenter = sf.Shape(i).Extents.yMin + (sf.Shape(i).Extents.yMax - sf.Shape(i).Extents.yMin) / 2
                Else
                    xCenter = CDbl(sf.CellValue(10, i))
                    yCenter = CDbl(sf.CellValue(11, i))
                End If
                showIdentiferData(i, xCenter, yCenter)
                Me.cbLandID.SelectedIndex = -1
            ElseIf Me.tbLindNumInstert.Text <> "" Then '依地號查詢
                ' The typed number is encrypted and compared with the stored column-6 text, so
                ' rows are not decrypted here. The first match wins. If nothing matches, nothing
                ' is shown, but the text box is still cleared.
                vb6ID = YSTCTools.YSTCTools.Encrypt(Me.tbLindNumInstert.Text, "<ENCRYPTION_KEY>")
                For i = 0 To sf.NumShapes - 1
                    If vb6ID = sf.CellValue(6, i) Then
                        showIdentiferData(i, xCenter, yCenter)
                        Exit For
                    End If
                Next
                Me.tbLindNumInstert.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the current view's width and height and only moves its centre. For example, a view
    ''' from 0 to 1000 centred on x = 2500 becomes 2000 to 3000.
    ''' </summary>
    Private Sub SetMapCenter(ByVal x As Double, ByVal y As Double)
        Dim env As MapWinGIS.Extents = frmMain.mapMain.Extents
        With env
            .SetBounds(x - (.xMax - .xMin) / 2, y - (.yMax - .yMin) / 2, 0, _
                x + (.xMax - .xMin) / 2, y + (.yMax - .yMin) / 2, 0)
        End With
        frmMain.mapMain.Extents = env
    End Sub

    ''' <summary>
    ''' Rebuilds a two-column name/value table with one row for each field of the given shape and
    ''' binds it to the main form's grid.
    ''' </summary>
    Private Sub IdentifierData(ByVal shp As Integer)
        Dim i As Integer
        Dim tb As DataTable = New DataTable()
        LayerHandle = frmMain.Legend1.SelectedLayer  '取得選取的圖層編號
        If TypeOf frmMain.mapMain.GetObject(LayerHandle) Is MapWinGIS.Shapefile Then '檢查是否為Shapefile
            sf = frmMain.mapMain.GetObject(LayerHandle)  '把取到的Shapefile 指定到sf
            tb.Columns.Add("欄位名稱")
            tb.Columns.Add("資料")
            tb.Columns(0).DataType = GetType(String)  '設定欄位的資料型態
            tb.Columns(1).DataType = GetType(String)
            For i = 0 To sf.NumFields - 1
                Dim inRow As DataRow = tb.NewRow()  '建立空白列
                Dim infield As MapWinGIS.Field
                infield = sf.Field(i)
                inRow("欄位名稱") = infield.Name  '設定欄位名稱
                Dim FieldName As String = infield.Name
                If infield.Type = MapWinGIS.FieldType.DOUBLE_FIELD Then
                    ' Numeric fields that compare equal to Nothing are shown as 0.
                    inRow("資料") = IIf(sf.CellValue(i, shp) = Nothing, 0, sf.CellValue(i, shp)) '設定欄位值
                ElseIf infield.Type = MapWinGIS.FieldType.INTEGER_FIELD Then
                    inRow("資料") = IIf(sf.CellValue(i, shp) = Nothing, 0, sf.CellValue(i, shp)) '設定欄位值
                Else
                    ' Only the field named 地號 is decrypted for display; other text fields are
                    ' shown as stored.
                    If FieldName = "地號" Then
                        Dim LandID As String = sf.CellValue(i, shp)
                        Dim LandEncode As String = YSTCTools.YSTCTools.Decrypt(LandID, "<ENCRYPTION_KEY>")
                        inRow("資料") = LandEncode
                    Else
                        inRow("資料") = sf.CellValue(i, shp)
                    End If
                End If
                tb.Rows.Add(inRow)
            Next
            frmMain.DGVidentifierInfo.DataSource = tb   '將tb指定到屬性表顯示
            frmMain.DGVidentifierInfo.AllowUserToAddRows = False '禁止在屬性表中增加資料列
        End If
    End Sub

    Private Sub showIdentiferData(ByVal shp As Integer, ByRef eyesX As Double, ByVal eyesY As Double)
        ' ZoomToShape runs after the recentre, so it sets the final view.
        SetMapCenter(eyesX, eyesY)
        frmMain.mapMain.ZoomToShape(LayerHandle, shp) '到選的Shape位置
        Dim LineWidth As Short = frmMain.mapMain.ShapeLayerLineWidth(LayerHandle) '取得原線寬
        ' Setting the layer's own colour and width again takes the earlier highlights off.
        frmMain.mapMain.ShapeLayerLineColor(LayerHandle) = frmMain.mapMain.ShapeLayerLineColor(LayerHandle)
        frmMain.mapMain.ShapeLayerLineWidth(LayerHandle) = LineWidth
        ' RGB gives an Integer, which is converted to the UInt32 colour that ShapeLineColor takes.
        frmMain.mapMain.ShapeLineColor(LayerHandle, shp) = Convert.ToUInt32(RGB(255, 10, 10)) '改變目前Shape的顏色
        ' The highlighted shape is drawn one unit wider than the layer's line width read above.
        frmMain.mapMain.ShapeLineWidth(LayerHandle, shp) = LineWidth + 1 '改變目前Shape的線寬
        ' The attribute table is refreshed only after the map has moved and the highlight is set.
        IdentifierData(shp) '顯示屬性表
    End Sub

End Class
