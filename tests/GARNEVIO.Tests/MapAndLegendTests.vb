Imports MapWinGIS

''' <summary>The map and legend jobs of the main window, started from its menus and toolbar.</summary>
Public Class MapAndLegendTests
    Inherits MainWindowTest

    ''' <summary>
    ''' Pixel height taken for one legend row: a right-click at y = RowHeight + 5 = 23 falls inside
    ''' the second row from the top.
    ''' </summary>
    Private Const RowHeight As Integer = 18

    ''' <summary>
    ''' Sends all files through one file dialog and one click of the add-shapefile button, then
    ''' returns each layer's handle in argument order, found by the file name without its extension
    ''' ("a.shp" gives "a").
    ''' </summary>
    Private Function AddLayers(ByVal ParamArray files() As String) As Integer()
        Ui.WhenFileDialog(files)
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        Return files.Select(Function(f) LayerNamed(Path.GetFileNameWithoutExtension(f))).ToArray()
    End Function

    Private Function Labels(ByVal layer As Integer) As String()
        Return Ui.Run(Function() Main.mapMain.LayerList(layer).Labels.Select(Function(l) l.Text).ToArray())
    End Function

    ''' <summary>Map units per pixel across the map.</summary>
    Private Function UnitsPerPixel() As Double
        ' Box width in map units over client width in pixels: 1000 units across 500 pixels gives
        ' 2. The measure tests use this one figure both across and down, so they rely on the map
        ' having the same scale on both axes.
        Dim box() As Double = MapBox()
        Return (box(2) - box(0)) / Ui.Run(Function() Main.mapMain.ClientSize.Width)
    End Function

    ''' <summary>
    ''' The land map must join group handle 2 and the plain polygons group handle 1, the handles the
    ''' group-menu test calls 地籍圖 and 其它參考地圖; only the land map gets labels, its three parcel
    ''' numbers.
    ''' </summary>
    <Fact>
    Public Sub ShapefilesFromTheImportMenuLandInTheirGroupsLabelledFromTheirLabelFiles()
        Dim landMap As String = TestData.LandMap(Path.Combine(Folder, "a0001-學府段.shp"))
        Dim roads As String = TestData.Polygons(Path.Combine(Folder, "roads.shp"), 250000, 2700200)
        Ui.WhenFileDialog(landMap, roads)
        Ui.Run(Sub() Main.AddShapeFileToolStripMenuItem.PerformClick())
        Dim lm As Integer = LayerNamed("a0001-學府段"), rd As Integer = LayerNamed("roads")
        Ui.Run(Sub()
                   Assert.Equal(2, Main.Legend1.Layers.GroupOf(lm))
                   Assert.Equal(1, Main.Legend1.Layers.GroupOf(rd))
                   Assert.True(Main.mapMain.LayerVisible(lm) And Main.mapMain.LayerVisible(rd))
               End Sub)
        Assert.Equal({"1", "2", "3"}, Labels(lm))
        Assert.Empty(Labels(rd))
    End Sub

    <Fact>
    Public Sub AMissingShapefileIsReportedAndNothingIsAdded()
        ' Called directly with group handle 1 and a path that was never written; the report must
        ' start with the failure heading and name the file, and the legend must stay empty.
        Ui.Run(Sub() Main.AddShapeFile(Path.Combine(Folder, "gone.shp"), 1))
        Ui.Pump()
        Assert.Contains(Ui.Messages, Function(m) m.StartsWith("檔案匯入失敗!") And m.Contains("gone.shp 檔案不存在!"))
        Assert.Equal(0, Ui.Run(Function() Main.Legend1.Layers.Count))
    End Sub

    <Fact>
    Public Sub ZoomingInThenToAllAndToTheSelectedLayer()
        Dim layers() As Integer = AddLayers(TestData.Polygons(Path.Combine(Folder, "a.shp"), 250000, 2700000), TestData.Polygons(Path.Combine(Folder, "b.shp"), 251000, 2701000))
        Dim whole() As Double = MapBox()
        ' MapBox is read as min x, min y, max x, max y; zoom to all must cover both layers,
        ' reaching at least 90 east and 40 north of the second file's corner.
        Assert.True(whole(0) <= 250000 And whole(2) >= 251090 And whole(1) <= 2700000 And whole(3) >= 2701040)
        Ui.Run(Sub() Main.ZoomInToolStripMenuItem.PerformClick())
        ClickMap(100, 100)
        Assert.True(MapBox()(2) - MapBox()(0) < whole(2) - whole(0))
        Ui.Run(Sub() Main.MapZoomToAll.PerformClick())
        ' Zoom to all must give back exactly the first box, with no tolerance.
        Assert.Equal(whole, MapBox())
        Ui.Run(Sub()
                   Main.Legend1.SelectedLayer = layers(1)
                   Main.IconZoomToLayer.PerformClick()
               End Sub)
        Dim onLayer() As Double = MapBox()
        ' Zoom to layer must cover the selected second layer but not the first: its left edge must
        ' lie between 250500 and 251000, east of the first layer's corner at 250000.
        Assert.True(onLayer(0) <= 251000 And onLayer(2) >= 251090 And onLayer(0) > 250500)
    End Sub

    <Fact>
    Public Sub StatusBarShowsThePointerAndTheScaleAndLabelsShowOnlyInsideTheirScaleRange()
        Dim lm As Integer = AddLayers(TestData.LandMap(Path.Combine(Folder, "a0001-學府段.shp")))(0)
        MoveOnMap(0, 0)
        Dim box() As Double = MapBox()
        Ui.Run(Sub()
                   ' The pointer is on the top-left pixel, so X is the box's min x and Y its max
                   ' y, because map y grows upward; both are rounded to two places.
                   Assert.Equal("X坐標: " & Math.Round(box(0), 2), Main.sbXToolStripStatusLabel1.Text)
                   Assert.Equal("Y坐標: " & Math.Round(box(3), 2), Main.sbYToolStripStatusLabel1.Text)
                   ' This is the paper width in metres at 96 pixels an inch: 960 pixels are 10 in,
                   ' 25.4 cm, 0.254 m. The scale divides the ground width by it, so 1000 m across
                   ' gives CInt(3937.0) = 3937.
                   Dim metresAcross As Double = Main.mapMain.Width / 96 * 2.54 / 100
                   Assert.Equal("比例尺 1 : " & CInt((box(2) - box(0)) / metresAcross), Main.showScale.Text)
                   Assert.True(Main.mapMain.LayerLabelsVisible(lm))
               End Sub)
        ' Each click of the zoom-out tool widens the view by 30%; ten of them pass 1 : 5000.
        Ui.Run(Sub() Main.MapZoomOut.PerformClick())
        ' The widening compounds: 1.3 to the tenth power is about 13.8 times the first width.
        For i As Integer = 1 To 10
            ClickMap(100, 100)
        Next
        Ui.Run(Sub()
                   Assert.True(CInt(Main.showScale.Text.Split(":"c)(1)) > 5000)
                   Assert.False(Main.mapMain.LayerLabelsVisible(lm))
               End Sub)
    End Sub

    ''' <summary>
    ''' Runs on the window's starting groups with no layers loaded. The right-click selects handle
    ''' 1, and the rename, fold, move and remove items act on that group. Positions count from the
    ''' bottom: handle 1 starts at 1, one move up takes it to 2 at the top, and two moves down take
    ''' it to 0.
    ''' </summary>
    <Fact>
    Public Sub LegendGroupMenuRenamesFoldsMovesAddsAndRemovesGroups()
        ' The rows from the top are 地籍圖 (handle 2), 其它參考地圖 (1) and 航照圖 (0); a click picks one.
        Ui.Run(Sub() Mouse(Main.Legend1, "OnMouseDown", MouseButtons.Right, 20, RowHeight + 5))
        Ui.WhenShown(Of GARNEVIO.InputForm)(Sub(f)
                                                f.tbInputName.Text = "道路"
                                                f.btOK.PerformClick()
                                            End Sub)
        Ui.Run(Sub()
                   Main.ContextMenu1.Close()
                   Main.menuRenameGroup.PerformClick()
               End Sub)
        Ui.Run(Sub()
                   Dim groups As LegendControl.Groups = Main.Legend1.Groups
                   Assert.Equal("道路", groups.ItemByHandle(1).Text)
                   Main.menuCollapseGroup.PerformClick()
                   Assert.False(groups.ItemByHandle(1).Expanded)
                   Main.menuExpandGroup.PerformClick()
                   Assert.True(groups.ItemByHandle(1).Expanded)
                   Main.menuCollapseAll.PerformClick()
                   Assert.True(Enumerable.Range(0, groups.Count).All(Function(i) Not groups(i).Expanded))
                   Main.menuExpandAll.PerformClick()
                   Assert.True(Enumerable.Range(0, groups.Count).All(Function(i) groups(i).Expanded))
                   Main.MoveGroupUp.PerformClick()
                   Assert.Equal(2, groups.PositionOf(1))
                   Main.MoveGroupDown.PerformClick()
                   Main.MoveGroupDown.PerformClick()
                   Assert.Equal(0, groups.PositionOf(1))
                   Main.menuAddGroup.PerformClick()
                   ' The added group comes fourth, at index 3, and does not take the selection:
                   ' the remove that follows still deletes handle 1 and leaves three groups.
                   Assert.Equal("新增群組", groups(3).Text)
                   Main.menuRemoveGroup.PerformClick()
                   Assert.False(groups.IsValidHandle(1))
                   Assert.Equal(3, groups.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub LegendLayerMenuRenamesZoomsRemovesAndClearsAfterAsking()
        Dim layers() As Integer = AddLayers(TestData.Polygons(Path.Combine(Folder, "a.shp"), 250000, 2700000), TestData.Polygons(Path.Combine(Folder, "b.shp"), 252000, 2702000))
        Dim defaultName As String = Nothing
        Ui.WhenShown(Of GARNEVIO.InputForm)(Sub(f)
                                                defaultName = f.tbInputName.Text
                                                f.tbInputName.Text = "水圳"
                                                f.btOK.PerformClick()
                                            End Sub)
        Ui.Run(Sub()
                   Main.Legend1.SelectedLayer = layers(0)
                   Main.menuRenameLayer.PerformClick()
               End Sub)
        ' The rename form must open showing the current name "a". The later items act on the first
        ' layer, which is still selected: zoom to layer stops short of the second layer at 252000,
        ' and remove leaves only "b".
        Assert.Equal("a", defaultName)
        Assert.Equal("水圳", Ui.Run(Function() Main.mapMain.LayerName(layers(0))))

        Ui.Run(Sub() Main.ZoomToLayerToolStripMenuItem.PerformClick())
        Assert.True(MapBox()(2) < 252000)

        Ui.Run(Sub() Main.removeLayer.PerformClick())
        Assert.Equal({"b"}, Ui.Run(Function() Main.mapMain.LayerList.Values.Select(Function(l) l.Name).ToArray()))

        ' Messages are recorded as caption, ": ", text. Answering No to the clear-all question
        ' keeps the layer, and Yes removes it.
        Ui.WhenMessage(DialogResult.No)
        Ui.Run(Sub() Main.clearAllLayers.PerformClick())
        Assert.Equal(1, Ui.Run(Function() Main.Legend1.Layers.Count))
        Ui.WhenMessage(DialogResult.Yes)
        Ui.Run(Sub() Main.clearAllLayers.PerformClick())
        Assert.Equal(0, Ui.Run(Function() Main.Legend1.Layers.Count))
        Assert.Contains("清除所有圖層: 您確定要清除所有圖層嗎?", Ui.Messages)
    End Sub

    <Fact>
    Public Sub MeasuringALengthAddsEachSegmentUntilADoubleClick()
        AddLayers(TestData.Polygons(Path.Combine(Folder, "a.shp"), 250000, 2700000))
        Dim upp As Double = UnitsPerPixel()
        Ui.Run(Sub() Main.LengthMeasure.PerformClick())
        ClickMap(100, 100)
        MoveOnMap(400, 100)
        ClickMap(400, 100)
        MoveOnMap(400, 500)
        ClickMap(400, 500)
        ' Each leg is rounded to two places before the sum, and the sum is rounded again. At 2
        ' units a pixel, legs of 300 and 400 pixels give "總距離 = 1400 公尺" and the label "800m" for
        ' the second leg.
        Dim total As Double = Math.Round(Math.Round(300 * upp, 2) + Math.Round(400 * upp, 2), 2)
        Assert.StartsWith("總距離 = " & total & " 公尺", Ui.Run(Function() Main.DistToolStripStatusLabel1.Text))
        Dim segments() As String = Drawings().SelectMany(Function(d) d.Labels).Select(Function(l) l.Text).ToArray()
        Assert.Contains(Math.Round(400 * upp, 2) & "m", segments)
        Ui.Run(Sub() DoubleClick(Main.mapMain))
        ' The double-click ends the tool and restores the default map cursor.
        Assert.Equal(tkCursor.crsrMapDefault, Ui.Run(Function() Main.mapMain.MapCursor))
    End Sub

    <Fact>
    Public Sub MeasuringAnAreaLabelsItAtTheCentreOnADoubleClick()
        AddLayers(TestData.Polygons(Path.Combine(Folder, "a.shp"), 250000, 2700000))
        Dim upp As Double = UnitsPerPixel()
        Dim box() As Double = MapBox()
        Ui.Run(Sub() Main.AreaMeasure.PerformClick())
        For Each p As Drawing.Point In {New Drawing.Point(100, 100), New Drawing.Point(400, 100), New Drawing.Point(400, 300)}
            ClickMap(p.X, p.Y)
        Next
        ' The clicks make a right triangle with legs of 300 and 200 pixels: 30000 square pixels,
        ' or 120000 square units at 2 units a pixel.
        Dim area As Double = Math.Round(300 * 200 * upp * upp / 2, 2)
        Assert.StartsWith("面積= " & area & " 平方公尺", Ui.Run(Function() Main.DistToolStripStatusLabel1.Text))
        Ui.Run(Sub() DoubleClick(Main.mapMain))
        Dim label = Drawings().SelectMany(Function(d) d.Labels).Single(Function(l) l.Text.Contains("面積"))
        Assert.Equal(" 面積=" & area & "㎡", label.Text)
        ' The label sits at the centre of the clicked points' bounding box, pixel (250, 200), not
        ' at their mean (300, 166.7); it is measured from the box's left and top edges.
        Assert.Equal(box(0) + 250 * upp, label.X, 3)
        Assert.Equal(box(3) - 200 * upp, label.Y, 3)
    End Sub

    <Fact>
    Public Sub APointQueryLabelsTheClickedPointWithItsTWD97AndTWD67Coordinates()
        AddLayers(TestData.Polygons(Path.Combine(Folder, "a.shp"), 250000, 2700000))
        ' A view of a metre a pixel from (250000, 2700000) at its upper left corner.
        Ui.Run(Sub()
                   Dim view As New Extents
                   view.SetBounds(250000, 2700000 - Main.mapMain.ClientSize.Height, 0, 250000 + Main.mapMain.ClientSize.Width, 2700000, 0)
                   Main.mapMain.Extents = view
                   Main.mnPointIdentenifier.PerformClick()
               End Sub)
        ' At one unit a pixel, pixel (10, 20) is (250000 + 10, 2700000 − 20) = (250010, 2699980).
        ' The label carries that point, then its TWD67 form on a second line, and sits at that
        ' point.
        ClickMap(10, 20)
        Dim label = Drawings().SelectMany(Function(d) d.Labels).Single()
        Assert.Equal("TWD97(250010,2699980)" & vbNewLine & "TWD67(249180.721,2700185.147)", label.Text)
        Assert.Equal({250010.0, 2699980.0}, {label.X, label.Y})
    End Sub

End Class
