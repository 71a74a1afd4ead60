Imports System.Net.NetworkInformation
Imports AxMapWinGIS

''' <summary>The parcel queries and the licence window, on a land map whose 地號 is kept encrypted.</summary>
Public Class ParcelQueryTests
    Inherits MainWindowTest

    ''' <summary>
    ''' Loads the land map through the add-shapefile button and returns its handle, found by layer
    ''' name.
    ''' </summary>
    Private Function AddLandMap() As Integer
        Ui.WhenFileDialog(TestData.LandMap(Path.Combine(Folder, "a0001-學府段.shp")))
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        Return LayerNamed("a0001-學府段")
    End Function

    ''' <summary>The query results grid as field name → value.</summary>
    Private Function Results() As Dictionary(Of String, String)
        ' Column 0 holds the field name and column 1 its value; a name listed twice would make
        ' ToDictionary throw.
        Return Ui.Run(Function() DirectCast(Main.DGVidentifierInfo.DataSource, DataTable).Rows.Cast(Of DataRow).ToDictionary(Function(r) CStr(r(0)), Function(r) CStr(r(1))))
    End Function

    Private Function LineColor(ByVal layer As Integer, ByVal shape As Integer) As Color
        Return Ui.Run(Function() CType(Main.mapMain.ShapeLineColor(layer, shape), Color))
    End Function

    ''' <summary>
    ''' The click at (250150, 2700050) falls in the second parcel, index 1, which is listed with 地號
    ''' "2". Only that shape changes: its line colour becomes (255, 10, 10) and its width becomes
    ''' two more than the layer's, while shape 0 keeps its colour. Clearing the results must restore
    ''' the layer's colour and width.
    ''' </summary>
    <Fact>
    Public Sub PickingAParcelHighlightsAndListsItWithItsNumberDecryptedUntilTheResultsAreCleared()
        Dim lm As Integer = AddLandMap()
        Dim before As Color = LineColor(lm, 1)
        Dim width As Single = Ui.Run(Function() Main.mapMain.ShapeLayerLineWidth(lm))
        Ui.Run(Sub() Main.LandMapIdentify.PerformClick())
        Dim p As Drawing.Point = PixelOf(250150, 2700050)
        ClickMap(p.X, p.Y)
        Assert.Equal("2", Results()("地號"))
        Assert.Equal("大安區", Results()("鄉鎮市區"))
        Assert.Equal(Color.FromArgb(255, 10, 10).ToArgb(), LineColor(lm, 1).ToArgb())
        Assert.Equal(width + 2, Ui.Run(Function() Main.mapMain.ShapeLineWidth(lm, 1)))
        Assert.Equal(before.ToArgb(), LineColor(lm, 0).ToArgb())

        Ui.Run(Sub() Main.CleanIdentifier.PerformClick())
        Assert.Equal(before.ToArgb(), LineColor(lm, 1).ToArgb())
        Assert.Equal(width, Ui.Run(Function() Main.mapMain.ShapeLineWidth(lm, 1)))
    End Sub

    <Fact>
    Public Sub APickBesideAParcelInsideItsBoxFindsNothing()
        Dim file As String = TestData.LandMap(Path.Combine(Folder, "a0001-學府段.shp"))
        ' Parcel 1 becomes the triangle below the line from (250000, 2700100) to (250100, 2700000).
        Dim sf As New MapWinGIS.Shapefile
        sf.Open(file)
        sf.Shape(0).Point(2).y = 2700000
        sf.StopEditingShapes(True, True)
        Ui.WhenFileDialog(file)
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        Dim lm As Integer = LayerNamed("a0001-學府段")
        Dim before As Color = LineColor(lm, 0)
        Ui.Run(Sub() Main.LandMapIdentify.PerformClick())
        ' Relative to (250000, 2700000), the pick is at (80, 80). Since 80 + 80 = 160 > 100, it
        ' lies above the triangle's edge but inside its 100 × 100 box, so nothing may be
        ' highlighted or listed.
        Dim p As Drawing.Point = PixelOf(250080, 2700080)
        ClickMap(p.X, p.Y)
        Assert.Equal(before.ToArgb(), LineColor(lm, 0).ToArgb())
        Assert.Null(Ui.Run(Function() Main.DGVidentifierInfo.DataSource))
    End Sub

    <Fact>
    Public Sub ATypedLandNumberIsFoundZoomedToAndListed()
        Dim lm As Integer = AddLandMap()
        Dim listed() As String = Nothing
        Ui.WhenShown(Of GARNEVIO.frmIdentifierByLandNum)(Sub(f)
                                                             ' The dropdown must list all three land numbers
                                                             ' decrypted.
                                                             listed = f.cbLandID.Items.Cast(Of String).ToArray()
                                                             f.tbLindNumInstert.Text = "2"
                                                             f.btOK.PerformClick()
                                                             f.tbLindNumInstert.Text = "9"
                                                             f.btOK.PerformClick()
                                                             ' "2" finds a parcel, "9" is typed next, and OK is
                                                             ' pressed once more. Across these, only the one
                                                             ' message asking for a number may appear, and the
                                                             ' results and highlight must still show parcel 2.
                                                             f.btOK.PerformClick()
                                                             f.btCancel.PerformClick()
                                                         End Sub)
        Ui.Run(Sub() Main.IconKeyinIdentify.PerformClick())
        Assert.Equal({"1", "2", "3"}, listed)
        Assert.Equal("2", Results()("地號"))
        Assert.Equal(Color.FromArgb(255, 10, 10).ToArgb(), LineColor(lm, 1).ToArgb())
        Dim box() As Double = MapBox()
        ' The map is centred on (250150, 2700050), the point the pick test clicks inside parcel 2.
        Assert.Equal(250150, (box(0) + box(2)) / 2, 3)
        Assert.Equal(2700050, (box(1) + box(3)) / 2, 3)
        Assert.Equal({"注意!: 您尚未選擇或輸入欲查詢的地號!" & vbLf & "請重新輸入!"}, Ui.Messages.ToArray())
    End Sub

    <Fact>
    Public Sub AValueOfAFieldIsFoundZoomedToAndListed()
        ' A second field, 深度, is empty for the second well.
        Dim wells As New MapWinGIS.Shapefile
        wells.Open(TestData.Polygons(Path.Combine(Folder, "wells.shp"), 250000, 2700000, 3))
        wells.EditInsertField(New MapWinGIS.Field With {.Name = "深度", .Type = MapWinGIS.FieldType.INTEGER_FIELD, .Width = 5}, 1)
        wells.EditCellValue(1, 0, 5)
        wells.EditCellValue(1, 2, 7)
        wells.StopEditingTable(True)
        Ui.WhenFileDialog(wells.Filename)
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        Dim layer As Integer = LayerNamed("wells")
        Dim values(), depths() As String
        Ui.WhenShown(Of GARNEVIO.frmIdentifierByField)(Sub(f)
                                                           ' Choosing field 1 and then field 0 shows that the
                                                           ' value list is refilled on each change. It keeps
                                                           ' one entry per row in row order, so the depths read
                                                           ' 5, "", 7, with the empty one included.
                                                           f.cbSelectedField.SelectedIndex = 1
                                                           depths = f.cbSelectedData.Items.Cast(Of String).ToArray()
                                                           f.cbSelectedField.SelectedIndex = 0
                                                           values = f.cbSelectedData.Items.Cast(Of String).ToArray()
                                                           f.cbSelectedData.SelectedIndex = 2
                                                           ' Picking index 2 finds "p2", highlights shape 2 and
                                                           ' moves the view so that its left edge passes
                                                           ' 250050.
                                                           f.btOK.PerformClick()
                                                           f.btCancel.PerformClick()
                                                       End Sub)
        Ui.Run(Sub() Main.IconIdentifyByField.PerformClick())
        Assert.Equal({"p0", "p1", "p2"}, values)
        Assert.Equal({"5", "", "7"}, depths)
        Assert.Equal("p2", Results()("名稱"))
        Assert.Equal(Color.FromArgb(255, 10, 10).ToArgb(), LineColor(layer, 2).ToArgb())
        Assert.True(MapBox()(0) > 250050)
    End Sub

    <Fact>
    Public Sub TheAttributeTableShowsTheLandNumbersDecrypted()
        AddLandMap()
        Dim numbers() As String = Nothing
        Ui.WhenShown(Of GARNEVIO.frmLayerDataGridView)(Sub(f)
                                                           ' Reads the 地號 column of the first three rows by
                                                           ' column name; the values must come out as 1, 2 and
                                                           ' 3.
                                                           numbers = Enumerable.Range(0, 3).Select(Function(r) CStr(f.DataGridView1("地號", r).Value)).ToArray()
                                                           f.Close()
                                                       End Sub)
        Ui.Run(Sub() Main.mnuExportToExcel.PerformClick())
        Assert.Equal({"1", "2", "3"}, numbers)
    End Sub

    <Fact>
    Public Sub TheLicenceWindowShowsThisMachinesCodeAndRefusesAnEmptyOrWrongKey()
        ' The machine code comes from the first interface with a non-empty physical address.
        Dim mac As String = NetworkInterface.GetAllNetworkInterfaces().Select(Function(n) n.GetPhysicalAddress().ToString()).First(Function(a) a <> "")
        ' The passphrase is the two characters from index 2, then the character at index Length −
        ' 3, then a fixed suffix; for a 12-character address, these are indices 2, 3 and 9. The
        ' window must show the address encrypted under this passphrase.
        Dim phrase As String = mac.Substring(2, 2) & mac.Substring(mac.Length - 3, 1) & "SALT_PLACEHOLDER"
        Dim shown As String = Nothing, stillOpen As Boolean
        Ui.WhenShown(Of GARNEVIO.frmProductLicenses)(Sub(f)
                                                         shown = f.tbNeedNum.Text
                                                         f.txtboxLicensesKeyin.Text = ""
                                                         f.btnLicensesOK.PerformClick()
                                                         ' A key encrypted under another passphrase is
                                                         ' refused just as the empty one is; each gives its
                                                         ' own message, in that order, and the form stays
                                                         ' open.
                                                         f.txtboxLicensesKeyin.Text = YSTCTools.YSTCTools.Encrypt("範例軟體公司版權所有,1,2", "another machine")
                                                         f.btnLicensesOK.PerformClick()
                                                         stillOpen = f.Visible
                                                         f.Close()
                                                     End Sub)
        Ui.Run(Sub() GARNEVIO.My.MyProject.Forms.frmProductLicenses.ShowDialog())
        Assert.Equal(YSTCTools.YSTCTools.Encrypt(mac, phrase), shown)
        Assert.True(stillOpen)
        Assert.Equal({"注意: 您尚未輸入授權碼! 請重新輸入!", "授權碼錯誤: 無效的授權碼!請重新輸入或電洽經銷商由經銷商為您排除此狀況!"}, Ui.Messages.ToArray())
    End Sub

End Class
