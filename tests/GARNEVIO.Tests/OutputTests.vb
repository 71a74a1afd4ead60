Imports System.Drawing.Printing

''' <summary>The attribute table and its export, the map picture export, printing and notes.</summary>
Public Class OutputTests
    Inherits MainWindowTest

    ''' <summary>
    ''' Sends one file through the add-shapefile button's file dialog and returns the new layer's
    ''' handle, found by the file name without its extension.
    ''' </summary>
    Private Function AddLayer(ByVal file As String) As Integer
        Ui.WhenFileDialog(file)
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        Return LayerNamed(Path.GetFileNameWithoutExtension(file))
    End Function

    <Fact>
    Public Sub TheAttributeTableListsTheLayersRowsAndExportsThemAsCsv()
        Ui.Run(Sub() Main.OpenAttributeData.PerformClick())
        ' With no layer loaded, the attribute table gives exactly one notice and nothing else.
        Assert.Equal({"注意!: 目前尚未匯入任何圖層!"}, Ui.Messages.ToArray())

        Dim wells As New MapWinGIS.Shapefile
        wells.Open(TestData.Polygons(Path.Combine(Folder, "wells.shp"), 250000, 2700000, 2))
        ' The first cell gets a comma and quotes, a,"b", so the export's quoting is exercised;
        ' StopEditingTable(True) saves the edit before the window opens the file.
        wells.EditCellValue(0, 0, "a,""b""")
        wells.StopEditingTable(True)
        AddLayer(wells.Filename)
        Dim csv As String = Path.Combine(Folder, "wells.csv")
        Dim shown()() As String = Nothing
        Ui.WhenFileDialog(csv)
        Ui.WhenShown(Of GARNEVIO.frmLayerDataGridView)(Sub(f)
                                                           ' The grid is read into rows of cell texts before
                                                           ' the export; with one field and two rows, it must
                                                           ' hold a,"b" and p1 unchanged.
                                                           shown = Enumerable.Range(0, f.DataGridView1.RowCount).Select(Function(r) Enumerable.Range(0, f.DataGridView1.ColumnCount).Select(Function(c) CStr(f.DataGridView1(c, r).Value)).ToArray()).ToArray()
                                                           f.mnExportToExcel.PerformClick()
                                                           f.mnExitFrm.PerformClick()
                                                       End Sub)
        Ui.Run(Sub() Main.OpenAttributeData.PerformClick())
        Assert.Equal({New String() {"a,""b"""}, New String() {"p1"}}, shown)
        ' Every field is quoted, with inner quotes doubled: a,"b" is written as "a,""b""" and p1
        ' as "p1"; blank lines are ignored.
        Assert.Equal({"""a,""""b""""""", """p1"""}, File.ReadAllLines(csv).Where(Function(l) l <> "").ToArray())
        Assert.Contains(Ui.Messages, Function(m) m.EndsWith(": 已將資料匯出至" & csv))

        ' A layer without rows exports an empty file.
        AddLayer(TestData.Polygons(Path.Combine(Folder, "empty.shp"), 250000, 2700000, 0))
        Dim none As String = Path.Combine(Folder, "empty.csv")
        Ui.WhenFileDialog(none)
        Ui.WhenShown(Of GARNEVIO.frmLayerDataGridView)(Sub(f)
                                                           f.mnExportToExcel.PerformClick()
                                                           f.mnExitFrm.PerformClick()
                                                       End Sub)
        Ui.Run(Sub() Main.OpenAttributeData.PerformClick())
        ' The text is trimmed before the check, so the file may hold only whitespace or line
        ' breaks.
        Assert.Equal("", File.ReadAllText(none).Trim())
    End Sub

    <Fact>
    Public Sub AnImageLayerHasNoAttributeTable()
        Dim photo As String = Path.Combine(Folder, "photo.tif")
        Using bmp As New Bitmap(4, 4)
            bmp.Save(photo, Imaging.ImageFormat.Tiff)
        End Using
        Ui.WhenFileDialog(photo)
        ' A 4 × 4 TIFF is loaded through the air-photo button; asking for the attribute table then
        ' gives only the notice that an image layer has no fields.
        Ui.Run(Sub() Main.IconAddAirPhoto.PerformClick())
        Ui.Run(Sub() Main.mnuExportToExcel.PerformClick())
        Assert.Equal({"注意!: 該圖層可能是影像圖層,沒有屬性欄位可顯示,請重新選取圖層!"}, Ui.Messages.ToArray())
    End Sub

    <Theory>
    <InlineData("map.png", New Byte() {&H89, &H50, &H4E, &H47})>
    <InlineData("map.xyz", New Byte() {&H42, &H4D})>
    Public Sub TheMapIsExportedAsAPictureInTheFormatOfTheTypedExtension(ByVal name As String, ByVal magic() As Byte)
        AddLayer(TestData.Polygons(Path.Combine(Folder, "wells.shp"), 250000, 2700000, 2))
        Ui.WhenFileDialog(Path.Combine(Folder, name))
        Ui.Run(Sub() Main.mnuExportToBitMap.PerformClick())
        ' Only the first magic.Length bytes are compared, so each case fixes the header its typed
        ' name must produce; the .xyz case shows that an unknown extension still writes a file.
        Assert.Equal(magic, File.ReadAllBytes(Path.Combine(Folder, name)).Take(magic.Length).ToArray())
        Assert.Contains(Ui.Messages, Function(m) m.EndsWith(": 影像已成功匯出!"))
    End Sub

    <Fact>
    Public Sub PageSetupCarriesIntoThePreviewOfTheMap()
        AddLayer(TestData.Polygons(Path.Combine(Folder, "wells.shp"), 250000, 2700000, 2))
        Dim pages As Integer = 0
        ' Counts PrintPage calls, so the test can tell that the preview drew at least one page.
        Ui.Run(Sub() AddHandler Main.PrintDocument.PrintPage, Sub(s, e) pages += 1)
        Ui.WhenDialog(Of PageSetupDialog)(Sub(d, f)
                                              ' The page-setup dialog's landscape button and OK
                                              ' button are reached by their field names.
                                              Ui.Field(Of RadioButton)(d, "radio_landscape").Checked = True
                                              Ui.Field(Of Button)(d, "button_ok").PerformClick()
                                          End Sub)
        Ui.Run(Sub() Main.mnuPageSet.PerformClick())
        Dim landscape As Boolean
        Ui.WhenShown(Of PrintPreviewDialog)(Sub(f)
                                                ' Waits for at least one page before reading the
                                                ' orientation, which must still be landscape after
                                                ' the setup dialog closed.
                                                Ui.WaitFor(Function() pages > 0)
                                                landscape = Main.PrintDocument.DefaultPageSettings.Landscape
                                                f.Close()
                                            End Sub)
        Ui.Run(Sub() Main.MenuPrintPreview.PerformClick())
        Assert.True(pages > 0)
        Assert.True(landscape)
        ' Neither page setup nor the preview may raise a message.
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub PrintingTheMapMakesAPdfOnThePrinter()
        AddLayer(TestData.Polygons(Path.Combine(Folder, "wells.shp"), 250000, 2700000, 2))
        ' The printer is expected to write its PDF under $HOME/PDF. A file counts only if it was
        ' written no earlier than one second before the click.
        Dim pdfs As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim before As Date = Now.AddSeconds(-1)
        Ui.Run(Sub() Main.MenuPrint.PerformClick())
        Dim until As Date = Now.AddSeconds(60)
        ' Polls every half second for up to a minute; Directory.Exists is checked first, so
        ' GetFiles is not called on a folder that does not exist.
        While Now < until And Not (Directory.Exists(pdfs) AndAlso Directory.GetFiles(pdfs, "*.pdf").Any(Function(p) File.GetLastWriteTime(p) >= before))
            Threading.Thread.Sleep(500)
        End While
        ' Exactly one new PDF may appear, and it must begin with "%PDF"; it is deleted so that a
        ' later run cannot match it.
        Dim printed As String = Directory.GetFiles(pdfs, "*.pdf").Where(Function(p) File.GetLastWriteTime(p) >= before).Single()
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(printed).Take(4).ToArray()))
        File.Delete(printed)
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub PrintByScaleSetsTheMapToTheGroundThatTheScaleFitsOnThePage()
        AddLayer(TestData.Polygons(Path.Combine(Folder, "wells.shp"), 250000, 2700000, 2))
        Dim before() As Double = MapBox()
        Dim pageWidth As Integer
        Dim previewed As Boolean
        Ui.WhenShown(Of GARNEVIO.frmPrintByScale)(Sub(f)
                                                      ' The page is turned in page setup, so its width is that of a turned page.
                                                      pageWidth = New PageSettings(f.PrintDocument1.PrinterSettings) With {.Landscape = True}.Bounds.Width
                                                      Ui.WhenDialog(Of PageSetupDialog)(Sub(d, s)
                                                                                            Ui.Field(Of RadioButton)(d, "radio_landscape").Checked = True
                                                                                            Ui.Field(Of Button)(d, "button_ok").PerformClick()
                                                                                        End Sub)
                                                      f.btPrinterSet.PerformClick()
                                                      ' "一千" is not a number, so it gives the one error
                                                      ' message; "1000" is then applied.
                                                      f.tbScaleSet.Text = "一千"
                                                      f.btScaleSet.PerformClick()
                                                      f.tbScaleSet.Text = "1000"
                                                      f.btScaleSet.PerformClick()
                                                      Ui.WhenShown(Of PrintPreviewDialog)(Sub(p)
                                                                                              ' Waits until the preview is visible and on its
                                                                                              ' first page before closing it.
                                                                                              Ui.WaitFor(Function() p.PrintPreviewControl.StartPage = 0 And p.Visible)
                                                                                              previewed = True
                                                                                              p.Close()
                                                                                          End Sub)
                                                      f.btPrintPreview.PerformClick()
                                                      ' Cancel closes the form, but the map keeps the
                                                      ' extent that the scale set.
                                                      f.btCancel.PerformClick()
                                                  End Sub)
        Ui.Run(Sub() Main.PrintByScale.PerformClick())
        Dim after() As Double = MapBox()
        ' Page setup rounds the margins through millimetres, so the page may come out a few hundredths of an inch wider.
        Assert.InRange(after(2) - after(0), (pageWidth - 100) / 3.93695 - 2, (pageWidth - 100) / 3.93695 + 2)
        ' The centre of the view must stay where it was, to six places.
        Assert.Equal((before(0) + before(2)) / 2, (after(0) + after(2)) / 2, 6)
        Assert.True(previewed)
        Assert.Equal({"錯誤: 比例尺必須是數字!請重新輸入!"}, Ui.Messages.ToArray())
    End Sub

    <Fact>
    Public Sub ANoteTakesTheClickedPointAndMarksIt()
        AddLayer(TestData.Polygons(Path.Combine(Folder, "wells.shp"), 250000, 2700000, 2))
        Ui.Run(Sub() Main.mnCreateNote.PerformClick())
        ClickMap(300, 200)
        Dim x, y As Double
        ' The expected texts are the map coordinates of the clicked pixel, as CStr writes them.
        Ui.Run(Sub() Main.mapMain.PixelToProj(300, 200, x, y))
        Dim note As GARNEVIO.frmCreateNotes = Ui.Run(Function() GARNEVIO.My.MyProject.Forms.frmCreateNotes)
        Ui.Run(Sub()
                   Assert.Equal(CStr(x), note.tbX.Text)
                   Assert.Equal(CStr(y), note.tbY.Text)
                   note.btClose.PerformClick()
               End Sub)
        ' Closing the note leaves one drawing layer with two items marking the point.
        Assert.Equal(2, Drawings().Single().Items.Count)
        ClickMap(100, 100)
        ' A click after the note is closed must not change the note's X.
        Assert.Equal(CStr(x), Ui.Run(Function() note.tbX.Text))
    End Sub

End Class
