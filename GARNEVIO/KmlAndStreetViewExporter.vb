' Converts chosen polygons of a parcel shapefile into a KML file, and writes a Street View HTML
' page for one location. ConvertShpsToKML reads shape indexes from a text list and builds a
' description from the attribute columns. It then calls OpenKMLFile, AddPolygonKML once per
' polygon, and CloseKMLFile, in that order, because the header leaves the Document and Folder
' elements open. Cal_TWD97_To_lonlat turns TWD97 projected coordinates into longitude and latitude
' for every vertex and center point. showGoogleMapStreetView and the JsEncode helper produce a
' standalone page whose script loads the Google Maps API and opens a panorama with a marker.
Imports YSTCTools
Imports ArcViewShapeFileDLLNET
Imports System.Text
Imports System.IO
Imports MapWinGeoProc

Module KmlAndStreetViewExporter
    '  ----------------------        ShapeFile 轉 KML           '選點
    ' 整體程式
    Public Sub ConvertShpsToKML(ShapeFileName As String, KMLFileName As String)
        Dim sf As New MapWinGIS.Shapefile
        ' If the shapefile cannot be opened, the method returns before the KML file is created.
        If sf.Open(ShapeFileName) = False Then
            Debug.Print("Failed to open " & ShapeFileName)
            Exit Sub
        End If

        ' The shapefile's base name, without folder or extension, heads every placemark
        ' description.
        Dim ShapeID As String = System.IO.Path.GetFileNameWithoutExtension(sf.Filename)
        ' 開啟KML檔案
        Dim oWrite As StreamWriter = OpenKMLFile(KMLFileName)
        Dim ShapeCount As Integer
        Dim ConvertCount As Integer

        Dim filePath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' The shapes to export are listed in tempshp.txt in My Documents, one zero-based shape
        ' index per line. The file is read through the fixed file number 21, which FileClose
        ' releases after the loop.
        FileOpen(21, filePath & "\tempshp.txt", OpenMode.Input)
        ' 逐一檢查每個Shape
        Do While Not EOF(21) ' 逐行讀取內容。

            Dim sa = LineInput(21).ToString
            ' An empty line ends the list early, so any lines after the first blank one are
            ' ignored.
            If sa = "" Then
                Exit Do
            End If
            ' Val reads only the leading number, so "12abc" gives 12 and a non-numeric line gives
            ' 0, the first shape. ShapeCount holds the index just read, so the final message
            ' reports the last index rather than a total.
            ShapeCount = CInt(Val(sa))
            ' 輸出Shape 中的LandData
            Dim nickname As String = sf.CellValue(6, ShapeCount).ToString
            ' Column 6 holds the parcel number in encoded form. Its decoded text becomes the
            ' placemark name and fills the 地號 line, while columns 0 to 5 and 7 to 9 fill the other
            ' labelled lines in order.
            Dim str As String = Decrypt(nickname, "<ENCRYPTION_KEY>")
            Dim content As String = ""
            content = content & "縣市 : " & sf.CellValue(0, ShapeCount).ToString & vbNewLine
            content = content & "鄉鎮市區 : " & sf.CellValue(1, ShapeCount).ToString & vbNewLine
            content = content & "事務所 : " & sf.CellValue(2, ShapeCount).ToString & vbNewLine
            content = content & "段代碼 : " & sf.CellValue(3, ShapeCount).ToString & vbNewLine
            content = content & "地段 : " & sf.CellValue(4, ShapeCount).ToString & vbNewLine
            content = content & "小段 : " & sf.CellValue(5, ShapeCount).ToString & vbNewLine
            content = content & "地號 : " & str & vbNewLine
            content = content & "登記面積 : " & sf.CellValue(7, ShapeCount).ToString & vbNewLine
            content = content & "計算面積 : " & sf.CellValue(8, ShapeCount).ToString & vbNewLine
            content = content & "地目 : " & sf.CellValue(9, ShapeCount).ToString & vbNewLine

            ' Columns 10 and 11 hold the parcel center in TWD97 metres. The conversion returns
            ' "lon,lat", so lonlat(0) is longitude and lonlat(1) is latitude.
            Dim center_x As String = sf.CellValue(10, ShapeCount).ToString
            Dim center_y As String = sf.CellValue(11, ShapeCount).ToString
            Dim lonlat() = Cal_TWD97_To_lonlat(Val(center_x), Val(center_y)).Split(",")

            ' 檢查Shape的型態
            Select Case sf.Shape(ShapeCount).ShapeType
                ' Only polygon shapes are exported. Any other type is logged and skipped, so
                ' ConvertCount can be lower than the number of lines read.
                Case MapWinGIS.ShpfileType.SHP_POLYGON
                    ' 寫出一個 MultiPolygon 
                    AddPolygonKML(sf.Shape(ShapeCount), oWrite, str, ShapeID & vbNewLine & content, lonlat(0), lonlat(1))
                    ConvertCount += 1
                Case Else ' 不處理
                    Debug.Print("Shape # " & ShapeCount & " of type " & sf.Shape(ShapeCount).ShapeType & " not supported yet.")
            End Select
        Loop
        FileClose(21)
        ' 寫出結尾標記
        CloseKMLFile(oWrite)
        sf.Close()

        Debug.Print("Processed " & ShapeCount & " Shapes and converted " & ConvertCount & " to KML.")

    End Sub

    ''' <summary>
    ''' Deletes any existing file at the path, then creates it and writes the XML declaration, the
    ''' document name, the shared styles and an opened Folder. The writer is returned still open:
    ''' placemarks are appended inside the Folder, and CloseKMLFile must write the closing tags.
    ''' SecurityElement.Escape keeps characters such as &amp; or &lt; in the path valid XML.
    ''' </summary>
    Private Function OpenKMLFile(KMLFileName As String) As StreamWriter

        ' 檢查檔案是否存在
        If File.Exists(KMLFileName) Then File.Delete(KMLFileName)

        OpenKMLFile = File.CreateText(KMLFileName)

        With OpenKMLFile
            .WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
            .WriteLine("<kml xmlns=""http://earth.google.com/kml/2.2"">")
            .WriteLine("<Document>")
            .WriteLine("   <name>" & System.Security.SecurityElement.Escape(KMLFileName) & "</name>")
            .WriteLine("   <description> ShapeFile轉KML由範例科技製作</description>")
            ' Style0 is the highlight look: a 2-pixel line and a filled polygon.
            .WriteLine("   <Style id=""Shape Style0"">")
            .WriteLine("      <IconStyle>")
            .WriteLine("         <scale>0.2</scale>")
            .WriteLine("         <Icon>")
            .WriteLine("           <href>http://maps.google.com/mapfiles/kml/pushpin/ylw-pushpin.png</href>")
            .WriteLine("         </Icon>")
            .WriteLine("         <hotSpot x=""20"" y=""2"" xunits=""pixels"" yunits=""pixels""/>")
            .WriteLine("      </IconStyle>")
            .WriteLine("      <LineStyle>")
            .WriteLine("         <color>ffff66c6</color>") 'line color
            .WriteLine("         <width>2</width>")
            .WriteLine("      </LineStyle>")
            .WriteLine("      <PolyStyle>")
            .WriteLine("      <fill>1</fill>") '0 for transparent
            .WriteLine("      <color>641400FF</color>") 'alpha/blue/green/red
            .WriteLine("      </PolyStyle>")
            .WriteLine("         <labelColor>6414F0FF</labelColor>")
            .WriteLine("   </Style>")
            ' Style1 is the normal look: a 1-pixel outline with no fill.
            .WriteLine("   <Style id=""Shape Style1"">")
            .WriteLine("      <IconStyle>")
            .WriteLine("         <scale>0.1</scale>")
            .WriteLine("         <Icon>")
            .WriteLine("           <href>http://maps.google.com/mapfiles/kml/pushpin/ylw-pushpin.png</href>")
            .WriteLine("         </Icon>")
            .WriteLine("         <hotSpot x=""20"" y=""2"" xunits="" pixels"" yunits=""pixels""/>")
            .WriteLine("      </IconStyle>")
            .WriteLine("      <LineStyle>")
            .WriteLine("         <color>ffff66c6</color>") 'line color
            .WriteLine("         <width>1</width>")
            .WriteLine("      </LineStyle>")
            .WriteLine("      <PolyStyle>")
            .WriteLine("      <fill>0</fill>") '0 for transparent
            .WriteLine("      </PolyStyle>")
            .WriteLine("   </Style>")
            ' Every placemark refers to Style2, which uses Style1 normally and switches to Style0
            ' when the placemark is highlighted.
            .WriteLine("   <StyleMap id=""Shape Style2"">")
            .WriteLine("      <Pair>")
            .WriteLine("         <key>normal</key>")
            .WriteLine("         <styleUrl>#Shape Style1</styleUrl>")
            .WriteLine("      </Pair>")
            .WriteLine("      <Pair>")
            .WriteLine("         <key>highlight</key>")
            .WriteLine("         <styleUrl>#Shape Style0</styleUrl>")
            .WriteLine("      </Pair>")
            .WriteLine("      <IconStyle>")
            .WriteLine("         <scale>0</scale>")
            .WriteLine("      </IconStyle>")
            .WriteLine("   </StyleMap>")
            .WriteLine("   <Folder>")
            .WriteLine("      <name>Shapes</name>")

        End With

    End Function

    ''' <summary>
    ''' Writes the closing tags for the Folder, Document and kml elements opened by OpenKMLFile,
    ''' then closes the writer. Closing flushes the buffered text; without this step the file stays
    ''' incomplete.
    ''' </summary>
    Private Sub CloseKMLFile(ByRef oWrite As StreamWriter)

        With oWrite
            .WriteLine("   </Folder>")
            .WriteLine("</Document>")
            .WriteLine("</kml>")
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Appends one Placemark holding a MultiGeometry: the polygon outline plus a Point at the given
    ''' center. The name comes from the ShapeID argument, which the caller fills with the decoded
    ''' parcel number. The description text is escaped for XML, and its line breaks are kept.
    ''' </summary>
    Private Sub AddPolygonKML(ByRef Shape As MapWinGIS.Shape, ByRef oWrite As StreamWriter, ShapeID As String, section As String, centerLon As String, centerLat As String)

        oWrite.WriteLine("   <Placemark>")
        ' 寫出文件名稱
        oWrite.WriteLine("      <name>" & System.Security.SecurityElement.Escape(ShapeID) & "</name>")
        oWrite.WriteLine("      <description>" & System.Security.SecurityElement.Escape(section) & "</description>")
        oWrite.WriteLine("      <styleUrl>#Shape Style2</styleUrl>")

        oWrite.WriteLine("      <MultiGeometry> ")
        oWrite.WriteLine("      <Polygon>")
        oWrite.WriteLine("      <tessellate>0.2</tessellate>")
        oWrite.WriteLine("         <outerBoundaryIs>")
        oWrite.WriteLine("            <LinearRing>")
        oWrite.WriteLine("               <coordinates>")

        ' All numPoints vertices, across every part of the shape, go into the single outer ring,
        ' each converted from TWD97 to degrees.
        For i As Integer = 0 To Shape.numPoints - 1
            Dim lonlat() = Cal_TWD97_To_lonlat(Val(Shape.Point(i).x), Val(Shape.Point(i).y)).Split(",")

            Dim elevation As Double = 0
            ' KML coordinates are written in lon,lat,alt order.
            Dim lon As Double = Val(lonlat(0))
            Dim lat As Double = Val(lonlat(1))


            oWrite.Write("                  ")
            ' Longitude and latitude keep eight decimals and elevation is always 0.0, giving lines
            ' such as 121.00000000,23.50000000,0.0.
            oWrite.Write(FormatNumber(lon, 8) & ",")
            oWrite.Write(FormatNumber(lat, 8) & ",")
            oWrite.Write(FormatNumber(elevation, 1) & " ")
            oWrite.WriteLine()

        Next

        oWrite.WriteLine("               </coordinates>")
        oWrite.WriteLine("            </LinearRing>")
        oWrite.WriteLine("         </outerBoundaryIs>")
        oWrite.WriteLine("      </Polygon>")
        oWrite.WriteLine("      <Point>")

        ' The center strings are written exactly as the conversion returned them, without
        ' reformatting.
        oWrite.WriteLine("         <coordinates>" + centerLon + "," + centerLat + ",0</coordinates>")

        oWrite.WriteLine("      </Point>")
        oWrite.WriteLine("      </MultiGeometry> ")
        oWrite.WriteLine("   </Placemark>")

    End Sub

    ''' <summary>
    ''' Inverse Transverse Mercator projection for TWD97, using central meridian 121°E, scale factor
    ''' 0.9999, false easting 250000 m, no false northing, and the ellipsoid given by semi-axes a
    ''' and b. Returns "lon,lat" in decimal degrees. For example, x=250000 and y=0 give dx=dy=0, so
    ''' mu, fp and D are all 0, lat is 0 and lon is long0, returning "121,0".
    ''' </summary>
    Private Function Cal_TWD97_To_lonlat(x As Double, y As Double) As String
        ' Resulting lat/lon (Radian => Degree)
        Dim X0 = 250000 ' Your GIS data format could be vary, please change 250000 
        Dim Y0 = 0 ' If the Y-axis value is carry the distance of the equator, please input 0.00( Avoid calculate error)
        ' Ellipse parameter
        Dim a = 6378137.000
        Dim b = 6356752.314245
        Dim long0 = 121 * Math.PI / 180
        Dim k0 = 0.9999
        Dim dx = x - X0
        Dim dy = y - Y0
        Dim e = (1 - b ^ 2 / a ^ 2) ^ 0.5
        Dim M = dy / k0
        ' mu is the rectifying latitude derived from the meridian arc M. The J series below turns
        ' it into the footpoint latitude fp.
        Dim mu = M / (a * (1 - e ^ 2 / 4 - 3 * e ^ 4 / 64 - 5 * e ^ 6 / 256))
        Dim e1 = (1 - (1 - e ^ 2) ^ 0.5) / (1 + (1 - e ^ 2) ^ 0.5)

        Dim J1 = (3 * e1 / 2 - 27 * e1 ^ 3 / 32)
        Dim J2 = (21 * e1 ^ 2 / 16 - 55 * e1 ^ 4 / 32)
        Dim J3 = (151 * e1 ^ 3 / 96)
        Dim J4 = (1097 * e1 ^ 4 / 512)

        Dim fp = mu + J1 * Math.Sin(2 * mu) + J2 * Math.Sin(4 * mu) + J3 * Math.Sin(6 * mu) + J4 * Math.Sin(8 * mu)

        ' e2 is the second eccentricity squared. C1, T1, R1 and N1 are all evaluated at the
        ' footpoint latitude fp.
        Dim e2 = (a * e / b) ^ 2

        Dim C1 = e2 * Math.Cos(fp) ^ 2
        Dim T1 = Math.Tan(fp) ^ 2
        Dim R1 = a * (1 - e ^ 2) / ((1 - e ^ 2 * Math.Sin(fp) ^ 2) ^ (3 / 2))

        Dim N1 = a / ((1 - e ^ 2 * Math.Sin(fp) ^ 2) ^ 0.5)

        ' Latitude and the longitude offset come from power series in D, the scaled easting
        ' offset, which stays small near the central meridian.
        Dim D = dx / (N1 * k0)

        Dim Q1 = N1 * Math.Tan(fp) / R1

        Dim Q2 = (D ^ 2 / 2)

        Dim Q3 = (5 + 3 * T1 + 10 * C1 - 4 * C1 ^ 2 - 9 * e2) * D ^ 4 / 24

        Dim Q4 = (61 + 90 * T1 + 298 * C1 + 45 * T1 ^ 2 - 3 * C1 ^ 2 - 252 * e2) * D ^ 6 / 720

        Dim lat = fp - Q1 * (Q2 - Q3 + Q4)

        Dim Q5 = D
        Dim Q6 = (1 + 2 * T1 + C1) * D ^ 3 / 6
        Dim Q7 = (5 - 2 * C1 + 28 * T1 - 3 * C1 ^ 2 + 8 * e2 + 24 * T1 ^ 2) * D ^ 5 / 120

        Dim lon = long0 + (Q5 - Q6 + Q7) / Math.Cos(fp)

        ' Both angles are in radians until this point.
        lat = lat * 180 / Math.PI
        lon = lon * 180 / Math.PI

        Cal_TWD97_To_lonlat = lon.ToString + "," + lat.ToString

    End Function
    ''' <summary>
    ''' Writes a standalone HTML page that opens a Street View panorama with a marker at latlon,
    ''' overwriting any existing file. latlon is inserted verbatim into LatLng(...), so it must be
    ''' two numbers in lat,lng order separated by a comma.
    ''' </summary>
    Public Sub showGoogleMapStreetView(latlon As String, LandInfo As String, HtmlFileName As String)
        Dim oWrite As StreamWriter = File.CreateText(HtmlFileName)
        Dim title As String = ""
        Dim content As String = ""
        ' LandInfo is split on single backslashes, so text separated by the two-character sequence
        ' \n leaves an "n" at the start of each later piece, and Replace removes it. For example,
        ' "縣\n鄉\n所\n碼\n段\n號" gives 縣, n鄉, n所, n碼, n段, n號, so the title is 段 and the content is 號.
        ' When there are more than two pieces, at least six are expected.
        Dim arr() As String = LandInfo.Split("\")
        If arr.Length <= 2 Then
            title = arr(0)
            content = ""
        Else
            title = arr(4).Replace("n", "") '段
            content = arr(5).Replace("n", "") '地號
        End If
        ' These values go into single-quoted JavaScript strings that build the info window's HTML,
        ' so they are HTML-encoded first and then JavaScript-escaped.
        Dim titleHtml As String = JsEncode(System.Net.WebUtility.HtmlEncode(title))
        Dim contentHtml As String = JsEncode(System.Net.WebUtility.HtmlEncode(content))
        ' Splits on the literal text \n, escapes each piece and rejoins the pieces with \n. The
        ' alert therefore still shows line breaks while every other special character is escaped.
        Dim landInfoJs As String = String.Join("\n", Array.ConvertAll(LandInfo.Split(New String() {"\n"}, StringSplitOptions.None), AddressOf JsEncode))

        oWrite.WriteLine("<!DOCTYPE html>")
        oWrite.WriteLine("<html>")
        oWrite.WriteLine("  <head>")
        oWrite.WriteLine("    <meta charset=""utf-8"">")
        oWrite.WriteLine("    <title>Google Map 街景</title>")
        oWrite.WriteLine("    <style>")
        oWrite.WriteLine("      html, body, #map-canvas {")
        oWrite.WriteLine("        height: 100%;")
        oWrite.WriteLine("        margin: 0px;")
        oWrite.WriteLine("        padding: 0px")
        oWrite.WriteLine("      }")
        oWrite.WriteLine("    </style>")
        oWrite.WriteLine("        <script charset='utf-8'>")
        oWrite.WriteLine("function initialize() {")
        oWrite.WriteLine("    var panoramaOptions = {")
        oWrite.WriteLine("    position: new google.maps.LatLng(" & latlon & "),")
        oWrite.WriteLine("    mode : 'webgl',")
        oWrite.WriteLine("    pov: {")
        oWrite.WriteLine("      heading: 100,")
        oWrite.WriteLine("      pitch: 4")
        oWrite.WriteLine("    },")
        oWrite.WriteLine("    visible: true")
        oWrite.WriteLine("  };")
        oWrite.WriteLine("   var panorama = new google.maps.StreetViewPanorama(document.getElementById('pano')," & " panoramaOptions);")
        oWrite.WriteLine("   var marker = new google.maps.Marker({")
        oWrite.WriteLine("      position: new google.maps.LatLng(" & latlon & "),")
        oWrite.WriteLine("      map: panorama,")
        ' The marker tooltip is plain text, so only JavaScript escaping is applied.
        oWrite.WriteLine("      title: '" & JsEncode(title) & "'")
        oWrite.WriteLine("  });")

        oWrite.WriteLine("  var contentString = '<div id=""content"">'+")
        oWrite.WriteLine("      '<div id=""siteNotice"">'+")
        oWrite.WriteLine("      '</div>'+")
        oWrite.WriteLine("      '<h3 id=""firstHeading"" class=""firstHeading"">" & titleHtml & "  </h3>'+")
        oWrite.WriteLine("      '<div id=""bodyContent"">'+")
        oWrite.WriteLine("      '<p><b>" & contentHtml & "</b>'+")
        oWrite.WriteLine("      '</div>'+")
        ' The button calls toggleStreetView, which shows the full land information in an alert.
        oWrite.WriteLine("    ' <input type=""button"" value=""詳細資料"" onclick=""toggleStreetView();""></input>'+")
        oWrite.WriteLine("      '</div>';")

        oWrite.WriteLine("  var infowindow = new google.maps.InfoWindow({")
        oWrite.WriteLine("      content: contentString")
        oWrite.WriteLine("  });")
        oWrite.WriteLine("  google.maps.event.addListener(marker, 'click', function() {")
        oWrite.WriteLine("    infowindow.open(panorama,marker);")
        oWrite.WriteLine("  });")
        ' The info window opens once when the page loads, and again whenever the marker is
        ' clicked.
        oWrite.WriteLine("infowindow.open(panorama,marker);")
        oWrite.WriteLine("}")


        oWrite.WriteLine("function toggleStreetView() {")
        oWrite.WriteLine("  alert(""" & landInfoJs & """);")

        oWrite.WriteLine("}")

        ' The Maps script is added only after window load, with callback=initialize. This way
        ' initialize runs once the API is ready and after the pano div exists.
        oWrite.WriteLine("  function loadScript() {")
        oWrite.WriteLine("    var script = document.createElement('script');")
        oWrite.WriteLine("    script.type = 'text/javascript';")
        oWrite.WriteLine("    script.src = 'https://maps.googleapis.com/maps/api/js?v=3.exp&callback=initialize';")
        oWrite.WriteLine("    document.body.appendChild(script);")
        oWrite.WriteLine("  }")
        oWrite.WriteLine("  window.onload = loadScript;")
        oWrite.WriteLine("    </script>")
        oWrite.WriteLine("  </head>")
        oWrite.WriteLine("  <body>")
        oWrite.WriteLine("    <div id=""pano"" style=""width: 100%; height: 100%;float:left"">")
        oWrite.WriteLine("    </div>")
        oWrite.WriteLine("  </body>")
        oWrite.WriteLine("</html>")
        oWrite.Close()


    End Sub

    Private Function JsEncode(value As String) As String
        If value Is Nothing Then Return ""
        Dim sb As New StringBuilder()
        For Each c As Char In value
            If c = "\"c OrElse c = "'"c OrElse c = """"c OrElse c = "<"c OrElse c = ">"c OrElse c = "&"c _
                OrElse Char.IsControl(c) OrElse c = ChrW(&H2028) OrElse c = ChrW(&H2029) Then
                sb.Append("\u").Append(AscW(c).ToString("x4"))
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function


End Module
