''' <summary>
''' Exports a copy of a shapefile layer with its projected coordinates converted to
''' longitude/latitude degrees and its styling written into attribute fields. The .shp, .shx and
''' .dbf files are copied to the target name, and the copy is loaded onto the main map and edited
''' through the shared modefy_sf object. get_myClass reads that same object's geometry type to
''' decide which colors to record. Cal_TWD97_To_lonlat is applied to every vertex, and, for land
''' maps, to two coordinate columns. The edits are saved, the temporary layer is removed from the
''' legend, and success or failure is reported in a message box.
''' </summary>
Module CoordinateShapefileExporter
    Private modefy_sf As New MapWinGIS.Shapefile
    Public Sub SaveShapefileWithWgs84Coordinates(ByVal OrgShapeFileName As String, ByVal TargetfileName As String, ByVal chkLandMap As Boolean, ByVal layerHandel As Integer)
        Try

            '複製檔案至另存檔名路徑
            Dim fi_Shpfile As System.IO.FileInfo
            fi_Shpfile = New System.IO.FileInfo(OrgShapeFileName)  '複製成果檔案
            ' Overwrites any existing target. The companion .shx and .dbf are copied next so that
            ' all three files share the target's base name.
            fi_Shpfile.CopyTo(TargetfileName, True)

            Dim fi_Shxfile As System.IO.FileInfo '複製Shx檔
            fi_Shxfile = New System.IO.FileInfo(System.IO.Path.GetDirectoryName(OrgShapeFileName) & "\" & System.IO.Path.GetFileNameWithoutExtension(OrgShapeFileName) & ".shx")
            fi_Shxfile.CopyTo(System.IO.Path.GetDirectoryName(TargetfileName) & "\" & System.IO.Path.GetFileNameWithoutExtension(TargetfileName) & ".shx", True)

            Dim fi_Dbffile As System.IO.FileInfo '複製dbf檔
            fi_Dbffile = New System.IO.FileInfo(System.IO.Path.GetDirectoryName(OrgShapeFileName) & "\" & System.IO.Path.GetFileNameWithoutExtension(OrgShapeFileName) & ".dbf")
            fi_Dbffile.CopyTo(System.IO.Path.GetDirectoryName(TargetfileName) & "\" & System.IO.Path.GetFileNameWithoutExtension(TargetfileName) & ".dbf", True)


            '2-add 將修改後的資料 加入地圖
            '載入 新生成的Shp
            Call frmMain.AddShapeFile(TargetfileName, 1)
            ' Takes the shapefile of whichever layer the legend has selected right after the add.
            ' Every later read and edit in this routine goes through this object.
            modefy_sf = frmMain.mapMain.GetObject(frmMain.Legend1.SelectedLayer)

            '讀Lbs設定
            Dim LbsFile As String = System.IO.Path.GetFullPath(OrgShapeFileName).Replace(".shp", ".lbs")
            Dim LbsDef As Integer = 0
            Try '讀Lbs設定
                FileOpen(12, LbsFile, OpenMode.Input)
                Dim Templine As String
                LineInput(12) '跳過第1行
                LineInput(12) '跳過第2行
                Templine = LineInput(12)
                Dim tempLbs() As String = Templine.ToString.Split(",")
                LbsDef = Val(tempLbs(0).ToString)
                FileClose(12)
            Catch ex As Exception

            End Try

            Dim hasColorfill As Boolean = False
            Dim hasLinecolor As Boolean = False
            Dim hasLabeltxt As Boolean = False
            Dim xcolorfill As String = "255-255-0"
            Dim xlinecolor As String = "255-255-0"
            Dim xlabeltxt As String = ""
            Dim colorfill As Integer = 0
            Dim linecolor As Integer = 0
            Dim labeltxt As Integer = 0

            ' Records the column indexes of existing style fields, so rerunning on an already
            ' exported file reuses them instead of adding new ones.
            For i As Integer = 0 To modefy_sf.NumFields - 1
                If modefy_sf.Field(i).Name = "colorfill" Then
                    colorfill = i
                    hasColorfill = True
                Else
                    If modefy_sf.Field(i).Name = "linecolor" Then
                        hasLinecolor = True
                        linecolor = i
                    Else
                        If modefy_sf.Field(i).Name = "labeltxt" Then
                            hasLabeltxt = True
                            labeltxt = i
                        Else


                        End If
                    End If
                End If
            Next i

            '檢查欄位
            Dim cflag As Boolean = modefy_sf.StartEditingTable()
            Dim l As Integer
            l = modefy_sf.NumFields

            ' Only a missing colorfill triggers insertion, and then all three text fields are
            ' appended at the end (indexes l, l+1, l+2). For example, with 5 existing fields, they
            ' land at 5, 6 and 7.
            If hasColorfill = False Then
                Dim currfld As New MapWinGIS.Field
                currfld.Name = "colorfill"
                currfld.Type = MapWinGIS.FieldType.STRING_FIELD
                currfld.Precision = 0
                currfld.Width = 200
                colorfill = l
                cflag = modefy_sf.EditInsertField(currfld, l)
                Dim currfld2 As New MapWinGIS.Field
                currfld2.Name = "linecolor"
                currfld2.Type = MapWinGIS.FieldType.STRING_FIELD
                currfld2.Precision = 0
                currfld2.Width = 200
                linecolor = l + 1
                cflag = modefy_sf.EditInsertField(currfld2, l + 1)
                Dim currfld3 As New MapWinGIS.Field
                currfld3.Name = "labeltxt"
                currfld3.Type = MapWinGIS.FieldType.STRING_FIELD
                currfld3.Precision = 0
                currfld3.Width = 200
                labeltxt = l + 2
                cflag = modefy_sf.EditInsertField(currfld3, l + 2)

            Else

            End If

            modefy_sf.StartEditingTable()
            ' Shape editing must be on before vertex coordinates are changed. Both edit sessions
            ' are closed with saving after the loop.
            modefy_sf.StartEditingShapes(True)
            Dim shp As MapWinGIS.Shape = Nothing
            For h As Integer = 0 To modefy_sf.NumShapes - 1

                '計算xy
                shp = modefy_sf.Shape(h)
                For g As Integer = 0 To shp.numPoints - 1
                    ' The converter returns "lng,lat" as text, so it is split and parsed back.
                    ' Each vertex is overwritten in place.
                    Dim A() As String = Cal_TWD97_To_lonlat(Val(shp.Point(g).x), Val(shp.Point(g).y)).ToString.Split(",")
                    Dim tcx As String = Val(A(0).ToString)
                    Dim tcy As String = Val(A(1).ToString)

                    shp.Point(g).x = Val(tcx)
                    shp.Point(g).y = Val(tcy)
                Next

                ' Land map layers carry extra columns at fixed indexes. Column 6 holds encrypted
                ' text that is replaced by its decrypted form, and columns 10 and 11 hold a
                ' landmark point converted with the same projection math.
                If chkLandMap Then
                    '解密內容
                    If Not IsNothing(modefy_sf.CellValue(6, h)) Then
                        Dim Enctext As String = modefy_sf.CellValue(6, h).ToString
                        Dim Dectext As String = YSTCTools.YSTCTools.Decrypt(Enctext, "<ENCRYPTION_KEY>")
                        modefy_sf.EditCellValue(6, h, Dectext)
                    End If

                    Dim landmarkX As Double = Val(modefy_sf.CellValue(10, h).ToString)
                    Dim landmarkY As Double = Val(modefy_sf.CellValue(11, h).ToString)
                    Dim A() As String = Cal_TWD97_To_lonlat(landmarkX, landmarkY).ToString.Split(",")
                    Dim tcx As String = A(0)
                    Dim tcy As String = A(1)
                    ' The landmark lng/lat are stored as the converter's unparsed text.
                    modefy_sf.EditCellValue(10, h, tcx)
                    modefy_sf.EditCellValue(11, h, tcy)
                Else

                End If


                ' Colors come from the map's rendering of the layer given by layerHandel. The line
                ' color is read only from shape 0 and reused for every row. The fill color is read
                ' per shape, and only for polygons. Point layers keep the "255-255-0" defaults.
                ' Colors are stored as "R-G-B" text.
                If get_myClass() = "Polygon" Or get_myClass() = "Line" Then
                    If h = 0 Then
                        xlinecolor = frmMain.mapMain.ShapeLineColor(layerHandel, h).R & "-" & frmMain.mapMain.ShapeLineColor(layerHandel, h).G & "-" & frmMain.mapMain.ShapeLineColor(layerHandel, h).B
                    End If

                    If get_myClass() = "Polygon" Then
                        xcolorfill = frmMain.mapMain.ShapeFillColor(layerHandel, h).R & "-" & frmMain.mapMain.ShapeFillColor(layerHandel, h).G & "-" & frmMain.mapMain.ShapeFillColor(layerHandel, h).B
                    End If
                End If

                modefy_sf.EditCellValue(colorfill, h, xcolorfill)
                modefy_sf.EditCellValue(linecolor, h, xlinecolor)

                ' Copies the value from the field chosen in the .lbs file into labeltxt.
                xlabeltxt = modefy_sf.CellValue(LbsDef, h)
                modefy_sf.EditCellValue(labeltxt, h, xlabeltxt)
            Next

            '儲存
            modefy_sf.StopEditingTable(True)
            modefy_sf.StopEditingShapes(True, True)


            ' Removes the newly loaded export layer from the legend once its edits have been
            ' saved.
            frmMain.Legend1.Layers.Remove(frmMain.Legend1.SelectedLayer)
            frmMain.Legend1.Refresh()

            MsgBox("資料轉換成功! 已將SHP資料儲存至" + TargetfileName, MsgBoxStyle.OkOnly, "另存成功")

        Catch ex As Exception
            MsgBox("資料儲存失敗", MsgBoxStyle.OkOnly, "錯誤")
        End Try

    End Sub


    '取得 shapfile 類型(異型數地圖用)
    Private Function get_myClass() As String
        ' Classifies by geometry type: every point and multipoint variant gives "Point", and every
        ' polyline variant gives "Line". Any other type, polygons included, gives "Polygon".
        With modefy_sf
            If .ShapefileType = MapWinGIS.ShpfileType.SHP_MULTIPOINT _
                Or .ShapefileType = MapWinGIS.ShpfileType.SHP_MULTIPOINTM _
                Or .ShapefileType = MapWinGIS.ShpfileType.SHP_MULTIPOINTZ _
                Or .ShapefileType = MapWinGIS.ShpfileType.SHP_POINT _
                Or .ShapefileType = MapWinGIS.ShpfileType.SHP_POINTM _
                Or .ShapefileType = MapWinGIS.ShpfileType.SHP_POINTZ Then
                Return "Point"
            Else
                If .ShapefileType = MapWinGIS.ShpfileType.SHP_POLYLINE _
                    Or .ShapefileType = MapWinGIS.ShpfileType.SHP_POLYLINEM _
                    Or .ShapefileType = MapWinGIS.ShpfileType.SHP_POLYLINEZ Then
                    Return "Line"
                Else
                    Return "Polygon"
                End If
            End If
        End With
    End Function

    '1.1 國實座標轉換經緯度
    Private Function Cal_TWD97_To_lonlat(ByVal x As Double, ByVal y As Double) As String
        '999999.23425, 2885235.198

        Dim k0 As Double = 0.9999
        Dim Lng0 As Double = 121 * Math.PI / 180
        Dim dx As Double = 250000
        Dim dy As Double = 0

        Dim b As Double '長半徑
        Dim a As Double '短半徑
        Dim e As Double
        b = 6378137 '97年測量系統的參數
        a = 6356752.314245
        ' First eccentricity, computed from the semi-major axis (b) and the semi-minor axis (a).
        e = (1 - (a ^ 2) / (b ^ 2)) ^ 0.5

        x -= dx
        y -= dy

        ' Calculate the Meridional Arc
        Dim M As Double = y / k0

        ' Calculate Footprint Latitude
        Dim mu As Double = M / (b *
                                (1 - e ^ 2 / 4 - 3 * e ^ 4 / 64 - 5 * e ^ 6 /
       256))
        Dim e1 As Double = (1 - (1 - e ^ 2) ^ 0.5) / (1 + (1 - e ^ 2) ^ 0.5)

        Dim J1 As Double = (3 * e1 / 2 - 27 * e1 ^ 3 / 32)
        Dim J2 As Double = (21 * e1 ^ 2 / 16 - 55 * e1 ^ 4 / 32)
        Dim J3 As Double = (151 * e1 ^ 3 / 96)
        Dim J4 As Double = (1097 * e1 ^ 4 / 512)
        Dim fp As Double = mu + J1 * Math.Sin(2 * mu) + J2 * Math.Sin(4 * mu) +
       J3 * Math.Sin(6 * mu) + J4 * Math.Sin(8 * mu)

        ' Calulate Latitude and Longitute
        Dim eP2 As Double = (e * b / a) ^ 2
        Dim c1 As Double = eP2 * Math.Cos(fp) ^ 2
        Dim T1 As Double = Math.Tan(fp) ^ 2

        Dim R1 As Double = b * (1 - e ^ 2) / (1 - e ^ 2 * Math.Sin(fp) ^ 2) ^ 1.5
        '半徑大小
        Dim N1 As Double = b / (1 - e ^ 2 * Math.Sin(fp) ^ 2) ^ 0.5

        ' D is the eastward distance from the central meridian, scaled by the radius of curvature
        ' N1 and k0. The latitude and longitude series below are powers of D.
        Dim D As Double = x / (N1 * k0)

        Dim Q1 As Double = N1 * Math.Tan(fp) / R1
        Dim Q2 As Double = (D ^ 2 / 2)
        Dim Q3 As Double = (5 + 3 * T1 + 10 * c1 - 4 * c1 ^ 2 - 9 * eP2) * D ^ 4 /
       24
        Dim Q4 As Double = (61 + 90 * T1 + 298 * c1 + 45 * T1 ^ 2 - 3 * c1 ^ 2 - 252 *
       eP2) * D ^ 6 / 720
        ' Latitude in radians, from the footpoint latitude minus the series correction.
        Dim lat As Double = fp - Q1 * (Q2 - Q3 + Q4)

        Dim Q5 As Double = D
        Dim Q6 As Double = (1 + 2 * T1 + c1) * D ^ 3 / 6
        Dim Q7 As Double = (5 - 2 * c1 + 28 * T1 - 3 * c1 ^ 2 + 8 * eP2 + 24 * T1 ^
       2) * D ^ 5 / 120
        ' Longitude in radians, as an offset from the central meridian.
        Dim lng As Double = Lng0 + (Q5 - Q6 + Q7) / Math.Cos(fp)

        lat = (lat * 180) / Math.PI
        lng = (lng * 180) / Math.PI

        Dim temp As String = lng & "," & lat

        Return temp
    End Function

End Module
