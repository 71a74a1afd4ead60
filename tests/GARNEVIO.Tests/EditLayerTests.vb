Imports MapWinGIS

''' <summary>Moving and rotating a layer, its label settings, and the forestry layers.</summary>
Public Class EditLayerTests
    Inherits MainWindowTest

    ''' <summary>
    ''' Handle of the land-map layer under test. Tests look it up again by name after a cancel or
    ''' restore instead of reusing the old value.
    ''' </summary>
    Private m_Layer As Integer
    ''' <summary>
    ''' Path of the shapefile under test. Corner, SavedBox and LabelFile read the files beside it
    ''' straight from disk, so it must be set before any of them runs.
    ''' </summary>
    Private m_File As String

    ''' <summary>Adds the land map of three parcels from (250000, 2700000) and selects it.</summary>
    Private Sub AddLandMap()
        m_File = TestData.LandMap(Path.Combine(Folder, "A0001-學府段.shp"))
        ' The file answer is queued before the click because the add button opens its dialog
        ' inside Ui.Run, where the test cannot step in.
        Ui.WhenFileDialog(m_File)
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        ' The layer takes the file name without its extension, so the handle is found by that
        ' name.
        m_Layer = LayerNamed("A0001-學府段")
    End Sub

    ''' <summary>The lower left corner of a parcel and its view centre, on the map and in the file.</summary>
    Private Function Corner(ByVal parcel As Integer) As Double()
        ' The map's live shapefile is compared with a fresh copy opened from disk, so a move that
        ' is only drawn and never saved fails the assertion below.
        Dim shown As Shapefile = Ui.Run(Function() Main.mapMain.GetObject(m_Layer))
        Dim saved As New Shapefile
        saved.Open(m_File)
        Dim onMap As Extents = shown.Shape(parcel).Extents, inFile As Extents = saved.Shape(parcel).Extents
        Assert.Equal({onMap.xMin, onMap.yMin}, {inFile.xMin, inFile.yMin})
        ' Coordinates are rounded to six decimals so exact comparisons with whole metres are not
        ' upset by floating-point noise. Fields 10 and 11 hold the stored view centre. Unmoved,
        ' parcel 1 gives {250100, 2700000, 250150, 2700050}, the parcels being 100 m squares side
        ' by side.
        Return {Math.Round(onMap.xMin, 6), Math.Round(onMap.yMin, 6), CDbl(saved.CellValue(10, parcel)), CDbl(saved.CellValue(11, parcel))}
    End Function

    ''' <summary>Drags the selected layer with the move tool from pixel (100, 100) to (160, 130); returns the map distance, x and y.</summary>
    Private Function DragLayer() As Double()
        Dim x0, y0, x1, y1 As Double
        Ui.Run(Sub()
                   Main.MoveShapes.PerformClick()
                   ' Both end points are converted with the view as it stands before the drag, so
                   ' the returned offset is the map distance the drag should cover.
                   Main.mapMain.PixelToProj(100, 100, x0, y0)
                   Main.mapMain.PixelToProj(160, 130, x1, y1)
                   ' Down, move and up at the two pixels make one drag, and the layer is expected
                   ' to shift by the whole pixel offset in map units.
                   Mouse(Main.mapMain, "OnMouseDown", MouseButtons.Left, 100, 100)
                   Mouse(Main.mapMain, "OnMouseMove", MouseButtons.Left, 160, 130)
                   Mouse(Main.mapMain, "OnMouseUp", MouseButtons.Left, 160, 130)
               End Sub)
        ' Only {dx, dy} is returned. Callers add these to known starting coordinates to get the
        ' expected position.
        Return {x1 - x0, y1 - y0}
    End Function

    Private Function LabelFile() As String()
        ' Blank lines are dropped so a trailing newline does not add an empty element to the
        ' compared arrays. Each remaining line reads x,y,0,text.
        Return File.ReadAllLines(Path.ChangeExtension(m_File, ".lbt")).Where(Function(l) l <> "").ToArray()
    End Function

    <Fact>
    Public Sub ALayerMovedByTypedDistancesIsSavedWithItsLabelsAndCancellingRestoresIt()
        AddLandMap()
        Dim form As GARNEVIO.frmMoveSHP = Nothing
        Ui.Run(Sub()
                   Main.MoveShapes.PerformClick()
                   ' The move form is read from the My.Forms default instance, which is the one
                   ' MoveShapes shows, so the test can drive its controls directly.
                   form = GARNEVIO.My.MyProject.Forms.frmMoveSHP
                   form.RadioBtDistMove.Checked = True
                   form.tbDist.Text = "5"
                   ' One 5 m step left and two up shift the layer by (-5, +10). Parcel 1's corner
                   ' goes from (250100, 2700000) to (250095, 2700010), and its centre from
                   ' (250150, 2700050) to (250145, 2700060).
                   form.btMoveLeft.PerformClick()
                   form.btMoveUp.PerformClick()
                   form.btMoveUp.PerformClick()
               End Sub)
        ' Backups of all five files exist as soon as the first step is taken, before the session
        ' is ended.
        For Each ext As String In {".Shp.Bak", ".Shx.Bak", ".Dbf.Bak", ".Lbt.Bak", ".Lbs.Bak"}
            Assert.True(File.Exists(Path.ChangeExtension(m_File, ext)), ext)
        Next
        Assert.Equal({250095.0, 2700010.0, 250145.0, 2700060.0}, Corner(1))
        ' Ending the session writes the label file. Each label sits at its parcel's moved centre,
        ' e.g. parcel 1's at (250050 - 5, 2700050 + 10).
        Ui.Run(Sub() form.btEnd.PerformClick())
        Assert.Equal({"250045,2700060,0,1", "250145,2700060,0,2", "250245,2700060,0,3"}, LabelFile())
        ' The label texts are the parcel numbers, so the move kept the labelled field.
        Assert.Equal({"1", "2", "3"}, Ui.Run(Function() Main.mapMain.LayerList(m_Layer).Labels.Select(Function(l) l.Text).Distinct().ToArray()))

        Ui.Run(Sub()
                   ' This second session is opened from the toolbar button, which shows the same
                   ' move form.
                   Main.tsbMoveMap.PerformClick()
                   form = GARNEVIO.My.MyProject.Forms.frmMoveSHP
                   form.RadioBtDistMove.Checked = True
                   form.tbDist.Text = "20"
                   ' Right 20 and down 20 from the first result give (250115, 2699990).
                   form.btMoveRight.PerformClick()
                   form.btMoveDown.PerformClick()
               End Sub)
        Assert.Equal({250115.0, 2699990.0, 250165.0, 2700040.0}, Corner(1))
        Ui.Run(Sub()
                   ' Cancel puts the files back as they were when this session started, so the
                   ' layer returns to the first move's result, not to the generated position.
                   form.btCancel.PerformClick()
                   form.btEnd.PerformClick()
               End Sub)
        ' The layer is found again by name rather than by the old handle.
        m_Layer = LayerNamed("A0001-學府段")
        Assert.Equal({250095.0, 2700010.0, 250145.0, 2700060.0}, Corner(1))
        Assert.Equal({"250045,2700060,0,1", "250145,2700060,0,2", "250245,2700060,0,3"}, LabelFile())
        ' The labels stay switched on after the cancel.
        Assert.True(Ui.Run(Function() Main.mapMain.LayerLabelsVisible(m_Layer)))
    End Sub

    ''' <summary>
    ''' Reads the first shape's lower-left corner from disk. It serves layers without view-centre
    ''' fields, where Corner cannot be used.
    ''' </summary>
    Private Function SavedBox() As Double()
        Dim sf As New Shapefile
        sf.Open(m_File)
        Dim ext As Extents = sf.Shape(0).Extents
        Return {Math.Round(ext.xMin, 6), Math.Round(ext.yMin, 6)}
    End Function

    <Fact>
    Public Sub ALayerWithoutLabelFilesOrViewCentresIsMovedDraggedRotatedAndRestored()
        ' One polygon is generated at (250000, 2700000). The layer has no label files and no
        ' centre fields.
        m_File = TestData.Polygons(Path.Combine(Folder, "roads.shp"), 250000, 2700000, 1)
        AddLayerFile(m_File)
        Ui.Run(Sub()
                   Main.MoveShapes.PerformClick()
                   Dim form As GARNEVIO.frmMoveSHP = GARNEVIO.My.MyProject.Forms.frmMoveSHP
                   form.RadioBtDistMove.Checked = True
                   form.tbDist.Text = "5"
                   form.btMoveRight.PerformClick()
                   ' The file on disk already holds the 5 m shift while the form is still open, so
                   ' each step is saved at once.
                   Assert.Equal({250005.0, 2700000.0}, SavedBox())
                   form.btCancel.PerformClick()
                   form.btEnd.PerformClick()
               End Sub)
        Assert.Equal({250000.0, 2700000.0}, SavedBox())

        ' The drag result is compared after the same six-decimal rounding that SavedBox applies.
        Assert.Equal(Math.Round(250000 + DragLayer()(0), 6), SavedBox()(0))
        Ui.Run(Sub()
                   ' The drag left the move form open. Cancel and End put the layer back at
                   ' 250000.
                   GARNEVIO.My.MyProject.Forms.frmMoveSHP.btCancel.PerformClick()
                   GARNEVIO.My.MyProject.Forms.frmMoveSHP.btEnd.PerformClick()
               End Sub)

        ' A rotation with a bad angle saves no labels; a quarter turn is undone by restore.
        Dim form2 As GARNEVIO.frmRotateSHP = Nothing
        ' Rotation works on the legend's selected layer, so the roads layer is selected first.
        Dim roads As Integer = LayerNamed("roads")
        Ui.Run(Sub()
                   Main.Legend1.SelectedLayer = roads
                   Main.RotateShapes.PerformClick()
                   form2 = GARNEVIO.My.MyProject.Forms.frmRotateSHP
                   ' "x" is not a number, so the turn is refused with the first message checked at
                   ' the end.
                   form2.tbRotateAngle.Text = "x"
                   form2.btLeftRotate.PerformClick()
                   form2.btEnd.PerformClick()
               End Sub)
        Assert.False(File.Exists(Path.ChangeExtension(m_File, ".lbt")))
        Dim cx, cy As Double
        Ui.Run(Sub()
                   Main.RotateShapes.PerformClick()
                   form2 = GARNEVIO.My.MyProject.Forms.frmRotateSHP
               End Sub)
        ' Clicking the map while the rotate form is open sets the rotation centre to that point.
        ClickMap(200, 200)
        Ui.Run(Sub()
                   Main.mapMain.PixelToProj(200, 200, cx, cy)
                   form2.tbRotateAngle.Text = "90"
                   form2.btLeftRotate.PerformClick()
               End Sub)
        Dim turned() As Double = SavedBox()
        ' The square's top edge at y = 2700040 becomes its leftmost side after a left quarter
        ' turn. Its distance above the centre is subtracted from cx, checked to three decimals.
        Assert.Equal(cx - (2700040 - cy), turned(0), 3)
        Ui.Run(Sub()
                   ' The first restore undoes the turn. With no layer selected, the second restore
                   ' is refused with the second message.
                   form2.btrestore.PerformClick()
                   Main.Legend1.SelectedLayer = -1
                   form2.btrestore.PerformClick()
                   form2.btEnd.PerformClick()
               End Sub)
        Assert.Equal({250000.0, 2700000.0}, SavedBox())
        ' Exactly these two messages, in this order, were shown during the whole test, so none of
        ' the moves or drags raised one.
        Assert.Equal({"錯誤: 您尚未設定旋轉軸心或旋轉角度,或輸入格式錯誤,請重新設定!", "錯誤: 您尚未選取任何圖層或您所選定要平移的圖層無法被平移,請重新指定圖層!"}, Ui.Messages.ToArray())
    End Sub

    <Fact>
    Public Sub AMovedParcelKeepsItsHole()
        ' A land map of a single parcel is generated.
        m_File = TestData.LandMap(Path.Combine(Folder, "A0001-學府段.shp"), 1)
        ' A hole of 20 m from (250040, 2700040), counter-clockwise as a shapefile keeps holes.
        Dim sf As New Shapefile
        sf.Open(m_File)
        ' The outer ring's five points take indices 0 to 4, so the hole's part starts at 5, and
        ' its points are appended after them.
        sf.Shape(0).PartStarts.Add(5)
        For Each c As Double() In {New Double() {250040, 2700040}, New Double() {250060, 2700040}, New Double() {250060, 2700060}, New Double() {250040, 2700060}, New Double() {250040, 2700040}}
            sf.Shape(0).InsertPoint(New MapWinGIS.Point With {.x = c(0), .y = c(1)}, sf.Shape(0).numPoints)
        Next
        ' Saves the edited geometry to the file before the layer is loaded.
        sf.StopEditingShapes(True, True)
        Ui.WhenFileDialog(m_File)
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        Ui.Run(Sub()
                   Main.MoveShapes.PerformClick()
                   Dim form As GARNEVIO.frmMoveSHP = GARNEVIO.My.MyProject.Forms.frmMoveSHP
                   form.RadioBtDistMove.Checked = True
                   form.tbDist.Text = "5"
                   form.btMoveRight.PerformClick()
                   form.btEnd.PerformClick()
               End Sub)
        ' The result is read with NetTopologySuite, independently of MapWinGIS, to check that the
        ' ring structure survived the rewrite.
        Dim parcel As NetTopologySuite.Geometries.Geometry = NetTopologySuite.IO.Esri.Shapefile.ReadAllGeometries(m_File).Single()
        ' A single polygon shows the hole was kept inside the parcel rather than turned into a
        ' separate polygon.
        Assert.Equal(1, parcel.NumGeometries)
        Dim hole As NetTopologySuite.Geometries.Geometry = DirectCast(parcel.GetGeometryN(0), NetTopologySuite.Geometries.Polygon).InteriorRings.Single()
        ' The hole's left edge moved with the parcel: 250040 + 5.
        Assert.Equal(250045, hole.EnvelopeInternal.MinX, 6)
    End Sub

    <Fact>
    Public Sub ALayerDraggedOnTheMapMovesByTheDrag()
        AddLandMap()
        Dim d() As Double = DragLayer()
        Dim moved() As Double = Corner(0)
        ' The corner must match to six decimals, while the stored centre is compared to three.
        Assert.Equal(250000 + d(0), moved(0), 6)
        Assert.Equal(2700000 + d(1), moved(1), 6)
        Assert.Equal(250050 + d(0), moved(2), 3)
        ' Ending the drag session writes the label file.
        Ui.Run(Sub() GARNEVIO.My.MyProject.Forms.frmMoveSHP.btEnd.PerformClick())
        ' Label coordinates are written rounded to three decimals, so the expected text applies
        ' the same rounding.
        Assert.Equal(Math.Round(250050 + d(0), 3) & "," & Math.Round(2700050 + d(1), 3) & ",0,1", LabelFile()(0))
    End Sub

    <Fact>
    Public Sub MovingOrRotatingWithoutAShapefileLayerIsRefused()
        ' With no layer on the map, the move tool is refused with the first message.
        Ui.Run(Sub() Main.MoveShapes.PerformClick())
        Dim photo As String = Path.Combine(Folder, "photo.tif")
        ' A 4 by 4 TIFF is enough to add an image layer.
        Using bmp As New Bitmap(4, 4)
            bmp.Save(photo, Imaging.ImageFormat.Tiff)
        End Using
        Ui.WhenFileDialog(photo)
        Ui.Run(Sub()
                   Main.IconAddAirPhoto.PerformClick()
                   ' Rotate on the image layer is refused with the second message.
                   Main.RotateShapes.PerformClick()
               End Sub)
        Assert.Equal({"注意!: 目前尚未匯入任何圖層!", "注意!: 該圖層可能是影像圖層,本系統無法針對影像檔進行旋轉!"}, Ui.Messages.ToArray())
    End Sub

    <Fact>
    Public Sub ALayerRotatesAboutTheClickedCentreAndRestores()
        AddLandMap()
        Dim cx, cy As Double
        Dim form As GARNEVIO.frmRotateSHP = Nothing
        Ui.Run(Sub()
                   Main.RotateShapes.PerformClick()
                   form = GARNEVIO.My.MyProject.Forms.frmRotateSHP
               End Sub)
        ' Clicking with the rotate form open fills in its centre fields.
        ClickMap(200, 200)
        Ui.Run(Sub()
                   Main.mapMain.PixelToProj(200, 200, cx, cy)
                   ' The X field shows the clicked point's map coordinate as CStr formats it.
                   Assert.Equal(CStr(cx), form.tbCentroidX.Text)
                   form.tbRotateAngle.Text = "90"
                   form.btLeftRotate.PerformClick()
               End Sub)
        ' A quarter turn to the left takes (x, y) to (cx - (y - cy), cy + (x - cx)).
        Dim turned() As Double = Corner(0)
        Dim sf As New Shapefile
        sf.Open(m_File)
        Dim ext As Extents = sf.Shape(0).Extents
        ' The top edge y = 2700100 gives the leftmost x after the left turn, and the left edge x =
        ' 250000 gives the lowest y.
        Assert.Equal(cx - (2700100 - cy), ext.xMin, 3)
        Assert.Equal(cy + (250000 - cx), ext.yMin, 3)
        ' The view centre (250050, 2700050) turns with the parcel, checked to two decimals.
        Assert.Equal(cx - (2700050 - cy), turned(2), 2)
        Assert.Equal(cy + (250050 - cx), turned(3), 2)

        ' Restore brings back the original geometry and centres, and the layer is then found again
        ' by name.
        Ui.Run(Sub() form.btrestore.PerformClick())
        m_Layer = LayerNamed("A0001-學府段")
        Assert.Equal({250000.0, 2700000.0, 250050.0, 2700050.0}, Corner(0))
        Assert.True(Ui.Run(Function() Main.mapMain.LayerLabelsVisible(m_Layer)))

        Ui.Run(Sub()
                   form.tbRotateAngle.Text = "90"
                   ' A right quarter turn takes (x, y) to (cx + (y - cy), cy - (x - cx)). Because
                   ' restore came first, it starts from the original position.
                   form.btRightRotate.PerformClick()
                   form.btEnd.PerformClick()
               End Sub)
        ' Parcel 1's label starts at (250050, 2700050) and ends at its rotated centre, rounded to
        ' three decimals as the label file writes it.
        Assert.Equal(Math.Round(cx + (2700050 - cy), 3) & "," & Math.Round(cy - (250050 - cx), 3) & ",0,1", LabelFile()(0))
        ' Ending the session clears the form's rotate flag.
        Assert.False(Ui.Run(Function() form.chkRotateShape))
    End Sub

    <Fact>
    Public Sub LabelSettingsApplyToTheLayerAndComeBackWithIt()
        ' The section's name holds a comma, which its labels keep.
        m_File = TestData.LandMap(Path.Combine(Folder, "A0001-學府段.shp"))
        Dim sf As New Shapefile
        sf.Open(m_File)
        For i As Integer = 0 To sf.NumShapes - 1
            ' Field 4 is the one the label settings switch to below.
            sf.EditCellValue(4, i, "學,府")
        Next
        ' Saves the table edits before the layer is loaded.
        sf.StopEditingTable(True)
        AddLayerFile(m_File)
        m_Layer = LayerNamed("A0001-學府段")
        ' When the fill colour button opens the colour dialog, it is answered with green through
        ' the dialog's private OK button.
        Ui.WhenDialog(Of ColorDialog)(Sub(d, f)
                                          d.Color = Color.FromArgb(0, 128, 0)
                                          Ui.Field(Of Button)(d, "okButton").PerformClick()
                                      End Sub)
        Ui.WhenShown(Of GARNEVIO.frmAttributeSet)(Sub(f)
                                                      ' Labels start on the parcel-number field. Index 4
                                                      ' then picks the field edited above.
                                                      Assert.Equal("地號", f.cbField1.Text)
                                                      f.cbField1.SelectedIndex = 4
                                                      f.CheckBoxPolygonFill.Checked = True
                                                      f.btPolygonFillColorSet.PerformClick()
                                                      ' Trackbar value 4 is saved as transparency 0.4, and
                                                      ' outline width index 2 as width 3.
                                                      f.TrackBar1.Value = 4
                                                      f.chkBoxLbShadow.Checked = True
                                                      f.PolygonOutLineWidthSet.SelectedIndex = 2
                                                      f.MaxmaScale.Text = "8000"
                                                      ' Button1 applies the settings and writes the .lbs
                                                      ' and .lbt files checked below.
                                                      f.Button1.PerformClick()
                                                  End Sub)
        Ui.Run(Sub() Main.LBAttributeSet.PerformClick())
        Dim lbs() As String = File.ReadAllLines(Path.ChangeExtension(m_File, ".lbs")).Select(Function(l) l.Trim()).ToArray()
        Assert.Equal({"8000,1", "1", "4"}, lbs.Take(3).ToArray())
        Assert.Equal({"1", "0", "128", "0"}, lbs.Skip(13).Take(4).ToArray())
        Assert.Equal({"3", "0.4"}, lbs.Skip(20).Take(2).ToArray())
        ' Splitting into at most four parts keeps the comma inside the label text, so "x,y,0,學,府"
        ' gives x, y, 0 and "學,府".
        Assert.Equal({"學,府"}, LabelFile().Select(Function(l) l.Split({","c}, 4)(3)).Distinct().ToArray())
        ' Saved again with the same field, the labels come from the .lbt file.
        Ui.WhenShown(Of GARNEVIO.frmAttributeSet)(Sub(f) f.Button1.PerformClick())
        Ui.Run(Sub() Main.LBAttributeSet.PerformClick())
        Ui.Run(Sub()
                   ' The labels still hold the whole name, so the comma survived the trip through
                   ' the label file.
                   Assert.Equal({"學,府"}, Main.mapMain.LayerList(m_Layer).Labels.Select(Function(l) l.Text).Distinct().ToArray())
                   Assert.True(Main.mapMain.ShapeLayerDrawFill(m_Layer))
                   Assert.Equal(Color.FromArgb(0, 128, 0).ToArgb(), CType(Main.mapMain.ShapeLayerFillColor(m_Layer), Color).ToArgb())
                   Assert.Equal(3, Main.mapMain.ShapeLayerLineWidth(m_Layer))
                   Assert.True(Main.mapMain.LayerLabelsShadow(m_Layer))
                   ' The layer is removed so that the re-added one must take all its settings from
                   ' its files.
                   Main.removeLayer.PerformClick()
               End Sub)

        Ui.WhenFileDialog(m_File)
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        m_Layer = LayerNamed("A0001-學府段")
        Ui.Run(Sub()
                   Assert.Equal({"學,府"}, Main.mapMain.LayerList(m_Layer).Labels.Select(Function(l) l.Text).Distinct().ToArray())
                   Assert.True(Main.mapMain.ShapeLayerDrawFill(m_Layer))
                   ' Transparency is compared to three decimals since it is a Single.
                   Assert.Equal(0.4F, Main.mapMain.ShapeLayerFillTransparency(m_Layer), 3)
                   Assert.Equal(3, Main.mapMain.ShapeLayerLineWidth(m_Layer))
               End Sub)
    End Sub

    <Fact>
    Public Sub ALabelFontPickedTwiceIsShownWhileTheProgramGoesOn()
        AddLandMap()
        ' Two font answers are queued and used in order: the first click gets size 12, the second
        ' 20.
        For Each size As String In {"12", "20"}
            Ui.WhenDialog(Of FontDialog)(Sub(d, f)
                                             Ui.Field(Of ListBox)(d, "fontsizeListBox").SelectedItem = size
                                             Ui.Field(Of Button)(d, "okButton").PerformClick()
                                         End Sub)
        Next
        Dim shown As Single
        Ui.WhenShown(Of GARNEVIO.frmAttributeSet)(Sub(f)
                                                      f.btnFontSet.PerformClick()
                                                      f.btnFontSet.PerformClick()
                                                      ' The preview is refreshed before its font is read,
                                                      ' and the form is closed so that the Run call can
                                                      ' return.
                                                      f.tbPreview.Refresh()
                                                      shown = f.tbPreview.Font.Size
                                                      f.Close()
                                                  End Sub)
        Ui.Run(Sub() Main.LBAttributeSet.PerformClick())
        Assert.Equal(20, shown)
        ' The main window must still be up, showing the second pick did not end the program.
        Assert.True(Ui.Run(Function() Main.Visible And Not Main.IsDisposed))
    End Sub

    <Fact>
    Public Sub AForestryLayerIsCreatedAndTakesANewFieldWhileOtherLayersAreRefused()
        ' A random six-character suffix keeps the layer name unique in the shared data folder
        ' across runs.
        Dim name As String = "造林" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim layerFile As String = Program.DataDir & "/Forestry/" & name & ".shp"
        Try
            Ui.Run(Sub()
                       Main.mnCreateForestryLayer.PerformClick()
                       Dim f As GARNEVIO.frmCreateForestryLayer = GARNEVIO.My.MyProject.Forms.frmCreateForestryLayer
                       f.tbForestryName.Text = name
                       f.btCreate.PerformClick()
                   End Sub)
            Assert.Contains("完成: 資料建立成功!", Ui.Messages)
            Dim sf As New Shapefile
            Assert.True(sf.Open(layerFile))
            ' The new layer holds exactly these seven fields, in this order.
            Assert.Equal({"造林戶(人)", "造林年度", "計畫種類", "造林面積", "造林樹種", "土地權屬", "照片連結"}, Enumerable.Range(0, sf.NumFields).Select(Function(i) sf.Field(i).Name).ToArray())

            ' Answering No to the duplicate-name prompt leaves the existing layer as it is. The
            ' form stays open and is closed by hand.
            Ui.WhenMessage(DialogResult.No)
            Ui.Run(Sub()
                       Main.mnCreateForestryLayer.PerformClick()
                       Dim f As GARNEVIO.frmCreateForestryLayer = GARNEVIO.My.MyProject.Forms.frmCreateForestryLayer
                       f.tbForestryName.Text = name
                       f.btCreate.PerformClick()
                       f.Close()
                   End Sub)
            Assert.Contains(Ui.Messages, Function(m) m.StartsWith("注意: 該資料夾內有相同名稱的計畫圖層,是否繼續?"))

            ' A plain polygon layer is refused by the add-field command.
            AddLayerFile(TestData.Polygons(Path.Combine(Folder, "roads.shp"), 250000, 2700000))
            Ui.Run(Sub() Main.ForestryAddField.PerformClick())
            Assert.Contains("錯誤: 您選擇的工作圖層並非造林計劃圖層!請重新選擇有效圖層!", Ui.Messages)

            ' Once the forestry layer is added, the add-field command accepts it.
            AddLayerFile(layerFile)
            Ui.Run(Sub()
                       Main.ForestryAddField.PerformClick()
                       Dim f As GARNEVIO.frmForestryAddFiled = GARNEVIO.My.MyProject.Forms.frmForestryAddFiled
                       f.ForestryFieldName.Text = "樹高"
                       f.ForestryFieldType.SelectedItem = "雙精度實數(Double)"
                       f.ForestryFieldWidth.Value = 10
                       f.ForestryFieldDecimalNum.Value = 2
                       ' A Double field of width 10 with 2 decimals becomes field 7, the eighth
                       ' field.
                       f.Button1.PerformClick()
                   End Sub)
            ' The same object is reopened to read the file as saved.
            sf.Open(layerFile)
            Assert.Equal("樹高", sf.Field(7).Name)
            Assert.Equal(FieldType.DOUBLE_FIELD, sf.Field(7).Type)
            Assert.Equal(2, sf.Field(7).Precision)
            Assert.Equal(8, sf.NumFields)
            Assert.True(LayerNamed(name) >= 0)
        Finally
            ' The created files are deleted even if an assertion fails, so no layer is left in the
            ' data folder.
            For Each ext As String In {".shp", ".shx", ".dbf"}
                File.Delete(Path.ChangeExtension(layerFile, ext))
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Adds a layer file without setting m_File or m_Layer, unlike AddLandMap.
    ''' </summary>
    Private Sub AddLayerFile(ByVal file As String)
        Ui.WhenFileDialog(file)
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
    End Sub

End Class
