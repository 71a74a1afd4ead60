' Converts the polygons of a shapefile held in TWD97 two-degree transverse Mercator metres into a
' KML file of placemarks in longitude and latitude. ConvertShapeFileToKML runs the conversion in
' order: it stores the caller's colour, has OpenKMLFile write the header and styles, has
' AddPolygonKML write one placemark per polygon, and then calls CloseKMLFile. Both the ring
' vertices and each parcel's centre go through Cal_TWD97_To_lonlat, which returns a "lon,lat"
' string that callers split on the comma. get_Land_code looks up a section name in a reference
' text file for each city.
Imports MapWinGIS

Module LandMapKmlExporter
    ''' <summary>
    ''' Line colour for the normal style, read by OpenKMLFile, so it must be assigned before that
    ''' call.
    ''' </summary>
    Dim kmlcolor As String = ""
    ''' <summary>
    ''' Reads attribute columns 0 to 11 of each shape; if the shapefile cannot be opened, nothing is
    ''' written and any existing KML file is left as it was.
    ''' </summary>
    Sub ConvertShapeFileToKML(ShapeFileName As String, KMLFileName As String, kmlcolors As String)
        Dim oShapefile As New MapWinGIS.Shapefile
        Dim path As String
        Dim sw As System.IO.StreamWriter
        Dim i As Integer
        Dim iSuccess As Integer

        If (Not oShapefile.Open(ShapeFileName, Nothing)) Then
            Debug.Print("Failed to open " & ShapeFileName)
            Exit Sub
        End If
        ' Set here, before OpenKMLFile, because the header embeds this colour in "Shape Style1".
        kmlcolor = kmlcolors

        'Extract the file name (minus the extension). We'll use it for the title in the KML file
        path = IO.Path.GetFileNameWithoutExtension(oShapefile.Filename)

        ' Deletes any existing file at this path and leaves the Document and Folder elements open
        ' for the placemarks.
        sw = OpenKMLFile(KMLFileName)

        For i = 0 To oShapefile.NumShapes - 1
            ' With two or fewer shapes the loop exits on its first pass, so the output holds only
            ' the header and the closing tags.
            If oShapefile.NumShapes <= 2 Then Exit For

            Dim LandId As String = oShapefile.CellValue(6, i).ToString
            ' The result of Decrypt names the placemark and replaces column 6 in the description.
            Dim LandIdID As String = YSTCTools.YSTCTools.Decrypt(LandId, "<ENCRYPTION_KEY>")

            Dim alldes As String = ""

            ' The description has one labelled line for each of columns 0 to 5 and 7 to 9, and the
            ' decoded land number in place of column 6.
            alldes = alldes & "縣市 : " & oShapefile.CellValue(0, i).ToString & vbCrLf
            alldes = alldes & "鄉鎮市區 : " & oShapefile.CellValue(1, i).ToString & vbCrLf
            alldes = alldes & "事務所 : " & oShapefile.CellValue(2, i).ToString & vbCrLf
            alldes = alldes & "段代碼 : " & oShapefile.CellValue(3, i).ToString & vbCrLf
            alldes = alldes & "地段 : " & oShapefile.CellValue(4, i).ToString & vbCrLf
            alldes = alldes & "小段 : " & oShapefile.CellValue(5, i).ToString & vbCrLf
            alldes = alldes & "地號 : " & LandIdID & vbCrLf
            alldes = alldes & "登記面積 : " & oShapefile.CellValue(7, i).ToString & vbCrLf
            alldes = alldes & "計算面積 : " & oShapefile.CellValue(8, i).ToString & vbCrLf
            alldes = alldes & "地目 : " & oShapefile.CellValue(9, i).ToString & vbCrLf

            ' Columns 10 and 11 hold the parcel centre as easting and northing; Val gives 0 for
            ' text it cannot parse.
            Dim centerX As String = oShapefile.CellValue(10, i).ToString
            Dim centerY As String = oShapefile.CellValue(11, i).ToString

            ' Element 0 is longitude and element 1 is latitude, the order Cal_TWD97_To_lonlat
            ' writes them in.
            Dim center_LonLat() As String = Cal_TWD97_To_lonlat(Val(centerX), Val(centerY)).ToString.Split(",")

            Select Case oShapefile.Shape(i).ShapeType
                Case MapWinGIS.ShpfileType.SHP_POLYGON
                    AddPolygonKML(oShapefile.Shape(i), sw, LandIdID, path + vbCrLf + alldes, center_LonLat(0), center_LonLat(1))
                    iSuccess += 1
                Case Else
                    Debug.Print("Shape # " & i & " of type " & oShapefile.Shape(i).ShapeType & " not supported yet.")
            End Select

        Next
        ' Must come after every AddPolygonKML call, because it writes the closing tags and closes
        ' the stream.
        CloseKMLFile(sw)
        oShapefile.Close()
        ' After a full loop i equals NumShapes; after the early exit it is 0.
        Debug.Print("Processed " & i & " Shapes and converted " & iSuccess & " to KML.")
    End Sub

    Private Function OpenKMLFile(KMLFileName As String) As System.IO.StreamWriter
        Dim sw As System.IO.StreamWriter

        If IO.File.Exists(KMLFileName) Then
            IO.File.Delete(KMLFileName)
        End If

        sw = IO.File.CreateText(KMLFileName)

        sw.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
        sw.WriteLine("<kml xmlns=""http://earth.google.com/kml/2.2"">")
        sw.WriteLine("<Document>")
        sw.WriteLine("   <name>" & KMLFileName & "</name>")
        sw.WriteLine("   <description> ShapeFile轉KML由範例科技製作</description>")
        sw.WriteLine("   <description> http:\\mapmaker.example\</description>")

        ' Style0 is the highlight style: a yellow pushpin, a thin line and a filled polygon.
        sw.WriteLine("   <Style id=""Shape Style0"">")
        sw.WriteLine("      <IconStyle>")
        sw.WriteLine("         <scale>0.2</scale>")
        sw.WriteLine("         <Icon>")
        sw.WriteLine("           <href>http://maps.google.com/mapfiles/kml/pushpin/ylw-pushpin.png</href>")
        sw.WriteLine("         </Icon>")
        sw.WriteLine("         <hotSpot x=""20"" y=""2"" xunits=""pixels"" yunits=""pixels""/>")
        sw.WriteLine("      </IconStyle>")
        sw.WriteLine("      <LineStyle>")
        sw.WriteLine("         <color>ffff66c6</color>")
        sw.WriteLine("         <width>1</width>")
        sw.WriteLine("      </LineStyle>")
        sw.WriteLine("      <PolyStyle>")
        sw.WriteLine("      <fill>1</fill>")
        sw.WriteLine("      <color>641400FF</color>")
        sw.WriteLine("      </PolyStyle>")
        sw.WriteLine("         <labelColor>6414F0FF</labelColor>")
        sw.WriteLine("   </Style>")

        ' Style1 is the normal style: an unfilled polygon outlined two pixels wide in kmlcolor.
        sw.WriteLine("   <Style id=""Shape Style1"">")
        sw.WriteLine("      <IconStyle>")
        sw.WriteLine("         <scale>0.1</scale>")
        sw.WriteLine("         <Icon>")
        sw.WriteLine("           <href>http://maps.google.com/mapfiles/kml/pushpin/ylw-pushpin.png</href>")
        sw.WriteLine("         </Icon>")
        sw.WriteLine("         <hotSpot x=""20"" y=""2"" xunits="" pixels"" yunits=""pixels""/>")
        sw.WriteLine("      </IconStyle>")
        sw.WriteLine("      <LineStyle>")
        sw.WriteLine("         <color>" + kmlcolor + "</color>")
        sw.WriteLine("         <width>2</width>")
        sw.WriteLine("      </LineStyle>")
        sw.WriteLine("      <PolyStyle>")
        sw.WriteLine("      <fill>0</fill>")
        sw.WriteLine("      </PolyStyle>")
        sw.WriteLine("   </Style>")
        ' Every placemark refers to Style2, so it shows Style1 normally and Style0 when
        ' highlighted.
        sw.WriteLine("   <StyleMap id=""Shape Style2"">")
        sw.WriteLine("      <Pair>")
        sw.WriteLine("         <key>normal</key>")
        sw.WriteLine("         <styleUrl>#Shape Style1</styleUrl>")
        sw.WriteLine("      </Pair>")
        sw.WriteLine("      <Pair>")
        sw.WriteLine("         <key>highlight</key>")
        sw.WriteLine("         <styleUrl>#Shape Style0</styleUrl>")
        sw.WriteLine("      </Pair>")
        sw.WriteLine("      <IconStyle>")
        sw.WriteLine("         <scale>0</scale>")
        sw.WriteLine("      </IconStyle>")
        sw.WriteLine("   </StyleMap>")
        sw.WriteLine("   <Folder>")
        sw.WriteLine("      <name>Shapes</name>")

        Return sw
    End Function
    ''' <summary>
    ''' Writes the tags that OpenKMLFile left open, in reverse order, then closes the writer.
    ''' </summary>
    Private Sub CloseKMLFile(ByRef oWrite As System.IO.StreamWriter)
        oWrite.WriteLine("   </Folder>")
        oWrite.WriteLine("</Document>")
        oWrite.WriteLine("</kml>")
        oWrite.Close()
    End Sub


    ''' <summary>
    ''' Writes one Placemark whose MultiGeometry holds the polygon outline and a point at the given
    ''' centre; it must be called between OpenKMLFile and CloseKMLFile.
    ''' </summary>
    Private Sub AddPolygonKML(ByRef Shape As MapWinGIS.Shape, ByRef oWrite As System.IO.StreamWriter, ShapeID As String, section As String, centerLon As String, centerLat As String)
        'Open the tag
        oWrite.WriteLine("   <Placemark>")
        oWrite.WriteLine("      <name>" & ShapeID & "</name>")
        oWrite.WriteLine("      <description>" & section & "  地號:" & ShapeID & "</description>")
        oWrite.WriteLine("      <styleUrl>#Shape Style2</styleUrl>")
        oWrite.WriteLine("      <MultiGeometry> ")
        oWrite.WriteLine("      <Polygon>")
        oWrite.WriteLine("      <tessellate>0.2</tessellate>")
        oWrite.WriteLine("         <outerBoundaryIs>")
        oWrite.WriteLine("            <LinearRing>")
        oWrite.WriteLine("               <coordinates>")

        'Loop through Shape adding coordinate pairs
        Dim i As Integer
        Dim x, y, z As Double

        ' Every vertex, in stored order, goes into the single outer ring, and no inner rings are
        ' written.
        For i = 0 To Shape.numPoints - 1
            Dim Point_LonLat() As String = Cal_TWD97_To_lonlat(Val(Shape.Point(i).x), Val(Shape.Point(i).y)).ToString.Split(",")

            x = Val(Point_LonLat(0).ToString)
            y = Val(Point_LonLat(1).ToString)
            z = 0

            oWrite.Write("                  ")
            ' Longitude and latitude get 8 decimal places, and the altitude is fixed at 0.
            oWrite.Write(FormatNumber(x, 8) & ",")
            oWrite.Write(FormatNumber(y, 8) & ",")
            oWrite.Write(FormatNumber(z, 1) & " ")

            'Terminate with a LF
            oWrite.WriteLine()
        Next

        'Close the tags
        oWrite.WriteLine("               </coordinates>")
        oWrite.WriteLine("            </LinearRing>")
        oWrite.WriteLine("         </outerBoundaryIs>")
        oWrite.WriteLine("      </Polygon>")
        oWrite.WriteLine("      <Point>")
        ' The centre strings are written exactly as converted, without the 8-decimal formatting
        ' used for the vertices.
        oWrite.WriteLine("         <coordinates>" + centerLon + "," + centerLat + ",0</coordinates>")
        oWrite.WriteLine("      </Point>")
        oWrite.WriteLine("      </MultiGeometry> ")
        oWrite.WriteLine("   </Placemark>")
    End Sub

    ''' <summary>
    ''' Inverse transverse Mercator with semi-axes 6378137 m and 6356752.314245 m, scale 0.9999,
    ''' central meridian 121° E and false easting 250000 m, returning degrees. Example: x = 250000,
    ''' y = 0 becomes x = 0, so M, u, fp and D are all 0 and the result is "121,0".
    ''' </summary>
    Private Function Cal_TWD97_To_lonlat(x As Double, y As Double) As String
        'x, y 是台灣二度分帶座標 x向東 y向北
        'lon, lat 是經緯度

        Dim lat As Double
        Dim lon As Double

        '中央經線
        Const centerlon As Double = 121 * Math.PI / 180
        Dim dy As Double
        dy = 0
        Dim ee As Double
        ' First eccentricity, about 0.0818 with these axes.
        ee = (1 - 6356752.314245 ^ 2 / 6378137 ^ 2) ^ 0.5  ' ee = e ; e^2 = (a^2-b^2 )/a^2

        x = x - 250000     ' 將 x 軸移回
        y = y - dy         ' 將 y 軸移回
        ' Meridian arc length with the 0.9999 scale factor removed.
        Dim M As Double = y / 0.9999      ' (1)
        Dim u As Double = M / (6378137 * (1 - (ee ^ 2) / 4 - 3 * (ee ^ 4) / 64 - 5 * (ee ^ 6) / 256))   ' u = M/[a(1-e^2/4 -3e^4/64 - 5^6/256)] ; (2)
        Dim e1 As Double = (1 - (1 - ee ^ 2) ^ 0.5) / (1 + (1 - ee ^ 2) ^ 0.5)
        Dim j1 As Double = 3 * e1 / 2 - 27 * (e1 ^ 3) / 32 '(3)
        Dim j2 As Double = 21 * e1 ^ 2 / 16 - 55 * e1 ^ 4 / 32 '(4)
        Dim j3 As Double = 151 * e1 ^ 3 / 96 '(5)
        Dim j4 As Double = 1097 * e1 ^ 4 / 512 '(6)
        ' Footpoint latitude in radians, the latitude whose meridian arc equals M.
        Dim fp As Double = u + j1 * Math.Sin(2 * u) + j2 * Math.Sin(4 * u) + j3 * Math.Sin(6 * u) + j4 * Math.Sin(8 * u) ' (7)
        Dim ep2 As Double = (ee * 6378137 / 6356752.314245) ^ 2 ' e'^2 = (ea/b)^2 = ee^2 / 1- ee^2
        Dim C1 As Double = ep2 * Math.Cos(fp) ^ 2  ' (8)
        Dim T1 As Double = (Math.Tan(fp)) ^ 2 ' (9)
        Dim R1 As Double = 6378137 * (1 - ee ^ 2) / ((1 - ee ^ 2 * (Math.Sin(fp)) ^ 2) ^ 1.5) ' (10)
        Dim N1 As Double = 6378137 / ((1 - ee ^ 2 * (Math.Sin(fp)) ^ 2) ^ 0.5) ' (11)
        ' Scaled easting; the lat and lon below are power series in D.
        Dim D As Double = x / (N1 * 0.9999) ' (12)
        Dim Q1 As Double = N1 * Math.Tan(fp) / R1 '(13)
        Dim Q2 As Double = (D ^ 2) / 2 '(14)
        Dim Q3 As Double = (5 + 3 * T1 + 10 * C1 - 4 * (C1 ^ 2) - 9 * ep2) * (D ^ 4) / 24 '(15)
        Dim Q4 As Double = (61 + 90 * T1 + 298 * C1 + 45 * (T1 ^ 2) - 3 * (C1 ^ 2) - 252 * ep2) * (D ^ 6) / 720 '(16)
        ' Subtracts the even-power series in D from the footpoint latitude.
        lat = fp - Q1 * (Q2 - Q3 + Q4) '(17)
        Dim Q5 As Double = D
        Dim Q6 As Double = (1 + 2 * T1 + C1) * (D ^ 3) / 6 '(18)
        Dim Q7 As Double = (5 - 2 * C1 + 28 * T1 - 3 * (C1 ^ 2) + 8 * ep2 + 24 * (T1 ^ 2)) * (D ^ 5) / 120 '(19)
        ' Adds the odd-power series in D, divided by cos(fp), to the central meridian.
        lon = centerlon + (Q5 - Q6 + Q7) / Math.Cos(fp) '(20)
        lat = lat * 180 / Math.PI
        lon = lon * 180 / Math.PI

        Dim TWD_value As String = lon.ToString + "," + lat.ToString

        Return TWD_value
    End Function

    ''' <summary>
    ''' Returns "city,sectionName,sectionNumber"; an empty code returns ",,".
    ''' </summary>
    Public Function get_Land_code(section_code As String) As String
        Dim city_code As String = ""
        Dim section_code_A As String = ""
        Dim section_name_B As String = ""
        Dim Code_C As String = ""
        ' A non-empty code must have at least six characters, or Substring throws.
        If section_code <> "" Then
            city_code = section_code.Substring(0, 1).ToString
            ' Takes positions 2 to 5 and skips position 1; for example, "A_0123" gives city "A"
            ' and section "0123".
            section_code_A = section_code.Substring(2, 4).ToString
            Dim streamReader As System.IO.StreamReader
            streamReader = My.Computer.FileSystem.OpenTextFileReader(frmMain.DataDir + "/References/" + city_code + ".txt", System.Text.Encoding.UTF8)
            Dim aLine As String = ""
            Do While streamReader.EndOfStream <> True
                aLine = streamReader.ReadLine
                If aLine <> "" Then
                    Dim word() As String = Split(aLine, ",")
                    ' Field 0 must equal the city code, and field 6 must equal the section number
                    ' as a number, so "0123" matches "123"; the first match supplies field 4 as
                    ' the name.
                    If city_code = word(0) And Val(section_code_A) = word(6) Then
                        section_name_B = word(4).ToString
                        Exit Do
                    End If
                End If
            Loop

            streamReader.Close()
        End If
        ' If no line matches, the name stays empty, but the city and the section number are still
        ' returned.
        Code_C = city_code + "," + section_name_B + "," + section_code_A
        Return Code_C
    End Function

End Module
