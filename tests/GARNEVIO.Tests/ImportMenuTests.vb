Imports MapWinGIS

''' <summary>The import menu's air photos, CSV points and GPS tracks.</summary>
Public Class ImportMenuTests
    Inherits MainWindowTest

    ''' <summary>
    ''' Output files of a test, queued for deletion when the test object is disposed.
    ''' </summary>
    Private ReadOnly m_Made As New List(Of String)

    Public Overrides Sub Dispose()
        For Each f As String In m_Made
            ' Only files that were actually written are deleted.
            If File.Exists(f) Then File.Delete(f)
        Next
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub AnAirPhotoIsPlacedByItsWorldFileAndAMissingOneIsReported()
        ' A red picture of 20 x 10 pixels of 10 m, its upper left pixel centred on (250005, 2700095).
        Dim photo As String = Path.Combine(Folder, "photo.tif")
        Using bmp As New Bitmap(20, 10)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Red)
            End Using
            bmp.Save(photo, Imaging.ImageFormat.Tiff)
        End Using
        ' The world file gives 10 m pixels, with y decreasing downward from the upper-left pixel
        ' centre.
        File.WriteAllLines(Path.Combine(Folder, "photo.tfw"), {"10", "0", "0", "-10", "250005", "2700095"})
        Ui.WhenFileDialog(photo)
        Ui.Run(Sub() Main.AddAirPhotoToolStripMenuItem.PerformClick())
        Dim layer As Integer = LayerNamed("photo")
        Ui.Run(Sub()
                   Assert.IsType(Of MapWinGIS.Image)(Main.mapMain.GetObject(layer))
                   ' An air photo goes into legend group 0.
                   Assert.Equal(0, Main.Legend1.Layers.GroupOf(layer))
               End Sub)
        Dim box() As Double = MapBox()
        ' 20 pixels of 10 m span 250000 to 250200, with the first pixel centre at 250005 less half
        ' a pixel. The 10 rows span 2700000 to 2700100. The view must cover all of it.
        Assert.True(box(0) <= 250000 And box(2) >= 250200 And box(1) <= 2700000 And box(3) >= 2700100)
        ' Zooming out puts both sample points, one on each side of the picture's east edge, inside
        ' the snapshot.
        Ui.Run(Sub() Main.mapMain.ZoomOut(0.5))
        ' 250190 lies in the last pixel column, 250190 to 250200. 250210 lies 10 m beyond the east
        ' edge.
        Dim inside As Drawing.Point = PixelOf(250190, 2700010), outside As Drawing.Point = PixelOf(250210, 2700010)
        Dim shot As Bitmap = Ui.Run(Function() Main.mapMain.SnapShot(Main.mapMain.Extents).Picture)
        Assert.Equal(Color.Red.ToArgb(), shot.GetPixel(inside.X, inside.Y).ToArgb())
        Assert.NotEqual(Color.Red.ToArgb(), shot.GetPixel(outside.X, outside.Y).ToArgb())

        Dim project As String = Path.Combine(Folder, "photos.prj")
        ' An old-style project naming a picture file that does not exist.
        File.WriteAllLines(project, {"1", "<Group Name 0 1>航照圖", "1  0," & Path.Combine(Folder, "gone.tif")})
        Ui.WhenFileDialog(project)
        Ui.Run(Sub() Main.MenuOpenOld.PerformClick())
        ' Pumping lets the failure message be shown before it is checked.
        Ui.Pump()
        Assert.Contains("檔案匯入失敗!: " & Path.Combine(Folder, "gone.tif") & "  檔案不存在!", Ui.Messages)
    End Sub

    <Fact>
    Public Sub CsvPointsBecomeAPointLayerAndABadLineIsReported()
        Dim good As String = Path.Combine(Folder, "wells.csv"), bad As String = Path.Combine(Folder, "broken.csv")
        File.WriteAllLines(good, {"W1,250010.12345,2700020.5", "W2,250030,2700040"})
        ' "abc" cannot be read as an easting, so the second file cannot be converted.
        File.WriteAllLines(bad, {"B1,250000,2700000", "B2,abc,2700000"})
        ' The output is named after the CSV with _csvPoints appended, inside the data folder's
        ' OtherMap.
        Dim output As String = Program.DataDir & "/OtherMap/wells_csvPoints"
        m_Made.AddRange({".shp", ".shx", ".dbf"}.Select(Function(e) output & e))
        Ui.WhenFileDialog(good, bad)
        Ui.Run(Sub() Main.AddCSV2SHP.PerformClick())
        Ui.Pump()
        ' Exactly two messages appear: the error for the broken file, then the completion notice.
        Assert.Equal(2, Ui.Messages.Count)
        Assert.EndsWith(": 開啟檔案錯誤!!", Ui.Messages(0))
        Assert.Equal("資料匯入完成!: 所有檔案轉檔完成!!!", Ui.Messages(1))
        ' The broken file leaves no output layer.
        Assert.False(File.Exists(Program.DataDir & "/OtherMap/broken_csvPoints.shp"))

        Dim sf As New Shapefile
        Assert.True(sf.Open(output & ".shp"))
        Assert.Equal(ShpfileType.SHP_POINT, sf.ShapefileType)
        Assert.Equal({"ID", "X坐標", "Y坐標", "匯入日期"}, Enumerable.Range(0, sf.NumFields).Select(Function(i) sf.Field(i).Name).ToArray())
        ' Each point goes in front, so the rows come in the reverse of the file's order.
        Assert.Equal({"W2", "W1"}, {sf.CellValue(0, 0), sf.CellValue(0, 1)})
        ' The coordinate cells are text rounded to three decimals, 250010.12345 becoming
        ' 250010.123, while the point's geometry keeps all five decimals.
        Assert.Equal({"250010.123", "2700020.5"}, {sf.CellValue(1, 1), sf.CellValue(2, 1)})
        Assert.Equal(250010.12345, sf.Shape(1).Point(0).x, 5)
        ' The import date cell is expected to hold the time of this run.
        Assert.True(Date.Parse(sf.CellValue(3, 1)) > Now.AddMinutes(-5))
        Assert.True(LayerNamed("wells_csvPoints") >= 0)
    End Sub

    <Fact>
    Public Sub GpsTracksAreListedAddedAsTheTrackLineAndDeleted()
        ' A unique track name, so the list lookup and the deletion touch only this test's file.
        Dim trip As String = "t" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' A data folder whose name is longer than the usual one.
        Ui.Run(Sub() Main.DataDir = Folder)
        Dim trackFile As String = Folder & "/GPSTrack/" & trip & ".trk"
        Directory.CreateDirectory(Folder & "/GPSTrack")
        ' Track lines are "index,north,east", the format the GPS window records.
        File.WriteAllLines(trackFile, {"1,2700000,250000", "2,2700010,250020", "3,2700030,250025"})
        Dim form As GARNEVIO.frmAddGPSTracks = Nothing
        ' The earlier track is taken off the map when it is added again, after a layer below it was removed.
        Ui.WhenFileDialog(TestData.Polygons(Path.Combine(Folder, "roads.shp"), 250000, 2700000), TestData.Polygons(Path.Combine(Folder, "wells.shp"), 250000, 2700000))
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        Ui.Run(Sub()
                   Main.AddGPSTracks.PerformClick()
                   form = GARNEVIO.My.MyProject.Forms.frmAddGPSTracks
                   form.lbGPSTracks.SelectedItem = trip
                   ' The first add puts the track on the map before the roads layer is removed.
                   form.btAdd.PerformClick()
               End Sub)
        Dim roads As Integer = LayerNamed("roads")
        Ui.Run(Sub()
                   Main.Legend1.SelectedLayer = roads
                   Main.removeLayer.PerformClick()
               End Sub)
        Ui.Run(Sub()
                   Main.AddGPSTracks.PerformClick()
                   form = GARNEVIO.My.MyProject.Forms.frmAddGPSTracks
                   Assert.Contains(trip, form.lbGPSTracks.Items.Cast(Of String))
                   form.lbGPSTracks.SelectedItem = trip
                   ' Adding the same track again must replace the earlier line, not duplicate it.
                   form.btAdd.PerformClick()
               End Sub)
        Dim layer As Integer = LayerNamed("gpstrack")
        Ui.Run(Sub()
                   Dim sf As Shapefile = Main.mapMain.GetObject(layer)
                   Assert.Equal(ShpfileType.SHP_POLYLINE, sf.ShapefileType)
                   Assert.Equal(1, sf.NumShapes)
                   Assert.Equal(trip, sf.CellValue(0, 0))
                   ' The points come in the reverse of the file's order, with x taken from the
                   ' third column and y from the second.
                   Assert.Equal({250025.0, 250020.0, 250000.0}, Enumerable.Range(0, 3).Select(Function(i) sf.Shape(0).Point(i).x).ToArray())
                   Assert.Equal({2700030.0, 2700010.0, 2700000.0}, Enumerable.Range(0, 3).Select(Function(i) sf.Shape(0).Point(i).y).ToArray())
                   Assert.Equal(1, Main.Legend1.Layers.GroupOf(layer))
                   Assert.Equal(Color.Red.ToArgb(), CType(Main.mapMain.ShapeLayerLineColor(layer), Color).ToArgb())
                   ' Only one layer is named gpstrack among handles 0 to 99, so the earlier track
                   ' was taken off.
                   Assert.Equal(1, Enumerable.Range(0, 100).Count(Function(h) Main.mapMain.LayerName(h) = "gpstrack"))
               End Sub)
        ' The deletion asks for confirmation, and the answer is OK.
        Ui.WhenMessage(DialogResult.OK)
        Ui.Run(Sub() form.btDelete.PerformClick())
        ' Deleting removes the file from disk as well as from the list.
        Assert.False(File.Exists(trackFile))
        Assert.DoesNotContain(trip, Ui.Run(Function() form.lbGPSTracks.Items.Cast(Of String).ToArray()))
        Assert.Contains("刪除軌跡資料檔: 即將刪除" & trip & "軌跡資料檔!", Ui.Messages)
    End Sub

End Class
