Imports System.Xml.Linq
Imports MapWinGIS

''' <summary>
''' Part 002's exports: KML of a land map or of listed parcels, the street-view page, the section
''' name lookup, and the WGS84 copy of a layer. The expected degrees come from Krüger's series for
''' the TWD97 zone (central meridian 121°E, scale 0.9999, false easting 250000).
''' </summary>
Public Class ExportTests
    Inherits MainWindowTest

    ''' <summary>
    ''' KML elements live in this namespace, so every lookup must be qualified with it or it finds
    ''' nothing.
    ''' </summary>
    Private Shared ReadOnly Kml As XNamespace = "http://earth.google.com/kml/2.2"

    Private Shared Function Placemarks(ByVal file As String) As XElement()
        ' Placemarks come back in document order, which the tests compare against parcel order.
        Return XDocument.Load(file).Descendants(Kml + "Placemark").ToArray()
    End Function

    Private Shared Function Degrees(ByVal coordinates As String) As Double()
        ' A KML coordinate reads longitude,latitude[,altitude], and only the first two are kept.
        ' The invariant culture stops a comma-decimal locale from changing the result, so
        ' "121.0,24.4,0" gives {121.0, 24.4}.
        Return coordinates.Trim().Split(","c).Take(2).Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function

    <Fact>
    Public Sub ALandMapBecomesKmlWithAPlacemarkPerParcelNamedByItsNumber()
        Dim landMap As String = TestData.LandMap(Path.Combine(Folder, "a0001.shp"))
        Dim out As String = Path.Combine(Folder, "a0001.kml")
        Ui.Run(Sub() GARNEVIO.LandMapKmlExporter.ConvertShapeFileToKML(landMap, out, "ff0000ff"))
        Dim marks() As XElement = Placemarks(out)
        ' Each placemark is named by its parcel number, in shape order.
        Assert.Equal({"1", "2", "3"}, marks.Select(Function(m) m.Element(Kml + "name").Value).ToArray())
        Assert.Contains("地號 : 2", marks(1).Element(Kml + "description").Value)
        ' Parcel 2's point is its view centre (250150, 2700050) in degrees, the same values the
        ' WGS84 copy stores.
        Dim centre() As Double = Degrees(marks(1).Descendants(Kml + "Point").Single().Element(Kml + "coordinates").Value)
        Assert.Equal(121.00147901, centre(0), 6)
        Assert.Equal(24.40656287, centre(1), 6)
        ' Ring points are split on spaces and line breaks. Four corners plus the repeated first
        ' point make five.
        Dim ring() As String = marks(0).Descendants(Kml + "LinearRing").Single().Element(Kml + "coordinates").Value.Split({" "c, vbLf(0), vbCr(0)}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(5, ring.Length)
        ' A tolerance of 0.000001 degree, about a decimetre, pins the corner (250100, 2700100)
        ' that parcel 1 shares with parcel 2.
        Assert.Contains(ring, Function(c) Math.Abs(Degrees(c)(0) - 121.00098601) < 0.000001 And Math.Abs(Degrees(c)(1) - 24.40701433) < 0.000001)
        ' The colour passed in is written as the first colour element of the style with id "Shape
        ' Style1".
        Assert.Equal("ff0000ff", XDocument.Load(out).Descendants(Kml + "Style").Single(Function(s) s.Attribute("id").Value = "Shape Style1").Descendants(Kml + "color").First().Value)

        ' A layer of two parcels or fewer gets no placemark.
        TestData.LandMap(Path.Combine(Folder, "small.shp"), 2)
        ' The same output file is overwritten, so the emptiness checked below belongs to this
        ' export.
        Ui.Run(Sub() GARNEVIO.LandMapKmlExporter.ConvertShapeFileToKML(Path.Combine(Folder, "small.shp"), out, "ff0000ff"))
        Assert.Empty(Placemarks(out))
    End Sub

    <Fact>
    Public Sub TheParcelsListedInTempshpBecomeKml()
        Dim landMap As String = TestData.LandMap(Path.Combine(Folder, "a0001.shp"))
        ' The exporter reads its list of shape indices from tempshp.txt in the user's Documents
        ' folder. The file is deleted afterwards even if the export throws.
        Dim list As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "tempshp.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(list))
        Dim out As String = Path.Combine(Folder, "picked.kml")
        Try
            ' Indices 2 and 0 pick the third and first parcels, and the placemarks follow the
            ' list's order.
            File.WriteAllLines(list, {"2", "0"})
            Ui.Run(Sub() GARNEVIO.KmlAndStreetViewExporter.ConvertShpsToKML(landMap, out))
        Finally
            File.Delete(list)
        End Try
        Dim marks() As XElement = Placemarks(out)
        Assert.Equal({"3", "1"}, marks.Select(Function(m) m.Element(Kml + "name").Value).ToArray())
        ' The description begins with the layer name, followed by the county line.
        Assert.StartsWith("a0001" & vbLf & "縣市 : 臺北市", marks(0).Element(Kml + "description").Value)
        Dim centre() As Double = Degrees(marks(1).Descendants(Kml + "Point").Single().Element(Kml + "coordinates").Value)
        ' Parcel 1's centre (250050, 2700050) converts to these degrees at six decimals.
        Assert.Equal({121.000493, 24.406563}, centre.Select(Function(d) Math.Round(d, 6)).ToArray())
    End Sub

    <Fact>
    Public Sub TheStreetViewPageShowsThePositionWithTheLandInformationEscaped()
        Dim page As String = Path.Combine(Folder, "street.html")
        ' In Visual Basic "\n" is two plain characters, not a newline, and the page is expected to
        ' carry them as a script escape.
        Dim info As String = "縣市 : 臺北市\n鄉鎮市區 : 大安區\n事務所 : 大安\n段代碼 : 0001\n地段 : <學府>\n地號 : 1'2"
        Ui.Run(Sub() GARNEVIO.KmlAndStreetViewExporter.showGoogleMapStreetView("25.0339,121.5645", info, page))
        Dim html As String = File.ReadAllText(page)
        ' What a browser shows: the script's \uXXXX escapes undone, then the HTML entities.
        Dim shown As Func(Of String, String) = Function(pattern) Net.WebUtility.HtmlDecode(Text.RegularExpressions.Regex.Unescape(Text.RegularExpressions.Regex.Match(html, pattern).Groups(1).Value))
        Assert.Contains("position: new google.maps.LatLng(25.0339,121.5645),", html)
        ' The title sits inside a script string, so only its escapes are undone.
        Assert.Equal("地段 : <學府>", Text.RegularExpressions.Regex.Unescape(Text.RegularExpressions.Regex.Match(html, "title: '(.*)'").Groups(1).Value))
        Assert.Equal("地段 : <學府>", shown("class=""firstHeading"">(.*)  </h3>"))
        Assert.Equal("地號 : 1'2", shown("<p><b>(.*)</b>"))
        ' The alert repeats the whole text, whose \n escapes become real line feeds once
        ' unescaped.
        Assert.Equal(info.Replace("\n", vbLf), Text.RegularExpressions.Regex.Unescape(Text.RegularExpressions.Regex.Match(html, "alert\(""(.*)""\);").Groups(1).Value))
        ' The angle brackets and the apostrophe never appear raw, so they cannot close an HTML
        ' element or a script string.
        Assert.DoesNotContain("<學府>", html)
        Assert.DoesNotContain("1'2", html)
    End Sub

    <Fact>
    Public Sub ASectionNameIsLookedUpByItsCode()
        Dim reference As String = Program.DataDir & "/References/Y.txt"
        Directory.CreateDirectory(Path.GetDirectoryName(reference))
        Try
            File.WriteAllLines(reference, {"Y,臺北市,YA,大安,學府,大安區,0012,學府,,0,,,", "", "Y,臺北市,YA,大安,龍泉,大安區,0013,龍泉,,0,,,"})
            ' The codes' first letter matches the reference file's name, and the last four
            ' characters give the section code. A known section returns its name.
            Assert.Equal("Y,龍泉,0013", Ui.Run(Function() GARNEVIO.LandMapKmlExporter.get_Land_code("YA0013")))
            ' An unknown section code still returns the letter and the code, with an empty name.
            Assert.Equal("Y,,0099", Ui.Run(Function() GARNEVIO.LandMapKmlExporter.get_Land_code("YA0099")))
            ' An empty code gives three empty parts.
            Assert.Equal(",,", Ui.Run(Function() GARNEVIO.LandMapKmlExporter.get_Land_code("")))
        Finally
            File.Delete(reference)
        End Try
    End Sub

    <Fact>
    Public Sub AWgs84CopyOfALandMapHasDegreesDecryptedNumbersAndItsStyleWhileTheOriginalStays()
        Dim landMap As String = TestData.LandMap(Path.Combine(Folder, "a0001.shp"))
        ' The original .shp and .dbf bytes are kept to prove that the export wrote only the copy.
        Dim original() As Byte = File.ReadAllBytes(landMap).Concat(File.ReadAllBytes(Path.ChangeExtension(landMap, ".dbf"))).ToArray()
        Ui.WhenFileDialog(landMap)
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        Dim layer As Integer = LayerNamed("a0001")
        Ui.Run(Sub()
                   ' The copy records these colours as "10-20-30" and "0-0-255".
                   Main.mapMain.ShapeLayerFillColor(layer) = RGB(10, 20, 30)
                   Main.mapMain.ShapeLayerLineColor(layer) = RGB(0, 0, 255)
               End Sub)
        Dim copy As String = Path.Combine(Folder, "a0001_wgs84.shp")
        Ui.Run(Sub() GARNEVIO.CoordinateShapefileExporter.SaveShapefileWithWgs84Coordinates(landMap, copy, True, layer))
        Assert.Contains("另存成功: 資料轉換成功! 已將SHP資料儲存至" & copy, Ui.Messages)
        ' The copy is not added to the map.
        Assert.Equal(-1, LayerNamed("a0001_wgs84"))
        Assert.Equal(original, File.ReadAllBytes(landMap).Concat(File.ReadAllBytes(Path.ChangeExtension(landMap, ".dbf"))).ToArray())

        Dim sf As New Shapefile
        Assert.True(sf.Open(copy))
        ' Three style fields follow the original ones, at 12 to 14.
        Assert.Equal({"colorfill", "linecolor", "labeltxt"}, Enumerable.Range(12, 3).Select(Function(i) sf.Field(i).Name).ToArray())
        Assert.Equal({"1", "2", "3"}, Enumerable.Range(0, 3).Select(Function(i) CStr(sf.CellValue(6, i))).ToArray())
        Assert.Equal({"1", "2", "3"}, Enumerable.Range(0, 3).Select(Function(i) CStr(sf.CellValue(14, i))).ToArray())
        Assert.Equal("10-20-30", sf.CellValue(12, 2))
        Assert.Equal({"0-0-255", "0-0-255"}, {sf.CellValue(13, 0), sf.CellValue(13, 2)})
        ' The centre fields 10 and 11 are converted to degrees along with the geometry.
        Assert.Equal(121.00147901, CDbl(sf.CellValue(10, 1)), 6)
        Assert.Equal(24.40656287, CDbl(sf.CellValue(11, 1)), 6)
        Dim ext As Extents = sf.Shape(1).Extents
        Assert.Equal(121.00098601, ext.xMin, 6)
        Assert.Equal(24.40611142, ext.yMin, 6)
    End Sub

End Class
