Imports System.Text.RegularExpressions
Imports MapWinGIS

''' <summary>
''' GPS navigation from the GPS menu's window, fed by the receiver and location stand-ins and by the
''' window's own test mode (a text file of positions replayed). The expected TWD97 coordinates come
''' from Krüger's series for the zone (central meridian 121°E, scale 0.9999, false easting 250000).
''' </summary>
Public Class GpsTests
    Inherits MainWindowTest

    ''' <summary>
    ''' A name unique to each test object: one fixed character plus five hex digits of a fresh GUID.
    ''' Land-map folders made under it cannot meet real ones, and Dispose can remove the whole
    ''' folder at once.
    ''' </summary>
    Private ReadOnly m_City As String = "測" & Guid.NewGuid().ToString("N").Substring(0, 5)
    ''' <summary>
    ''' Each GPSTrack file the constructor removes, mapped to its former bytes, or to Nothing if it
    ''' did not exist, so Dispose can put every one back as it was.
    ''' </summary>
    Private ReadOnly m_Kept As New Dictionary(Of String, Byte())
    ''' <summary>
    ''' Track files written during a test, which Dispose deletes; their names are only known after
    ''' the run.
    ''' </summary>
    Private ReadOnly m_Made As New List(Of String)

    ''' <summary>
    ''' Starts each test with no saved baud rate, mode, district, points layer or survey plan, so
    ''' the window opens with its defaults. Copies of these files are kept first.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Program.DataDir & "/LandMap")
        For Each name As String In {"GpsInfo.ini", "Baud_Rate.dat", "AutoPlugIn.last", "GPSPoints.shp", "GPSPoints.shx", "GPSPoints.dbf", "GPSPoints.lbt", "GPSPoints.lbs", "Layers/勘察計畫.shp", "Layers/勘察計畫.shx", "Layers/勘察計畫.dbf"}
            Dim file As String = Program.DataDir & "/GPSTrack/" & name
            m_Kept(file) = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), Nothing)
            ' File.Delete does not throw for a missing file, so absent names need no check.
            IO.File.Delete(file)
        Next
        ' The survey-plan test writes its layer into this folder, and deleting the files above
        ' leaves the folder's existence unchanged.
        Directory.CreateDirectory(Program.DataDir & "/GPSTrack/Layers")
    End Sub

    Public Overrides Sub Dispose()
        For Each kept In m_Kept
            ' Nothing means the file was absent before the test, so whatever the test wrote under
            ' that name is deleted instead of restored.
            If kept.Value Is Nothing Then File.Delete(kept.Key) Else File.WriteAllBytes(kept.Key, kept.Value)
        Next
        For Each made As String In m_Made
            File.Delete(made)
        Next
        ' District() builds its folders under this city, so a recursive delete takes away every
        ' land map and index the tests made there.
        If Directory.Exists(Program.DataDir & "/LandMap/" & m_City) Then Directory.Delete(Program.DataDir & "/LandMap/" & m_City, True)
        MyBase.Dispose()
    End Sub

    ''' <summary>Opens the GPS window with its automatic insertion of land maps and air photos turned off.</summary>
    Private Function OpenGps() As GARNEVIO.frmGPS
        Return Ui.Run(Function()
                          Main.GPSCOMSetting.PerformClick()
                          ' The form's default instance, the one the menu click showed, so the
                          ' tests reach the same window the user would.
                          Dim gps As GARNEVIO.frmGPS = GARNEVIO.My.MyProject.Forms.frmGPS
                          ' Without these, a replayed position could add land-map and air-photo
                          ' layers to tests that count or look up layers; the land-map test turns
                          ' both back on.
                          gps.chkAutoInsertMaps.Checked = False
                          gps.chkAutoPlugInAirPhoto.Checked = False
                          Return gps
                      End Function)
    End Function

    ''' <summary>Starts the GPS in test mode on a file of "index,latitude,longitude" lines.</summary>
    Private Sub Replay(ByVal gps As GARNEVIO.frmGPS, ByVal ParamArray positions()() As Double)
        ' Each call overwrites the same file, so only the latest replay's positions are read.
        Dim file As String = Path.Combine(Folder, "positions.txt")
        ' Each line is numbered from 1, as "1,25.03,121.5645". The invariant culture keeps '.' as
        ' the decimal mark whatever culture the process runs in.
        IO.File.WriteAllLines(file, positions.Select(Function(p, i) (i + 1) & "," & p(0).ToString(Globalization.CultureInfo.InvariantCulture) & "," & p(1).ToString(Globalization.CultureInfo.InvariantCulture)))
        ' The path is queued before the click, because starting in test mode asks for its file
        ' through a file dialog.
        Ui.WhenFileDialog(file)
        Ui.Run(Sub()
                   gps.rbTestMode.Checked = True
                   gps.btGPSstart.PerformClick()
               End Sub)
    End Sub

    ''' <summary>The position shown on the GPS tab as TWD97 (E, N).</summary>
    Private Function Twd97() As Double()
        ' The label reads "N : <north>  E : <east>" with two spaces between the parts, so group 2
        ' is easting and group 1 northing, swapped here to give (E, N).
        Dim m As Match = Regex.Match(Ui.Run(Function() Main.TWD97.Text), "N : (\S+)  E : (\S+)")
        Return {CDbl(m.Groups(2).Value), CDbl(m.Groups(1).Value)}
    End Function

    ''' <summary>Within 5 cm.</summary>
    Private Shared Sub Near(ByVal expected As Double, ByVal actual As Double)
        Assert.InRange(actual, expected - 0.05, expected + 0.05)
    End Sub

    ''' <summary>
    ''' Rounds the straight-line distance to whole metres with CInt, matching the integer the
    ''' navigation text is expected to show. For example, from (306967.38, 2769219.161) to (307000,
    ''' 2769300), dx = 32.62 and dy = 80.839, so the square root of about 7599 is 87.17, which gives
    ''' 87.
    ''' </summary>
    Private Function Distance(ByVal x As Double, ByVal y As Double) As Integer
        Dim here() As Double = Twd97()
        Return CInt(Math.Sqrt((here(0) - x) ^ 2 + (here(1) - y) ^ 2))
    End Function

    Private Function District() As String
        ' The trailing slash lets callers append file and folder names directly.
        Dim dir As String = Program.DataDir & "/LandMap/" & m_City & "/大安區/"
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Shows 400 m of ground away from the positions, so the first fix centres the map on itself at that scale.</summary>
    Private Sub ShowGround()
        Dim view As New Extents
        ' Corners (250000, 2700000) and (250400, 2700400) with zero z make a 400 m square view.
        view.SetBounds(250000, 2700000, 0, 250400, 2700400, 0)
        Main.mapMain.Extents = view
    End Sub

    ''' <summary>
    ''' On the forms' thread: whether the red arrow at the position shown points along the bearing,
    ''' its tip a marker's length (the scale over 200, in metres) that way and not the other way.
    ''' </summary>
    Private Function ArrowPointsTo(ByVal bearing As Double) As Boolean
        Dim m As Match = Regex.Match(Main.TWD97.Text, "N : (\S+)  E : (\S+)")
        ' The scale label reads "1:N", so the marker length is N / 200 metres. For example,
        ' "1:2000" gives 10 m. The inner CInt parses N and the outer one rounds the quotient.
        Dim length As Integer = CInt(CInt(Main.showScale.Text.Split(":"c)(1)) / 200)
        Dim view As Extents = Main.mapMain.Extents
        ' The snapshot covers exactly the current extents, so the extent-to-pixel mapping below
        ' lines up with it.
        Dim shot As Bitmap = Main.mapMain.SnapShot(view).Picture
        Dim redNear As Func(Of Double, Double, Boolean) =
            Function(x, y)
                ' Converts map coordinates to pixels. X grows right from xMin, but y is flipped
                ' because pixel rows grow downward from yMax. In a 400 m view 800 pixels wide, x =
                ' 250100 lands at px = 200.
                Dim px As Integer = CInt((x - view.xMin) / (view.xMax - view.xMin) * shot.Width), py As Integer = CInt((view.yMax - y) / (view.yMax - view.yMin) * shot.Height)
                ' Searches a 5 × 5 pixel window around the point for an exact red pixel, which
                ' allows for rounding in the conversion and line width.
                Return Enumerable.Range(px - 2, 5).Any(Function(i) Enumerable.Range(py - 2, 5).Any(Function(j) shot.GetPixel(i, j).ToArgb() = Color.Red.ToArgb()))
            End Function
        ' The bearing is measured clockwise from north, so sine gives the east offset and cosine
        ' the north offset. Bearing 90 gives dx = length and dy = 0.
        Dim dx As Double = Math.Sin(bearing * Math.PI / 180) * length, dy As Double = Math.Cos(bearing * Math.PI / 180) * length
        Dim x0 As Double = CDbl(m.Groups(2).Value), y0 As Double = CDbl(m.Groups(1).Value)
        ' The tip must be red and the mirrored point must not be, so an arrow drawn the opposite
        ' way fails. VB's And evaluates both sides.
        Return redNear(x0 + dx, y0 + dy) And Not redNear(x0 - dx, y0 - dy)
    End Function

    ''' <summary>Run in a child process that preloads the serial shim; the receiver stand-in is already sending.</summary>
    Public Sub NmeaOnTheSerialPort()
        ' This method has no Fact attribute. It runs only in the child process started by the test
        ' below.
        Dim gps As GARNEVIO.frmGPS = OpenGps()
        Ui.Run(Sub()
                   ShowGround()
                   ' The port name is the one the receiver script creates, and it must appear
                   ' among the listed ports before it can be chosen.
                   Assert.Contains("/dev/ttyUSB9", gps.cbComPorts.Items.Cast(Of String))
                   gps.RadioBtn_GPS.Checked = True
                   gps.cbComPorts.SelectedItem = "/dev/ttyUSB9"
                   gps.btGPSstart.PerformClick()
                   ' The values come from different sentences: status and elevation from GGA, VDOP
                   ' from GSA, and heading from RMC. The wait lasts until all of them are filled,
                   ' not just the first.
                   Ui.WaitFor(Function() Main.GPSst.Text = "GPS定位成功!" And Main.VDOP.Text <> "" And Main.elevation.Text <> "" And Main.lbNorth.Text <> "", 60)
                   ' The sentence time is 123519, so the tab shows the hour as 12 plus 8.
                   Assert.Equal("20 時 35 分 19 秒", Main.UTCtime.Text)
                   Assert.Equal("2026 年 12 月 15 日", Main.UTCdate.Text)
                   ' 2501.8000 is 25° plus 1.8′/60, which is 25.03. 12133.8700 is 121° plus
                   ' 33.87′/60, which is 121.5645.
                   Assert.Equal({"25.03", "121.5645"}, {Main.Lat.Text, Main.lon.Text})
                   Assert.Equal({"3D", "2.50", "1.30", "2.10"}, {Main.fixedType.Text, Main.PDOP.Text, Main.HDOP.Text, Main.VDOP.Text})
                   Assert.Equal("45.6公尺", Main.elevation.Text)
                   ' RMC's speed of 010.0 knots times 1.852 is 18.52 km/h, shown rounded as 19.
                   ' Its course of 030.0 is shown as 30.
                   Assert.Equal({"19 公里/小時", "30 度"}, {Main.lbSPH.Text, Main.lbNorth.Text})
                   ' The arrow takes the course at the next fix.
                   Ui.WaitFor(Function() ArrowPointsTo(30), 10)
                   Assert.True(ArrowPointsTo(30))
                   ' The raw sentences are echoed into the NMEA box as they arrive.
                   Assert.Contains("$GPRMC,123519,A,2501.8000,N", Main.txtNMEA.Text)
                   ' Eight satellites come in two full messages of four.
                   Assert.Equal({4S, 5S, 9S, 12S, 24S, 25S, 28S, 30S}, DirectCast(gps.GetType().GetField("_oldSatsID", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(gps), Short()).Take(8).ToArray())
                   Assert.True(gps.btnGpsPointSave.Enabled)
               End Sub)
        Dim here() As Double = Twd97()
        ' These are the TWD97 coordinates of 25.03 N, 121.5645 E. The same pair is expected in the
        ' track test.
        Near(306967.38, here(0))
        Near(2769219.161, here(1))
        Dim box() As Double = MapBox()
        ' The first fix recentres the map, which ShowGround moved elsewhere, so the map box centre
        ' must equal the position.
        Near(306967.38, (box(0) + box(2)) / 2)
        Near(2769219.161, (box(1) + box(3)) / 2)
        Ui.Run(Sub() gps.btGPSclose.PerformClick())
        Ui.Run(Sub()
                   ' Closing clears the status, coordinates, NMEA text and speed, and releases the
                   ' serial port.
                   Assert.Equal({"尚未啟動GPS!", "", "", "", ""}, {Main.GPSst.Text, Main.Lat.Text, Main.TWD97.Text, Main.txtNMEA.Text, Main.lbSPH.Text})
                   Assert.False(gps.SerialPort1.IsOpen)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheSerialReceiverFillsTheGpsTabAndMarksThePositionUntilClosed()
        ' The sentences the receiver script sends: GGA, GSA, two GSV messages and RMC, followed by
        ' an empty line.
        Dim sentences As String = Path.Combine(Folder, "fix.nmea")
        File.WriteAllLines(sentences, {"$GPGGA,123519,2501.8000,N,12133.8700,E,1,08,0.9,45.6,M,17.0,M,,*47",
                                       "$GPGSA,A,3,04,05,,09,12,,,24,,,,,2.50,1.30,2.10*39",
                                       "$GPGSV,2,1,08,04,45,120,40,05,30,200,35,09,60,045,42,12,15,300,30*7D",
                                       "$GPGSV,2,2,08,24,50,090,38,25,10,010,,28,20,100,33,30,05,350,25*79",
                                       "$GPRMC,123519,A,2501.8000,N,12133.8700,E,010.0,030.0,151226,003.1,W*69", ""})
        ' The receiver script and the preload library are expected beside the application's
        ' assembly.
        Dim here As String = Path.GetDirectoryName(GetType(Program).Assembly.Location)
        ' The paths are quoted so folders with spaces survive bash's word splitting.
        ' UseShellExecute must be False to start bash directly.
        Using receiver As Diagnostics.Process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("bash", """" & Path.Combine(here, "gps-receiver.sh") & """ """ & sentences & """") With {.UseShellExecute = False})
            Try
                ' Polls for up to 20 seconds for the script to create the port's device path. If
                ' it never appears, the child's port assertion fails.
                Dim until As Date = Now.AddSeconds(20)
                While Not File.Exists("/dev/ttyUSB9") And Now < until
                    Threading.Thread.Sleep(100)
                End While
                ' LD_PRELOAD acts only on processes started with it set, so the serial library can
                ' only be loaded by running the navigation test in a new child process.
                Program.RunInChild(NameOf(GpsTests), NameOf(NmeaOnTheSerialPort), New Dictionary(Of String, String) From {{"LD_PRELOAD", Path.Combine(here, "libgarnevio_serial.so")}})
            Finally
                ' Sends kill to the receiver by its process ID, then waits for it to exit so no
                ' script outlives the test.
                Diagnostics.Process.Start("kill", CStr(receiver.Id)).WaitForExit()
                receiver.WaitForExit()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheLocationWatcherFillsTheGpsTabAndAPointIsSaved()
        Dim positions As String = Path.Combine(Folder, "walk.txt")
        ' Each line is latitude, longitude and elevation. The last line gives the final fix, and
        ' its 13 is the elevation expected below.
        File.WriteAllLines(positions, {"25.03,121.5645,12.5", "25.031,121.5655,13"})
        ' The location watcher reads its positions from the file this variable names. The variable
        ' is cleared in Finally so later tests do not inherit it.
        Environment.SetEnvironmentVariable("GARNEVIO_LOCATION_FILE", positions)
        Dim gps As GARNEVIO.frmGPS = OpenGps()
        Try
            Ui.Run(Sub()
                       gps.RadioBtn_GNSS.Checked = True
                       gps.cbGPSmode.SelectedItem = "精確1"
                       gps.btGPSstart.PerformClick()
                       ' Waits for the second line's latitude, so every save below records the
                       ' final position.
                       Ui.WaitFor(Function() Main.Lat.Text = "25.031")
                       Assert.Equal({"3D", "13 公尺", "2.5公尺(半徑)", "----公尺"}, {Main.fixedType.Text, Main.elevation.Text, Main.HDOP.Text, Main.VDOP.Text})
                       Assert.Equal("Have location", Main.GPSst.Text)
                       gps.btnGpsPointSave.PerformClick()
                       gps.btnGpsPointSave.PerformClick()
                       ' A point saved after its layer was taken off the map puts the layer back.
                       Main.Legend1.SelectedLayer = Enumerable.Range(0, 100).First(Function(h) Main.mapMain.LayerName(h) = "GPSPoints")
                       Main.removeLayer.PerformClick()
                       ' This third save happens after the layer was removed from the map.
                       gps.btnGpsPointSave.PerformClick()
                   End Sub)
        Finally
            Environment.SetEnvironmentVariable("GARNEVIO_LOCATION_FILE", Nothing)
        End Try
        Dim here() As Double = Twd97()
        ' These are the TWD97 coordinates of 25.031 N, 121.5655 E, the last position in the file.
        Near(307067.836, here(0))
        Near(2769330.347, here(1))
        Dim sf As New Shapefile
        Assert.True(sf.Open(Program.DataDir & "/GPSTrack/GPSPoints.shp"))
        Assert.Equal(3, sf.NumShapes)
        ' Names keep counting across the removal: GPS0, GPS1, GPS2, with no restart at 0.
        Assert.Equal({"GPS0", "GPS1", "GPS2"}, {sf.CellValue(0, 0), sf.CellValue(0, 1), sf.CellValue(0, 2)})
        ' The second saved point lies at the shown easting to two decimal places, because all
        ' saves happened at the final fix.
        Assert.Equal(here(0), sf.Shape(1).Point(0).x, 2)
        Assert.True(LayerNamed("GPSPoints") >= 0)
        Ui.Run(Sub() gps.btGPSclose.PerformClick())
    End Sub

    <Fact>
    Public Sub WalkingNorthEastAndSouthTurnsTheHeadingAndTheArrow()
        Dim positions As String = Path.Combine(Folder, "walk.txt")
        ' Up the central meridian, where north on the map is north, then east, south and west,
        ' about 110 m a step.
        File.WriteAllLines(positions, {"24.4,121", "24.401,121", "24.401,121.001", "24.4,121.001", "24.4,121"})
        Environment.SetEnvironmentVariable("GARNEVIO_LOCATION_FILE", positions)
        Dim gps As GARNEVIO.frmGPS = OpenGps()
        Try
            Ui.Run(Sub()
                       ShowGround()
                       gps.RadioBtn_GNSS.Checked = True
                       gps.btGPSstart.PerformClick()
                       ' The first step goes due north along 121°, so the heading shows 0.
                       Ui.WaitFor(Function() Main.Lat.Text = "24.401" And Main.lon.Text = "121")
                       Assert.Equal("0 度", Main.lbNorth.Text)
                       ' The arrow is drawn as a fix comes in, before its heading is worked out, so it
                       ' points along the step before.
                       For Each leg In {New With {.Lat = "24.401", .Lon = "121.001", .Heading = 90, .Arrow = 0},
                                        New With {.Lat = "24.4", .Lon = "121.001", .Heading = 180, .Arrow = 90},
                                        New With {.Lat = "24.4", .Lon = "121", .Heading = 270, .Arrow = 180}}
                           Ui.WaitFor(Function() Main.Lat.Text = leg.Lat And Main.lon.Text = leg.Lon)
                           Assert.Equal(leg.Heading & " 度", Main.lbNorth.Text)
                           Assert.True(ArrowPointsTo(leg.Arrow), "arrow at " & leg.Arrow)
                       Next
                       ' Closing inside the same call keeps the GNSS run from outliving the loop.
                       gps.btGPSclose.PerformClick()
                   End Sub)
        Finally
            Environment.SetEnvironmentVariable("GARNEVIO_LOCATION_FILE", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub NavigatingToTwd97AndTwd67CoordinatesShowsTheDistance()
        Dim gps As GARNEVIO.frmGPS = OpenGps()
        Ui.Run(Sub()
                   gps.RBbyXY.Checked = True
                   gps.TBx.Text = "307000"
                   gps.TBy.Text = "2769300"
               End Sub)
        Replay(gps, {25.03, 121.5645})
        ' With the replayed fix at (306967.38, 2769219.161), the distance works out to 87 m. The
        ' text then shows "約0.09 公里", since Math.Round(0.087, 2) is 0.09.
        Dim d As Integer = Distance(307000, 2769300)
        Assert.Equal("    設定導航至TWD97坐標 (307000,2769300), 距離目標點 : " & d & " 公尺  約" & Math.Round(d / 1000, 2) & " 公里", Ui.Run(Function() Main.ltNavInfo.Text))
        ' The target is marked on the map by a label with a leading space, found among the labels
        ' of all drawings.
        Assert.Contains(" 導航目標點", Drawings().SelectMany(Function(list) list.Labels).Select(Function(l) l.Text))
        Ui.Run(Sub() gps.btGPSclose.PerformClick())

        ' Reopened so the TWD67 choice starts from a fresh start and close.
        gps = OpenGps()
        Ui.Run(Sub()
                   gps.RBbyXY.Checked = True
                   gps.RBtwd67.Checked = True
                   gps.TBx.Text = "306160"
                   gps.TBy.Text = "2769500"
               End Sub)
        Replay(gps, {25.03, 121.5645})
        ' (306160, 2769500) in TWD67 is (306990.6023, 2769296.2960) in TWD97.
        d = Distance(306990.6023279, 2769296.29602436)
        Assert.Equal("    設定導航至TWD67坐標 (306160,2769500), 距離目標點 : " & d & " 公尺  約" & Math.Round(d / 1000, 2) & " 公里", Ui.Run(Function() Main.ltNavInfo.Text))
        Ui.Run(Sub() gps.btGPSclose.PerformClick())
    End Sub

    <Fact>
    Public Sub NavigatingToALandNumberOfADistrictWithItsRoadMap()
        ' A data folder whose name is longer than the usual one.
        Ui.Run(Sub() Main.DataDir = Folder)
        Directory.CreateDirectory(Folder & "/GPSTrack")
        Dim dir As String = Folder & "/LandMap/" & m_City & "/大安區/"
        Directory.CreateDirectory(dir)
        ' A test land map whose lots 1, 2 and 3 become the land numbers offered below.
        TestData.LandMap(dir & "A0001-學府段.shp")
        Directory.CreateDirectory(dir & "OtherMap")
        ' The road map is looked for in the district's OtherMap folder under the name
        ' <district>路網圖.
        TestData.Polygons(dir & "OtherMap/大安區路網圖.shp", 250000, 2700200)
        Dim gps As GARNEVIO.frmGPS = OpenGps()
        Ui.Run(Sub()
                   gps.cbCity.SelectedItem = m_City
                   ' The district list is built from the folders under the chosen city.
                   Assert.Equal({"大安區"}, gps.cbCountry.Items.Cast(Of String).ToArray())
                   gps.cbCountry.SelectedItem = "大安區"
                   Assert.Equal({"A0001-學府段"}, gps.cbSectionName.Items.Cast(Of String).ToArray())
                   gps.cbSectionName.SelectedItem = "A0001-學府段"
                   Assert.Equal({"1", "2", "3"}, gps.cbLandID.Items.Cast(Of String).ToArray())
                   gps.cbLandID.SelectedItem = "2"
                   gps.chkInsertRoadmap.Checked = True
               End Sub)
        ' Choosing the district records the city and district, one per line, for the next start.
        Assert.Equal({m_City, "大安區"}, File.ReadAllLines(Folder & "/GPSTrack/AutoPlugIn.last"))
        Dim section As Integer = LayerNamed("A0001-學府段")
        ' The chosen section's map is added to legend group 2.
        Assert.Equal(2, Ui.Run(Function() Main.Legend1.Layers.GroupOf(section)))
        Replay(gps, {24.4065, 121.0005})
        Dim d As Integer = Distance(250150, 2700050)
        ' The text names the lot by city, district, section without its A0001- prefix, and land
        ' number.
        Assert.Equal("    設定導航至   臺北市大安區學府段  地號 : 2 , 距離目標點 : " & d & " 公尺  約" & Math.Round(d / 1000, 2) & " 公里", Ui.Run(Function() Main.ltNavInfo.Text))
        ' Checking the road-map box added the district's road map as a layer.
        Assert.True(LayerNamed("大安區路網圖") >= 0)
        Ui.Run(Sub() gps.btGPSclose.PerformClick())
    End Sub

    <Fact>
    Public Sub NavigatingToAValueOfAFieldOfAReferenceLayer()
        ' A layer of two fields and no shapes, and lots whose handle is not their place on the map
        ' once the layer of roads below them is removed.
        Dim empty As New Shapefile
        ' The layer is created with no shapes, so choosing its field must leave the ID list empty.
        empty.CreateNew(Path.Combine(Folder, "empty.shp"), ShpfileType.SHP_POLYGON)
        empty.EditInsertField(New Field With {.Name = "甲", .Type = FieldType.STRING_FIELD, .Width = 5}, 0)
        empty.EditInsertField(New Field With {.Name = "乙", .Type = FieldType.STRING_FIELD, .Width = 5}, 1)
        empty.StopEditingShapes(True, True)
        ' The three paths answer three file dialogs in order: roads, empty, lots.
        Ui.WhenFileDialog(TestData.Polygons(Path.Combine(Folder, "roads.shp"), 250000, 2700000), empty.Filename, TestData.Polygons(Path.Combine(Folder, "lots.shp"), 250100, 2700100))
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        Dim roads As Integer = LayerNamed("roads")
        Ui.Run(Sub()
                   Main.Legend1.SelectedLayer = roads
                   Main.removeLayer.PerformClick()
               End Sub)
        Dim gps As GARNEVIO.frmGPS = OpenGps()
        Ui.Run(Sub()
                   Assert.True(gps.RBbyField.Enabled)
                   gps.RBbyField.Checked = True
                   gps.cbSelectLayer.SelectedItem = "empty"
                   ' Picks the second field, 乙, of the empty layer.
                   gps.cbSelectField.SelectedIndex = 1
                   Assert.Empty(gps.cbSelectID.Items)
                   gps.cbSelectLayer.SelectedItem = "lots"
                   ' The IDs offered are the values of the lots layer's features.
                   Assert.Equal({"p0", "p1"}, gps.cbSelectID.Items.Cast(Of String).ToArray())
                   ' Choosing p1 zooms to that lot, as the check below shows.
                   gps.cbSelectID.SelectedIndex = 1
               End Sub)
        ' The map shows the lot chosen, around its centre.
        Dim box() As Double = MapBox()
        ' The lot's centre is (250170, 2700120), matched to 3 decimal places, and the distance
        ' below is measured to it.
        Assert.Equal(250170, (box(0) + box(2)) / 2, 3)
        Assert.Equal(2700120, (box(1) + box(3)) / 2, 3)
        Replay(gps, {24.4065, 121.0005})
        Dim d As Integer = Distance(250170, 2700120)
        Assert.Equal("    設定導航至   p1 , 距離目標點 : " & d & " 公尺  約" & Math.Round(d / 1000, 2) & " 公里", Ui.Run(Function() Main.ltNavInfo.Text))
        Ui.Run(Sub() gps.btGPSclose.PerformClick())
    End Sub

    <Fact>
    Public Sub NavigatingToAFoundPointOfTheSurveyPlan()
        ' Another layer is on the map first, so the plan's handle is not 0.
        Ui.WhenFileDialog(TestData.Polygons(Path.Combine(Folder, "roads.shp"), 250000, 2700000))
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        Dim plan As New Shapefile
        ' This file was emptied by the constructor and is restored by Dispose.
        plan.CreateNew(Program.DataDir & "/GPSTrack/Layers/勘察計畫.shp", ShpfileType.SHP_POINT)
        For Each name As String In {"編號", "X坐標", "Y坐標", "勘查地號"}
            ' Each field is appended at the current field count, so the four columns keep this
            ' order.
            plan.EditInsertField(New Field With {.Name = name, .Type = FieldType.STRING_FIELD, .Width = 40}, plan.NumFields)
        Next
        Dim shp As New Shape
        shp.Create(ShpfileType.SHP_POINT)
        shp.InsertPoint(New MapWinGIS.Point With {.x = 250120, .y = 2700080}, 0)
        plan.EditInsertShape(shp, 0)
        ' Pairs each value with its index, which is used as the column for EditCellValue.
        For Each cell In {"F1", "250120", "2700080", "臺北市/大安區/學府段-12/3"}.Select(Function(v, i) New With {v, i})
            plan.EditCellValue(cell.i, 0, cell.v)
        Next
        plan.StopEditingShapes(True, True)
        Dim gps As GARNEVIO.frmGPS = OpenGps()
        Ui.Run(Sub()
                   Assert.True(gps.RBbyFoundPt.Enabled)
                   gps.RBbyFoundPt.Checked = True
                   Assert.Equal({"勘察計畫"}, gps.cbSelectLayer.Items.Cast(Of String).ToArray())
                   Assert.Equal({"F1"}, gps.cbSelectID.Items.Cast(Of String).ToArray())
                   ' The label is derived from the 勘查地號 cell. It shows the city and district
                   ' joined on one line and the lot 12/3 as 123 on the next.
                   Assert.Equal("臺北市大安區" & vbCrLf & "123地號", gps.Label12.Text)
               End Sub)
        ' Choosing the found-point mode puts the survey plan on the map.
        Assert.True(LayerNamed("勘察計畫") >= 0)
        Replay(gps, {24.4065, 121.0005})
        Dim d As Integer = Distance(250120, 2700080)
        Assert.Equal("    設定導航至   F1 , 距離目標點 : " & d & " 公尺  約" & Math.Round(d / 1000, 2) & " 公里", Ui.Run(Function() Main.ltNavInfo.Text))
        Ui.Run(Sub() gps.btGPSclose.PerformClick())
    End Sub

    <Fact>
    Public Sub LandMapsAndAirPhotosUnderThePositionAreInsertedFromIndexesMadeWhenMissing()
        Dim dir As String = District()
        TestData.LandMap(dir & "A0001-學府段.shp")
        ' A second section whose west edge is 252000 instead of 250000.
        TestData.LandMap(dir & "A0002-龍泉段.shp", west:=252000)
        Directory.CreateDirectory(dir & "AirPhoto")
        ' Blank 30 × 10 pictures saved in PNG format under the .ECW extension.
        Using bmp As New Bitmap(30, 10)
            bmp.Save(dir & "AirPhoto/north.ECW", Imaging.ImageFormat.Png)
            bmp.Save(dir & "AirPhoto/far.ECW", Imaging.ImageFormat.Png)
        End Using
        ' 10 m pixels, with the upper-left pixel centred on (250005, 2700095). The far photo is
        ' the same size starting 10000 m east.
        File.WriteAllLines(dir & "AirPhoto/north.eww", {"10", "0", "0", "-10", "250005", "2700095"})
        File.WriteAllLines(dir & "AirPhoto/far.eww", {"10", "0", "0", "-10", "260005", "2700095"})
        Dim gps As GARNEVIO.frmGPS = OpenGps()
        Ui.Run(Sub()
                   gps.chkAutoInsertMaps.Checked = True
                   gps.chkAutoPlugInAirPhoto.Checked = True
                   gps.cbCity.SelectedItem = m_City
                   gps.cbCountry.SelectedItem = "大安區"
               End Sub)
        ' Choosing the district with auto-insertion on builds the missing section index and
        ' reports it.
        Assert.Contains("地段索引建立完成: 地段範圍索引檔建立完成!", Ui.Messages)
        Assert.Equal({"/LandMap/" & m_City & "/大安區/A0001-學府段.shp,250000,2700000,250300,2700100", "/LandMap/" & m_City & "/大安區/A0002-龍泉段.shp,252000,2700000,252300,2700100"},
                     File.ReadAllLines(dir & "LandMapIndex.lmi").Where(Function(l) l <> "").OrderBy(Function(l) l).ToArray())
        ' The photo index entry runs from 250005 to 250005 + 30 × 10 = 250305 in x. In y it runs
        ' from 2700095 + 10 = 2700105 down to 2700105 − 10 × 10 = 2700005.
        Assert.Contains("/LandMap/" & m_City & "/大安區/AirPhoto/north.ECW,250005,2700005,250305,2700105", File.ReadAllLines(dir & "AirPhoto/EcwIndex.idx"))
        Replay(gps, {24.4065, 121.0005})
        ' Only the section and photo whose index ranges contain the fix are inserted. A0002 and
        ' far are left off the map.
        Assert.True(LayerNamed("A0001-學府段") >= 0)
        Assert.Equal(-1, LayerNamed("A0002-龍泉段"))
        Dim photo As Integer = LayerNamed("north")
        Assert.IsType(Of MapWinGIS.Image)(Ui.Run(Function() Main.mapMain.GetObject(photo)))
        Assert.Equal(-1, LayerNamed("far"))
        Ui.Run(Sub() gps.btGPSclose.PerformClick())
    End Sub

    <Fact>
    Public Sub TheTrackIsRecordedAndDrawn()
        ' Lists the existing tracks first, so the one this run writes can be singled out.
        Dim before() As String = Directory.GetFiles(Program.DataDir & "/GPSTrack", "*.trk")
        Dim gps As GARNEVIO.frmGPS = OpenGps()
        Ui.Run(Sub()
                   gps.chkGPSTrack.Checked = True
                   gps.chkShowTrack.Checked = True
               End Sub)
        Replay(gps, {25.03, 121.5645}, {25.031, 121.5655}, {25.032, 121.5665})
        ' Expects two single-item drawings, one for each step between the three fixes.
        Dim drawn As Integer = Drawings().Where(Function(d) d.Items.Count = 1).Count()
        Ui.Run(Sub() gps.btGPSclose.PerformClick())
        ' Single fails unless exactly one new track file appeared.
        Dim track As String = Directory.GetFiles(Program.DataDir & "/GPSTrack", "*.trk").Except(before).Single()
        m_Made.Add(track)
        Dim lines() As String = File.ReadAllLines(track).Where(Function(l) l <> "").ToArray()
        ' Each track line is "index,north,east": northing before easting, numbered from 1.
        Assert.Equal({"1", "2", "3"}, lines.Select(Function(l) l.Split(","c)(0)).ToArray())
        Near(2769219.161, CDbl(lines(0).Split(","c)(1)))
        Near(306967.38, CDbl(lines(0).Split(","c)(2)))
        Assert.Equal(2, drawn)
    End Sub

    <Fact>
    Public Sub TheBaudRatePortModeTrackChoiceAndDistrictAreKeptForTheNextStart()
        ' The district folder must exist before the district can be chosen from the list.
        District()
        Dim gps As GARNEVIO.frmGPS = OpenGps()
        Ui.Run(Sub()
                   gps.cbBaudRate.SelectedItem = "9600"
                   gps.cbCity.SelectedItem = m_City
                   gps.cbCountry.SelectedItem = "大安區"
                   gps.RadioBtn_GNSS.Checked = True
                   gps.cbGPSmode.SelectedItem = "精確2"
                   gps.chkGPSTrack.Checked = True
                   gps.btGPSstart.PerformClick()
                   ' Starting and then closing is what writes the settings files checked below.
                   gps.btGPSclose.PerformClick()
               End Sub)
        Assert.Equal("9600", File.ReadAllLines(Program.DataDir & "/GPSTrack/Baud_Rate.dat")(0).Trim())
        ' Lines of GpsInfo.ini are an empty first line, the receiver kind, the precision mode and
        ' the track choice.
        Assert.Equal({"", "GNSS", "精確2", "GpsTrack_Saved"}, File.ReadAllLines(Program.DataDir & "/GPSTrack/GpsInfo.ini"))
        ' With track recording on, the start wrote a track file. Files written within the last
        ' minute are queued for deletion.
        m_Made.AddRange(Directory.GetFiles(Program.DataDir & "/GPSTrack", "*.trk").Where(Function(f) File.GetLastWriteTime(f) > Now.AddMinutes(-1)))
        gps = OpenGps()
        Ui.Run(Sub()
                   ' The reopened window reads the saved baud rate, mode, precision, track choice
                   ' and district back.
                   Assert.Equal("9600", gps.cbBaudRate.SelectedItem)
                   Assert.True(gps.RadioBtn_GNSS.Checked)
                   Assert.Equal("精確2", gps.cbGPSmode.SelectedItem)
                   Assert.True(gps.chkGPSTrack.Checked)
                   Assert.Equal({m_City, "大安區"}, {gps.cbCity.Text, gps.cbCountry.Text})
                   gps.Close()
               End Sub)
    End Sub

End Class
