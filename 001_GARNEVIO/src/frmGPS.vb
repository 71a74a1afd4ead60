Imports System.IO
Imports System.Math
Imports System.IO.Ports

Public Class frmGPS
    Dim data, GpsAllTxt, AllGPS As String
    Dim GPGSVtext As String = ""
    Dim GPSTrackXY As String
    Dim TrackIndex As Integer = 0
    ''' <summary>
    ''' Each array holds 14 entries, indexes 0–13, one per satellite slot. drawSatData walks all 14
    ''' of them.
    ''' </summary>
    Dim _oldSatsID(13), _oldSatsElev(13), _oldSatsAzi(13), _oldSatsSNR(13) As Short
    Dim draw_hndl As Integer
    Dim Added As Boolean
    Private LandPointX As Double = 0.0
    Private LandPointY As Double = 0.0

    Private NavInfo As String = ""
    Private DirECW As Boolean = True

    '異常導航中斷後->自動開始後續導航所需參數設定
    Private AutoInsterLandMap As Boolean
    Private IndexArray(,) As String
    Private IndexArrayLength As Integer = 0
#Region "GPS連接控制項"
    Private Sub frmGPS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each port As String In SerialPort.GetPortNames
            Dim endchar As Int16 = port.Length
            ' A name reported with a trailing "i" is listed without it, and the listed text is
            ' what Open uses.
            If port.Substring(endchar - 1, 1) = "i" Then
                port = port.Remove(endchar - 1, 1)
            End If
            Me.cbComPorts.Items.Add(port)
        Next
        If System.IO.File.Exists(frmMain.DataDir & "\GPSTrack\GpsInfo.ini") Then
            Try
                FileOpen(1, (frmMain.DataDir & "\GPSTrack\GpsInfo.ini"), OpenMode.Input)
                Me.cbComPorts.SelectedItem = LineInput(1)
                FileClose(1)
            Catch ex As Exception
                MsgBox("GPS資訊檔毀損，請重新點選連接埠，程式將自動重新建立GPS資訊檔!!")
            End Try
        End If

        cbCity.Items.Clear()
        Dim LandDir As String = ""
        Dim Directory() As String = System.IO.Directory.GetDirectories(frmMain.DataDir & "\LandMap\")
        For Each myDir As String In Directory
            LandDir = myDir
            ' Remove(0, 19) drops a fixed prefix. It leaves just the folder name only when DataDir
            ' & "\LandMap\" is 19 characters, that is, when DataDir is 10 characters. The offsets
            ' 20 + city length, 21 + city + district length and Remove(0, 10) below all rely on
            ' the same length.
            cbCity.Items.Add(LandDir.Remove(0, 19))
        Next
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If SerialPort1.IsOpen Then
            data = SerialPort1.ReadExisting

            ' Splitting on "$" leaves in element 0 whatever came before the first sentence start.
            ' A sentence cut off at the end of a read fails its own parse and falls into that
            ' type's Catch.
            Dim DataSplit() As String = data.Split("$")
            Dim i As Integer = 0

            If DataSplit.Length > 1 Then
                Try
                    ' Any error that escapes the per-sentence Catch blocks ends the loop silently
                    ' in the outer Catch, and AllGPS is still reset after it.
                    For i = 0 To DataSplit.Length
                        Dim FiledSplit() As String = DataSplit(i).Split(",")

                        If FiledSplit(0) = "GPGSA" Then
                            Try
                                '2.20.1  GPGSA - GPS Satellite Data
                                Dim Dim2or3, PDOP, HDOP, VDOP As String
                                Dim2or3 = FiledSplit(2).ToString
                                Select Case (Dim2or3)
                                    Case ("2")
                                        frmMain.fixedType.Text = "2D"
                                    Case ("3")
                                        frmMain.fixedType.Text = "3D"
                                End Select

                                PDOP = FiledSplit(15).ToString
                                HDOP = FiledSplit(16).ToString
                                VDOP = FiledSplit(17).ToString

                                frmMain.PDOP.Text = PDOP
                                frmMain.HDOP.Text = HDOP
                                ' VDOP is the last field, so it carries the checksum suffix. Only
                                ' its first four characters are shown.
                                frmMain.VDOP.Text = VDOP.Substring(0, 4)
                                '15:PDOP (2.5) 精度因數
                                '16:HDOP (1.3) 水平精度因數
                                '17:VDOP (2.1) 垂直精度因數
                            Catch ex As Exception
                                frmMain.GPSst.Text = "尚未完成定位!"
                            End Try


                        End If

                        If FiledSplit(0) = "GPGSV" Then
                            '2.20.2  GPGSV - GPS Satellites in View
                            Try
                                Dim MaxGpgsvStar, Gpgsv As String
                                Gpgsv = FiledSplit(1).ToString
                                '衛星總數
                                MaxGpgsvStar = FiledSplit(3).ToString
                                ' With four satellites per GSV sentence, total Mod 4 is how many
                                ' the last sentence carries. Example: 11 in view → 3 sentences,
                                ' and the last one holds 3.
                                Dim StarID As Integer = Val(MaxGpgsvStar) Mod 4

                                ' The satellite block is parsed only for the first GSV sentence of
                                ' a read. It reads that sentence and the ones after it from
                                ' DataSplit(i + k). Later GSV sentences in the same read skip
                                ' this, because AllGPS is no longer empty until it is cleared
                                ' after the loop.
                                If AllGPS = "" Then
                                    Dim j As Integer = 0
                                    For k As Integer = 0 To CDbl(Gpgsv) - 1
                                        AllGPS = DataSplit(i + k)
                                        Dim SplitGPS() As String = AllGPS.Split(",")

                                        If k = CDbl(Gpgsv) - 1 Then
                                            For m As Integer = 1 To StarID
                                                ' Each satellite takes four fields starting at 4×m:
                                                ' ID, elevation, azimuth and SNR. Non-numeric text
                                                ' fails the Short conversion and lands in the Catch
                                                ' below.
                                                _oldSatsID(j) = SplitGPS(4 * m) '衛星號碼(to 4)  
                                                _oldSatsElev(j) = SplitGPS(4 * m + 1) '天頂角度(0-90)  
                                                _oldSatsAzi(j) = SplitGPS(4 * m + 2) '方位角(0-359)  
                                                If SplitGPS(4 * m + 3) = "" Then
                                                    _oldSatsSNR(j) = "0" '訊號雜訊比(00-99)  
                                                ElseIf m = StarID Then
                                                    ' The last field of a sentence carries the
                                                    ' "*checksum" suffix. An empty SNR therefore shows
                                                    ' up as a field that starts with "*", and otherwise
                                                    ' the first two characters are the SNR.
                                                    If SplitGPS(4 * m + 3).ToString.Substring(0, 1) = "*" Then
                                                        _oldSatsSNR(j) = "0" '訊號雜訊比(00-99)  
                                                        Exit For
                                                    Else
                                                        _oldSatsSNR(j) = SplitGPS(4 * m + 3).ToString.Substring(0, 2)
                                                        Exit For
                                                    End If
                                                Else
                                                    _oldSatsSNR(j) = SplitGPS(4 * m + 3).ToString
                                                End If

                                                j = j + 1
                                            Next m
                                        Else
                                            For m As Integer = 1 To 4
                                                _oldSatsID(j) = SplitGPS(4 * m) '衛星號碼(to 4)  
                                                _oldSatsElev(j) = SplitGPS(4 * m + 1) '天頂角度(0-90)  
                                                _oldSatsAzi(j) = SplitGPS(4 * m + 2) '方位角(0-359)  
                                                If SplitGPS(4 * m + 3) = "" Then
                                                    _oldSatsSNR(j) = "0" '訊號雜訊比(00-99)  
                                                ElseIf m = 4 Then
                                                    If SplitGPS(4 * m + 3).ToString.Substring(0, 1) = "*" Then
                                                        _oldSatsSNR(j) = "0" '訊號雜訊比(00-99)  
                                                        j = j + 1
                                                        Exit For
                                                    Else
                                                        _oldSatsSNR(j) = SplitGPS(4 * m + 3).ToString.Substring(0, 2)
                                                        j = j + 1
                                                        Exit For
                                                    End If
                                                Else
                                                    _oldSatsSNR(j) = SplitGPS(4 * m + 3).ToString
                                                End If
                                                j = j + 1
                                            Next m

                                        End If
                                    Next k
                                End If
                            Catch ex As Exception
                                frmMain.GPSst.Text = "尚未完成定位!"
                            End Try
                            drawSatData()
                        End If

                        If FiledSplit(0) = "GPGGA" Then
                            Try
                                Dim GPSALT As Double
                                '大地水準面高度
                                GPSALT = FiledSplit(9).ToString
                                frmMain.elevation.Text = GPSALT & "公尺"
                                '9:ALT (280.2) 大地水準面高度
                            Catch ex As Exception
                                frmMain.GPSst.Text = "尚未完成定位!"
                            End Try

                        End If


                        If FiledSplit(0) = "GPRMC" Then
                            Try
                                '2.22.4  GPRMC - Recommended Minimum Data Sample

                                '時間
                                Dim UTCtime, UTCdateString, Temp, UTCyear, UTCmonth, UTCday As String
                                UTCtime = FiledSplit(1).ToString
                                Temp = (Val(UTCtime.Substring(0, 2))) '世界標準時
                                ' Only the hour is shifted to UTC+8, wrapping with Mod 24.
                                ' Example: 23 UTC → 7. The date shown below stays the UTC date.
                                UTCyear = (Val(Temp) + 8) Mod 24 '亞洲時區+8
                                frmMain.UTCtime.Text = UTCyear.ToString & " 時 " & UTCtime.Substring(2, 2) & " 分 " & UTCtime.Substring(4, 2) & " 秒"
                                '視界狀態
                                Dim windowType As String
                                windowType = FiledSplit(2).ToString

                                If windowType = "A" Then
                                    frmMain.GPSst.Text = "GPS定位成功!"
                                Else
                                    frmMain.GPSst.Text = "尚未完成定位!"
                                End If

                                '日期
                                UTCdateString = FiledSplit(9).ToString
                                ' The date field is ddmmyy. The year is shown with "20" in front.
                                UTCyear = UTCdateString.Substring(4, 2)
                                UTCmonth = UTCdateString.Substring(2, 2)
                                UTCday = UTCdateString.Substring(0, 2)
                                frmMain.UTCdate.Text = "20" & UTCyear & " 年 " & UTCmonth & " 月 " & UTCday & " 日"

                                ' NMEA gives latitude as ddmm.mmmm. Dividing by 100 splits degrees
                                ' from minutes, and the fraction times 100/60 turns minutes into
                                ' degrees. Example: 2447.5554 → 24.475554 → 24 + 0.475554×100/60 =
                                ' 24.79259°. Split(".") needs ToString to use "." as the decimal
                                ' mark. A whole value has no a(1), so it throws and is reported as
                                ' not yet fixed.
                                Dim a1 As Double
                                a1 = Convert.ToDouble(FiledSplit(3))
                                a1 /= 100
                                Dim a2 As String = a1.ToString
                                Dim a() As String = a2.Split(".")
                                Dim a3 As String = a(0).ToString
                                Dim a5 As String = "0." & a(1)
                                Dim a4 As Double = CDbl(a5) * 100 / 60
                                Dim a6 As Double = CDbl(a3) + a4
                                frmMain.Lat.Text = a6.ToString

                                ' Same ddmm.mmmm to degrees conversion as above, for longitude in
                                ' dddmm.mmmm. Example: 12100.8732 → 121.008732 → 121 +
                                ' 0.008732×100/60 = 121.01455°.
                                Dim Tmp1 As Double
                                Tmp1 = Convert.ToDouble(FiledSplit(5))
                                Tmp1 /= 100
                                Dim b1 As String = Tmp1.ToString
                                Dim b() As String = b1.Split(".")
                                Dim b2 As String = b(0).ToString
                                Dim b4 As String = "0." & b(1)
                                Dim b3 As Double = CDbl(b4) * 100 / 60
                                Dim lon As Double = CDbl(b2) + b3
                                frmMain.lon.Text = lon.ToString
                                ' lat is ByRef and ConvertQ turns it into radians. That is why
                                ' Lat.Text is set before this call.
                                ConvertQ(a6, lon)

                                GpsAllTxt = data & vbNewLine
                                frmMain.TextBox1.Text = GpsAllTxt
                                '1:UTC (073544) 世界標準時
                                '2:status (A) 狀態旗標 A = active 有效 V = void 無效
                                '3-4:LAT (2447.5554,N) 緯度ddmm.mmmm,N
                                '5-6:LONG (12100.8732,E) 經度dddmm.mmmm,N
                                '7:SOG (0.40) 每小時節數
                                '8:COG (334.86) 投影角度
                                '9:date (230210) 日期 ddmmyy
                                '10-11:VAR (0.8,W) 磁偏角 延東度為負，延西度為正,E
                            Catch ex As Exception
                                frmMain.GPSst.Text = "尚未完成定位!"
                            End Try

                        End If
                    Next
                Catch Ex As Exception

                End Try
                AllGPS = ""
            End If

        End If


    End Sub
    Private Sub btGPSstart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGPSstart.Click

        Try

            If AutoInsterLandMap Then
                ' An unselected ComboBox returns Nothing, which VB compares as equal to "".
                If cbCity.SelectedItem = "" Or cbCountry.SelectedItem = "" Then
                    MsgBox("自動匯入地籍圖功能已啟用,縣市及鄉鎮市區必須選填,請重新選取!", , "導航定位功能啟動失敗")
                    Exit Sub
                End If
            End If

            ' PortName can only be changed while the port is closed. Closing an already closed
            ' port is harmless.
            SerialPort1.Close()
            SerialPort1.PortName = cbComPorts.SelectedItem
            SerialPort1.Open()
            Timer1.Enabled = True
            If AutoInsterLandMap Then
                ' Ticks are 3000 ms with auto insertion and 1500 ms without.
                Timer1.Interval = 3000
            Else
                Timer1.Interval = 1500
            End If
            Timer1.Start()
            GPSTrackXY = ""
            frmMain.DataInformation.SelectedIndex = 1
            Me.WindowState = FormWindowState.Minimized

            'GPS資訊儲存
            Dim myFileStrGps As String = ""
            '若資料夾已存在，則直接進行資料寫入
            If Dir(frmMain.DataDir & "\GPSTrack\", FileAttribute.Directory) <> "" Then
                myFileStrGps = frmMain.DataDir & "\GPSTrack\GpsInfo.ini"
            Else
                System.IO.Directory.CreateDirectory(frmMain.DataDir & "\GPSTrack\")
                myFileStrGps = frmMain.DataDir & "\GPSTrack\GpsInfo.ini"
            End If
            ' The chosen port is saved as the first line of GpsInfo.ini, which frmGPS_Load reads
            ' back.
            FileOpen(1, myFileStrGps, OpenMode.Output)
            PrintLine(1, cbComPorts.SelectedItem)
            FileClose(1)

            frmMain.mapMain.ZoomToMaxVisibleExtents()
        Catch ex As Exception
            MessageBox.Show(ex.Message, cbComPorts.SelectedItem)
        End Try

    End Sub
    Private Sub btGPSclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGPSclose.Click
        Timer1.Enabled = False
        SerialPort1.Close()
        frmMain.mapMain.ClearDrawing(draw_hndl)

        If chkGPSTrack.Checked Then
            ' The track is saved before GPSTrackXY is cleared below.
            GPSTrack(GPSTrackXY)
        End If
        GPSTrackXY = ""
        frmMain.ltNavInfo.Visible = False
        frmMain.GPSst.Text = "尚未啟動GPS!"
        frmMain.UTCdate.Text = ""
        frmMain.UTCtime.Text = ""
        frmMain.fixedType.Text = ""
        frmMain.PDOP.Text = ""
        frmMain.HDOP.Text = ""
        frmMain.VDOP.Text = ""
        frmMain.Lat.Text = ""
        frmMain.lon.Text = ""
        frmMain.TWD97.Text = ""
        frmMain.TWD67.Text = ""
        frmMain.elevation.Text = ""

        frmMain.TextBox1.Text = ""
        frmMain.IconStartGPS.Checked = False
        ' Resetting the index and the flag stops ConvertQ from scanning a stale index next time.
        IndexArrayLength = 0
        ReDim IndexArray(0, 0)
        AutoInsterLandMap = False
        Me.Close()
    End Sub
    Private Function ConvertQ(ByRef lat As Double, ByVal lon As Double) As Double
        'GPS-取得站點緯經度，轉換成平面坐標(TWD97 二度分帶)
        Dim a As Double = 6378137 '長半徑a
        ' Transverse Mercator for the TWD97 2-degree zone: central meridian 121°, scale 0.9999,
        ' false easting 250000. Results go to frmMain and the map, and no value is returned.
        Dim LON0 As Double = 121 * PI / 180 '中央經線121度(弧度)
        Dim k_0 As Double = 0.9999 '為投影之中央經線比例,台灣為0.9999
        Dim FE As Double = 250000 'FE為中央經線的橫坐標,台灣為250000
        lat = lat * PI / 180
        lon = lon * PI / 180
        Dim e As Double = 0.0818191912 '第一偏心率
        Dim ep2 As Double = 0.0067394968 '第二偏心率平方
        Dim e_4 As Double = 0.00167922
        'N 為卯酉線曲率半徑
        Dim N As Double = a / ((1 - e ^ 2 * Sin(lat) ^ 2) ^ 0.5)
        Dim dLon As Double = lon - LON0 '與中央經線之經差

        '子午線弧長係數
        Dim A0, B0, C0, D0, E0 As Double
        A0 = a * (1 - e_4 + 5 / 4 * (e_4 ^ 2 - e_4 ^ 3) + 81 / 64 * (e_4 ^ 4 - e_4 ^ 5))
        B0 = 3 * a * e_4 / 2 * (1 - e_4 + 7 / 8 * (e_4 ^ 2 - e_4 ^ 3) + 55 / 64 * (e_4 ^ 4 - e_4 ^ 5))
        C0 = 15 * a * e_4 ^ 2 / 16 * (1 - e_4 + 3 / 4 * (e_4 ^ 2 - e_4 ^ 3))
        D0 = 35 * a * e_4 ^ 3 / 48 * (1 - e_4 + 11 / 16 * (e_4 ^ 2 - e_4 ^ 3))
        E0 = 315 * a * e_4 ^ 4 / 51 * (1 - e_4)

        '子午線弧長
        Dim M As Double = A0 * lat - B0 * Sin(2 * lat) + C0 * Sin(4 * lat) - D0 * Sin(6 * lat) + E0 * Sin(8 * lat)

        Dim T1, T2, T3, T4, T5, X, Y As Double
        T1 = M * k_0
        T2 = k_0 * N * Sin(2 * lat) / 4
        T3 = k_0 * N * Sin(lat) * Cos(lat) ^ 3 / 24 * (5 - Tan(lat) ^ 2 + 9 * ep2 * Cos(lat) ^ 2 + 4 * ep2 ^ 2 * Cos(lat) ^ 4)
        Y = T1 + T2 * dLon ^ 2 + T3 * dLon ^ 4

        T4 = k_0 * N * Cos(lat)
        T5 = k_0 * N * Cos(lat) ^ 3 / 6 * (1 - Tan(lat) ^ 2 + ep2 * Cos(lat) ^ 2)
        X = T4 * dLon + T5 * dLon ^ 3 + FE

        '該區域所使用二度分帶TWD97轉二度分帶TWD67的公式
        'X67 =X97-807.8-A*X97-B*Y97
        'Y67 =Y97+248.6-A*Y97-B*X97
        Dim CA, CB, x67, y67 As Double
        CA = 0.00001549
        CB = 0.000006521
        ' Example: X = 250000, Y = 2700000 gives x67 = 250000 − 807.8 − 3.8725 − 17.6067 =
        ' 249170.72 and y67 = 2700000 + 248.6 − 41.823 − 1.630 = 2700205.147.
        x67 = X - 807.8 - CA * X - CB * Y
        y67 = Y + 248.6 - CA * Y - CB * X

        ' N is the Y (northing) value and E is the X (easting) value.
        frmMain.TWD97.Text = "N : " & Math.Round(Y, 3) & "  E : " & Math.Round(X, 3)
        frmMain.TWD67.Text = "N : " & Math.Round(y67, 3) & "  E : " & Math.Round(x67, 3)

        If AutoInsterLandMap Then
            ' Each IndexArray row is a path relative to DataDir, then xMin, yMin, xMax and yMax. A
            ' section shapefile is loaded when the position lies strictly inside its extent and no
            ' group 2 layer already has that file name. The bound is inclusive because
            ' IndexArrayLength is the last filled row.
            For i As Integer = 0 To IndexArrayLength
                If CDbl(IndexArray(i, 1)) < X And CDbl(IndexArray(i, 2)) < Y And CDbl(IndexArray(i, 3)) > X And CDbl(IndexArray(i, 4)) > Y Then
                    ' Layers.Count is taken before AddShapeFile and used as the new layer's
                    ' handle. This assumes the next handle equals the current count.
                    Dim InsertLayerHandle As Integer = frmMain.Legend1.Layers.Count
                    ' Group 2 is where AddShapeFile puts section shapefiles, so duplicates are
                    ' checked only there.
                    Dim GroupLayerCount As Integer = frmMain.Legend1.Groups.Item(2).LayerCount
                    If GroupLayerCount = 0 Then
                        AddShapeFile(frmMain.DataDir & IndexArray(i, 0), 1)
                        showLabel(InsertLayerHandle, frmMain.DataDir & IndexArray(i, 0))
                    Else
                        Dim Inserted As Boolean = False
                        For k As Int16 = 0 To GroupLayerCount - 1
                            Dim LayerName As String = frmMain.Legend1.Map.LayerName(frmMain.Legend1.Groups.Item(2).LayerHandle(k))
                            If LayerName = System.IO.Path.GetFileNameWithoutExtension(frmMain.DataDir & IndexArray(i, 0)) Then
                                Inserted = True
                                Exit For
                            End If
                        Next
                        If Inserted = False Then
                            AddShapeFile(frmMain.DataDir & IndexArray(i, 0), 1)
                            showLabel(InsertLayerHandle, frmMain.DataDir & IndexArray(i, 0))
                        End If
                    End If
                End If
            Next
        End If


        If chkGPSTrack.Checked Then
            TrackIndex = TrackIndex + 1
            ' Each track line is "index,N,E" with three decimals. TrackIndex is not reset when a
            ' session ends.
            GPSTrackXY = GPSTrackXY & TrackIndex.ToString & "," & Math.Round(Y, 3) & "," & Math.Round(X, 3) & vbNewLine
        End If

        ' The previous drawing is removed first, so only one position marker and route line exist
        ' at a time.
        frmMain.mapMain.ClearDrawing(draw_hndl)
        Dim Ro As Integer = 10
        draw_hndl = frmMain.mapMain.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)            ' 繪圖的開始
        Dim ShowScaleString As String = frmMain.showScale.Text
        ' The first 8 characters of showScale are dropped and Val reads the leading number. The
        ' cross half-length is that number / 200 map units. Example: "5000" → 25, so the cross
        ' spans 50 units.
        Dim VScal As Integer = Val(ShowScaleString.Remove(0, 8)) / 200
        frmMain.mapMain.DrawLineEx(draw_hndl, (X - VScal), Y, (X + VScal), Y, 2, Convert.ToUInt32(RGB(255, 0, 0)))
        frmMain.mapMain.DrawLineEx(draw_hndl, X, (Y - VScal), X, (Y + VScal), 2, Convert.ToUInt32(RGB(255, 0, 0)))
        frmMain.mapMain.DrawCircleEx(draw_hndl, X, Y, Ro, Convert.ToUInt32(RGB(255, 200, 0)), False)
        frmMain.mapMain.DrawCircleEx(draw_hndl, X, Y, (Ro + 4), Convert.ToUInt32(RGB(255, 200, 0)), False)


        ' A target coordinate of 0 is treated as no parcel chosen.
        If cbLandID.SelectedIndex <> -1 And LandPointX <> 0 And LandPointY <> 0 Then
            frmMain.mapMain.DrawLineEx(draw_hndl, X, Y, LandPointX, LandPointY, 1, Convert.ToUInt32(RGB(255, 0, 200)))
            frmMain.mapMain.DrawCircleEx(draw_hndl, LandPointX, LandPointY, Ro - 6, Convert.ToUInt32(RGB(255, 0, 0)), True)
            frmMain.mapMain.DrawCircleEx(draw_hndl, LandPointX, LandPointY, Ro, Convert.ToUInt32(RGB(255, 0, 0)), False)
            frmMain.ltNavInfo.Visible = True
            ' Straight-line grid distance in metres. Example: dx 300, dy 400 → 500 m, shown as 500
            ' and 0.5 km.
            Dim yDiffer As Double = Math.Abs(Y - LandPointY)
            Dim xDiffer As Double = Math.Abs(X - LandPointX)
            Dim sDiffer As Double = Math.Sqrt(xDiffer ^ 2 + yDiffer ^ 2)
            frmMain.ltNavInfo.Text = NavInfo & Math.Round(sDiffer, 2) & " 公尺  " & Math.Round(sDiffer / 1000, 2) & " 公里"

        End If

        Dim XMax, XMin, YMax, YMin, ZMax, ZMin As Double
        Dim MapExtents As MapWinGIS.Extents = frmMain.mapMain.Extents
        MapExtents.GetBounds(XMin, YMin, ZMin, XMax, YMax, ZMax)
        '接近畫面邊緣時，將地圖中心移至目前位置

        If X > XMax - VScal * 8 Or X < XMin + VScal * 8 Or Y > YMax - VScal * 6 Or Y < YMin + VScal * 6 Then
            Call SetMapCenter(X, Y)
        End If

    End Function
    Private Sub SetMapCenter(ByVal x As Double, ByVal y As Double)
        ' Set map center to specified point.
        Dim pEnv As MapWinGIS.Extents = frmMain.mapMain.Extents
        With pEnv
            ' The current width and height are kept and only the centre moves. Z bounds are set to
            ' 0.
            .SetBounds((x - ((.xMax - .xMin) / 2)), (y - ((.yMax - .yMin) / 2)), 0, (x + ((.xMax - .xMin) / 2)), (y + ((.yMax - .yMin) / 2)), 0)
        End With


        frmMain.mapMain.Extents = pEnv
    End Sub
    Private Sub GPSTrack(ByVal Alltxt As String)

        ' The parts are joined without padding or separators. OpenMode.Output replaces an existing
        ' file with the same name.
        Dim myDateTime As String = Now.Year & Now.Month & Now.Day & Now.Hour & Now.Minute
        Dim myFileString As String = ""
        Dim myFileStrCsv As String = ""
        '若資料夾已存在，則直接進行資料寫入
        If Dir(frmMain.DataDir & "\GPSTrack\", FileAttribute.Directory) <> "" Then
            myFileString = frmMain.DataDir & "\GPSTrack\" & myDateTime & ".trk"
        Else
            System.IO.Directory.CreateDirectory(frmMain.DataDir & "\GPSTrack\")
            myFileString = frmMain.DataDir & "\GPSTrack\" & myDateTime & ".trk"
        End If

        myFileStrCsv = Alltxt

        'GPS軌跡儲存
        FileOpen(1, myFileString, OpenMode.Output)
        ' Print adds no line end, and each point already ends with vbNewLine.
        Print(1, myFileStrCsv)
        FileClose(1)
    End Sub
    Private Sub drawSatData()
        ' 設定繪圖角度和半徑
        Dim angle, Radius As Double
        ' 設定x和y軸大小
        Dim PicBoxX, PicBoxY As Integer
        ' 設定圓心的x, y
        Dim Center_X, Center_Y As Integer
        '設置繪圖實體與繪圖板子
        Dim graphic1 As Graphics = frmMain.PictureBox1.CreateGraphics
        Dim graphic2 As Graphics = frmMain.PictureBox2.CreateGraphics
        Center_X = frmMain.PictureBox1.Width / 2
        Center_Y = frmMain.PictureBox1.Height / 2
        ' 40 px of the smaller side is kept as margin. The cosine of elevation maps the zenith to
        ' the centre and the horizon to the rim, with azimuth 0 at the top and running clockwise.
        ' Example: elevation 60° → half the radius.
        Radius = (Math.Min(frmMain.PictureBox1.Height, frmMain.PictureBox1.Width) - 40) / 2
        PicBoxY = frmMain.PictureBox2.Height
        PicBoxX = frmMain.PictureBox2.Width

        Dim fullbarX, fullbarY, percentY As Integer
        Dim Interval_X As Double
        Dim percent As Double = 0.8
        Interval_X = PicBoxX / 12
        fullbarX = Fix(Interval_X * 0.8)
        fullbarY = PicBoxY * percent

        Dim myPen1 As New Pen(Color.Black, 1)
        Dim myPen2 As New Pen(Color.Yellow, 4)
        Dim myFont1 As New Font("Arial", 10, FontStyle.Regular)
        Dim myFont2 As New Font("Arial", 8, FontStyle.Regular)
        '清空整個背景圖片 
        frmMain.PictureBox1.Refresh()
        frmMain.PictureBox2.Refresh()
        'Graphic2用途為畫長條，長方形
        graphic2.DrawRectangle(myPen1, New Rectangle(0, 0, PicBoxX - 2, PicBoxY - 2))
        graphic2.DrawLine(myPen1, New Point(0, PicBoxY * percent), New Point(PicBoxX - 2, Int(PicBoxY * percent)))

        Dim Index, SatX, SatY, SNRbarY As Integer
        Dim PRN, Elev, Azi, SNR As String

        For Index = 0 To 13
            PRN = CInt(_oldSatsID(Index))
            Elev = CInt(_oldSatsElev(Index))
            Azi = CInt(_oldSatsAzi(Index))
            SNR = CInt(_oldSatsSNR(Index))
            ' Slots whose elevation, azimuth or SNR is 0 are skipped.
            If Elev <> "0" And Azi <> "0" And SNR <> "0" Then

                angle = Convert.ToDouble(Math.Cos(Elev * Math.PI / 180)) * Radius
                SatX = Fix(Center_X + angle * Math.Sin(Azi * Math.PI / 180))
                SatY = Fix(Center_Y - angle * Math.Cos(Azi * Math.PI / 180))
                graphic1.DrawEllipse(myPen2, SatX, SatY, 4, 4)
                graphic1.DrawString(PRN, myFont1, New SolidBrush(Color.Red), New Point(SatX - 6, SatY + 6))

                percentY = Fix(Interval_X * Index) + 2
                ' SNR 0–99 scales the bar as a fraction of 80% of the box height. Example: height
                ' 200 → full bar 160, and SNR 45 → 72 px.
                SNRbarY = Fix(fullbarY * (SNR * 0.01))

                graphic2.DrawString(PRN, myFont2, Brushes.Black, New Point(percentY, fullbarY + 2))
                graphic2.FillRectangle(Brushes.Blue, New Rectangle(percentY, fullbarY - SNRbarY, fullbarX, SNRbarY))

                If SNRbarY <> 0 Then
                    graphic2.DrawString(SNR, myFont2, Brushes.White, New Point(percentY - 1, fullbarY - SNRbarY))
                End If
            End If
        Next
        Application.DoEvents()
    End Sub
    Private Sub cbCity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCity.SelectedIndexChanged
        Dim SelectCity As String = cbCity.SelectedItem.ToString

        cbCountry.Items.Clear()
        Dim LandDir As String = ""
        Dim Directory() As String = System.IO.Directory.GetDirectories(frmMain.DataDir & "\LandMap\" & SelectCity & "\")
        For Each myDir As String In Directory
            LandDir = myDir
            cbCountry.Items.Add(LandDir.Remove(0, 20 + SelectCity.Length))
        Next
    End Sub
    Private Sub cbCountry_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCountry.SelectedIndexChanged
        Dim SelectCounty As String = cbCountry.SelectedItem.ToString
        cbSectionName.Items.Clear()
        Dim CountyDirFiles As String = ""

        Dim Files() As String = System.IO.Directory.GetFiles(frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & SelectCounty & "\", "*.shp")
        For Each myFiles As String In Files
            CountyDirFiles = myFiles
            Dim S As String = CountyDirFiles.Remove(0, 20 + cbCity.SelectedItem.ToString.Length + SelectCounty.Length + 1)
            Dim R As String = S.Remove(S.Length - 4, 4)
            cbSectionName.Items.Add(R)
        Next
        If AutoInsterLandMap Then
            If Not System.IO.File.Exists(frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\" & "LandMapIndex.lmi") Then
                ' Building the index does not fill IndexArray. That happens only when this
                ' district is selected again and the .lmi file exists.
                CreateShpExtent()
            Else
                Dim index As Integer = 0
                FileOpen(12, (frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\" & "LandMapIndex.lmi"), OpenMode.Input)

                ' The first pass only counts lines so the array can be sized. ReDim(index, 4) then
                ' gives index + 1 rows.
                Do Until EOF(12)
                    LineInput(12)
                    index = index + 1
                Loop
                FileClose(12)

                ReDim IndexArray(index, 4)
                FileOpen(12, (frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\" & "LandMapIndex.lmi"), OpenMode.Input)
                Dim Strg As String = ""
                Dim a As Integer = 0
                While (Not EOF(12))
                    Strg = LineInput(12)
                    ' PrintLine adds its own line end after text that already ends in vbCrLf, so
                    ' the index file ends with a blank line. Reading stops there.
                    If Strg = "" Then Exit While
                    Dim Strings As Array = Split(Strg, ",")
                    IndexArray(a, 0) = Strings(0)
                    IndexArray(a, 1) = Strings(1)
                    IndexArray(a, 2) = Strings(2)
                    IndexArray(a, 3) = Strings(3)
                    IndexArray(a, 4) = Strings(4)
                    a = a + 1
                End While
                ' This is the last filled row, and the loop in ConvertQ uses it inclusively. An
                ' empty index gives −1, so that loop does nothing.
                IndexArrayLength = (a - 1)

                FileClose(12)
            End If
        End If


        If chkAutoPlugInAirPhoto.CheckState = CheckState.Checked Then
            Dim EcwIndex As String = ""
            Dim EcwDir As String = frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\" & "AirPhoto" & "\"
            If System.IO.Directory.Exists(EcwDir) Then
                ' Once EcwIndex.idx exists it is used as is. New or changed images are picked up
                ' only after the file is removed.
                If Not System.IO.File.Exists(EcwDir & "EcwIndex.idx") Then

                    Dim imageObj As New MapWinGIS.Image

                    For Each sYourFile As String In My.Computer.FileSystem.GetFiles(EcwDir, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.ECW")
                        Dim fxMin, fyMin, fxMax, fyMax As Double
                        Dim fxMinSplit, fyMinSplit, fxMaxSplit, fyMaxSplit As Integer
                        Dim WdX, WdY As Double
                        Dim fHeight As Integer
                        Dim fWidth As Integer
                        fxMin = 0.0
                        fyMin = 0.0
                        fxMax = 0.0
                        fyMax = 0.0
                        imageObj.Open(sYourFile, MapWinGIS.ImageType.USE_FILE_EXTENSION, False)

                        fxMin = imageObj.GetOriginalXllCenter() - 0.25
                        fyMin = imageObj.GetOriginalYllCenter() - 0.25
                        fWidth = imageObj.GetOriginalWidth()

                        fHeight = imageObj.GetOriginalHeight()
                        WdX = imageObj.GetOriginal_dX()
                        WdY = imageObj.GetOriginal_dY()
                        ' With a negative dY, height × dY moves fyMin down by the image height,
                        ' and both maxima then add absolute sizes. Example: dY −0.5, height 1000 →
                        ' fyMin drops 500 and fyMax = fyMin + 500.
                        If WdY < 0 Then fyMin = fyMin + (imageObj.GetOriginalHeight() * imageObj.GetOriginal_dY())
                        fxMax = fxMin + ((imageObj.GetOriginalWidth()) * Math.Abs(imageObj.GetOriginal_dX()))
                        fyMax = fyMin + ((imageObj.GetOriginalHeight()) * Math.Abs(imageObj.GetOriginal_dY()))
                        ' CInt rounds to whole units, so the Math.Round calls below leave the
                        ' values unchanged.
                        fxMinSplit = CInt(fxMin) : fyMinSplit = CInt(fyMin)
                        fxMaxSplit = CInt(fxMax) : fyMaxSplit = CInt(fyMax)
                        ' The first 10 characters, the DataDir part, are removed. AddShapeFile
                        ' prefixes DataDir again when reading the file.
                        EcwIndex = EcwIndex & sYourFile.Remove(0, 10) & "," & Math.Round(fxMinSplit, 2) & "," & Math.Round(fyMinSplit, 2) & "," & Math.Round(fxMaxSplit, 2) & "," & Math.Round(fyMaxSplit, 2) & vbCrLf
                        imageObj.Close()
                    Next

                    ' The index is written only when at least one ECW was found.
                    If EcwIndex <> "" Then
                        FileOpen(1, EcwDir & "EcwIndex.idx", OpenMode.Output)
                        PrintLine(1, EcwIndex)
                        FileClose(1)
                    Else
                        MsgBox("該資料夾內找不到有效的ECW格式正射影像!", , "錯誤")
                        DirECW = False
                    End If
                End If
            Else
                System.IO.Directory.CreateDirectory(EcwDir)
                MsgBox("航照圖資料夾不存在!程式將自動建立!", , "錯誤")
                DirECW = False
            End If
        End If
    End Sub
    Private Sub cbSectionName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSectionName.SelectedIndexChanged
        cbLandID.Items.Clear()
        Dim ShapeFileDir As String = frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\" & cbSectionName.SelectedItem.ToString & ".shp"

        Dim LayerHandle As Integer
        Dim layer As Integer = 1
        LayerHandle = frmMain.Legend1.Layers.Count

        AddShapeFile(ShapeFileDir, layer)
        showLabel(LayerHandle, ShapeFileDir)
        Added = True
        Dim shpFile As MapWinGIS.Shapefile
        ' AddShapeFile moves each new shapefile to position 0 of group 2, so LayerHandle(0) there
        ' is the layer just added.
        shpFile = frmMain.mapMain.get_GetObject(frmMain.Legend1.Groups.Item(2).LayerHandle(0))
        '更新地號列表
        cbLandID.Items.Clear()
        For i As Integer = 0 To shpFile.NumShapes - 1
            ' Column 6 holds the encoded parcel number. Items are added in shape order, so a list
            ' index equals a shape index, which cbLandID_SelectedIndexChanged relies on.
            Dim LandCode As String = YSTCTools.YSTCTools.Decrypt(CType(shpFile.CellValue(6, i), String), "YOUR_DECRYPT_KEY")
            cbLandID.Items.Add(LandCode)
        Next i
    End Sub
    Private Sub cbLandID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLandID.SelectedIndexChanged
        Dim shpHandle As Integer = frmMain.Legend1.Layers.Count
        ' Layers.Count − 1 is used as the handle of the most recently added layer.
        frmMain.mapMain.ZoomToShape((shpHandle - 1), cbLandID.SelectedIndex)
        Dim shpFile As MapWinGIS.Shapefile
        shpFile = frmMain.mapMain.get_GetObject(frmMain.Legend1.Groups.Item(2).LayerHandle(0))
        ' Columns 10 and 11 are the target X and Y that ConvertQ draws the route to.
        LandPointX = shpFile.CellValue(10, cbLandID.SelectedIndex)
        LandPointY = shpFile.CellValue(11, cbLandID.SelectedIndex)
        Dim LandSection, LandBase, LandNO, LandNBase As String
        LandSection = shpFile.CellValue(0, cbLandID.SelectedIndex)
        LandBase = shpFile.CellValue(1, cbLandID.SelectedIndex)
        LandNO = shpFile.CellValue(4, cbLandID.SelectedIndex)
        LandNBase = shpFile.CellValue(5, cbLandID.SelectedIndex)
        Dim LandCode As String = YSTCTools.YSTCTools.Decrypt(CType(shpFile.CellValue(6, cbLandID.SelectedIndex), String), "YOUR_DECRYPT_KEY")
        '0:位置分區, 1:地段代碼, 2:區段名稱, 3:區段號, 4:地號, 5:地號 base , 6:地號密碼 , 7:土地面積, 8:土地權利導航顯示 , 9:土地權利分治面積(㎡), 10:X 座標, 11:Y 座標
        If LandNBase = "" Then
            NavInfo = "    設定導航至   " & LandSection & LandBase & LandNO & "段  地號 : " & LandCode & " , 距離目標點 : "
        Else
            NavInfo = "    設定導航至   " & LandSection & LandBase & LandNO & "段" & LandNBase & "小段  地號 : " & LandCode & "    , 距離目標點 : "
        End If
    End Sub

#End Region

    Public Sub AddShapeFile(ByVal filename As String, ByVal LV As Integer)
        Dim EcwDir As String = frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\" & "AirPhoto" & "\"


        Dim handle As Integer
        'checks the presence of file on specified directory
        If System.IO.File.Exists(filename) Then
            Dim layer As Integer
            Dim shp As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
            Dim AirName As String = ""
            layer = LV
            'opens a shapefile at a specified path
            shp.Open(filename)
            'adds a layer and returns a handle which can then be used to identify that layer
            handle = frmMain.Legend1.Layers.Add(shp, True)

            frmMain.mapMain.set_ShapeLayerDrawFill(handle, False)
            ' Position 0 of group 2 is what the lookups through LayerHandle(0) depend on.
            frmMain.Legend1.Layers.MoveLayer(handle, 2, 0)
            frmMain.Legend1.Map.LayerName(handle) = System.IO.Path.GetFileNameWithoutExtension(shp.Filename)


            If chkAutoPlugInAirPhoto.CheckState = CheckState.Checked Then
                Dim EcwIndex As Boolean = System.IO.File.Exists(EcwDir & "EcwIndex.idx")
                If EcwIndex Then
                    Dim fxMin, fyMin, fxMax, fyMax As Double
                    fxMin = shp.Extents.xMin
                    fyMin = shp.Extents.yMin
                    fxMax = shp.Extents.xMax
                    fyMax = shp.Extents.yMax

                    FileOpen(2, EcwDir & "EcwIndex.idx", OpenMode.Input)
                    Do Until EOF(2)
                        AirName = LineInput(2)
                        ' The blank line that PrintLine leaves at the end of the file stops the
                        ' read.
                        If AirName = "" Then Exit Do
                        Dim AirNameSplit As Array = Split(AirName, ",")
                        Dim AirFile As String = frmMain.DataDir & AirNameSplit(0)
                        Dim ffXMin As Double = AirNameSplit(1)
                        Dim ffYMin As Double = AirNameSplit(2)
                        Dim ffXMax As Double = AirNameSplit(3)
                        Dim ffYMax As Double = AirNameSplit(4)
                        Dim InserLayer As Boolean = False
                        ' InserLayer set to True here marks that the shapefile and photo
                        ' rectangles do not overlap. Only overlapping photos are added.
                        If fxMin > ffXMax Or fxMax < ffXMin Then
                            InserLayer = True
                        ElseIf fyMin > ffYMax Or fyMax < ffYMin Then
                            InserLayer = True
                        End If

                        If InserLayer = False Then

                            ' Group 0 holds the aerial photos that AddAirPhoto places there. A
                            ' photo already present by file name is not added again.
                            Dim LayerCoun As Integer = frmMain.Legend1.Groups.Item(0).LayerCount
                            If LayerCoun = 0 Then
                                AddAirPhoto(AirFile, 1)
                            Else
                                Dim Inserted As Boolean = False
                                For k As Int16 = 0 To (LayerCoun - 1)
                                    Dim LayerName As String = frmMain.Legend1.Map.LayerName(frmMain.Legend1.Groups.Item(0).LayerHandle(k))
                                    If LayerName = System.IO.Path.GetFileNameWithoutExtension(AirFile) Then
                                        Inserted = True
                                        Exit For
                                    End If
                                Next
                                If Inserted = False Then
                                    AddAirPhoto(AirFile, 1)
                                End If


                            End If


                        End If
                    Loop

                    FileClose(2)
                End If
            End If


            ' The view is not rezoomed while sections load automatically, so it stays on the GPS
            ' position.
            If AutoInsterLandMap = False Then
                frmMain.mapMain.ZoomToMaxExtents()
            End If

            'handle the visibility accordingly
            If layer = 1 Then
                frmMain.Legend1.Map.LayerVisible(handle) = True
            ElseIf layer = 0 Then
                frmMain.Legend1.Map.LayerVisible(handle) = False
            End If
        Else

            MsgBox(filename & " 檔案不存在!", , "檔案匯入失敗!")
        End If
    End Sub
    Public Function showLabel(ByVal LayerHandle As Integer, ByVal FName As String)
        Dim LonS, LatS, TMultiA As Double '定義字串作為經緯度所使用
        LonS = 0
        LatS = 0
        TMultiA = 0
        Dim labelT As String = ""
        Dim lbstring, lbtString As String
        ' Dropping 4 characters assumes a ".shp" extension. Labels and styles apply only when both
        ' the .lbs and .lbt files exist.
        lbstring = FName.Substring(0, FName.Length - 4) & ".lbs"
        lbtString = FName.Substring(0, FName.Length - 4) & ".lbt"

        If System.IO.File.Exists(lbstring) And System.IO.File.Exists(lbtString) Then
            FileOpen(3, lbstring, OpenMode.Input)


            ' .lbs is read line by line in a fixed order, so adding or removing a line shifts
            ' every value after it.
            Dim Text As String = LineInput(3)
            Dim LShow As Integer = LineInput(3)
            Dim LabelBold As Integer = LineInput(3)
            Dim LabelHalignment As Integer = Val(LineInput(3))
            Dim LabelFont As String = LineInput(3)
            Dim LabelSize As Integer = Val(LineInput(3))
            Dim LabelRedR As Integer = LineInput(3)
            Dim LabeGreenG As Integer = LineInput(3)
            Dim LabelBlueB As Integer = LineInput(3)
            Dim LabelColor As UInt32 = Convert.ToInt32(RGB(LabelRedR, LabeGreenG, LabelBlueB))

            Dim LabelShadow As Integer = LineInput(3)
            Dim LabelSRedR As Integer = LineInput(3)
            Dim LabeSGreenG As Integer = LineInput(3)
            Dim LabelSBlueB As Integer = LineInput(3)
            Dim LabelShadowColor As UInt32 = Convert.ToInt32(RGB(LabelSRedR, LabeSGreenG, LabelSBlueB))
            Dim ShapeDrawFill As Integer = LineInput(3)
            Dim ShapeFillRedR As Integer = LineInput(3)
            Dim ShapeFillGreenG As Integer = LineInput(3)
            Dim ShapeFillBlueB As Integer = LineInput(3)
            Dim ShapeFillColor As UInt32 = Convert.ToInt32(RGB(ShapeFillRedR, ShapeFillGreenG, ShapeFillBlueB))
            Dim ShapeLineRedR As Integer = LineInput(3)
            Dim ShapeLineGreenG As Integer = LineInput(3)
            Dim ShapeLineBlueB As Integer = LineInput(3)
            Dim ShapeLineColor As UInt32 = Convert.ToInt32(RGB(ShapeLineRedR, ShapeLineGreenG, ShapeLineBlueB))
            Dim ShapeLineWidth As Integer = Val(LineInput(3))
            Dim ShapeFillDrawRand As Double = LineInput(3)

            FileClose(3)
            FileOpen(4, lbtString, OpenMode.Input)
            While (Not EOF(4))
                labelT = LineInput(4)
                If labelT = "" Then Exit While
                ' Each .lbt row is x, y, a third value passed as the last AddLabelEx argument, and
                ' the label text.
                Dim xyzLen() As String = Split(labelT, ",")
                LonS = Val(xyzLen(0))
                LatS = Val(xyzLen(1))
                TMultiA = Val(xyzLen(2))
                Dim labelText As String = xyzLen(3)
                frmMain.mapMain.AddLabelEx(LayerHandle, labelText, LabelColor, LonS, LatS, LabelHalignment, TMultiA)

            End While
            FileClose(4)

            If LShow = 1 Then
                frmMain.mapMain.set_LayerLabelsVisible(LayerHandle, True)
                frmMain.mapMain.LayerFont(LayerHandle, LabelFont, LabelSize)
                If LabelShadow = 1 Then
                    frmMain.mapMain.set_LayerLabelsShadow(LayerHandle, True)
                    frmMain.mapMain.set_LayerLabelsShadowColor(LayerHandle, LabelShadowColor)
                Else
                    frmMain.mapMain.set_LayerLabelsShadow(LayerHandle, False)
                End If
            Else
                frmMain.mapMain.set_LayerLabelsVisible(LayerHandle, False)
            End If

            If ShapeDrawFill = 1 Then
                frmMain.mapMain.set_ShapeLayerDrawFill(LayerHandle, True)
                frmMain.mapMain.set_ShapeLayerFillColor(LayerHandle, ShapeFillColor)
                frmMain.mapMain.set_ShapeLayerFillTransparency(LayerHandle, ShapeFillDrawRand)
            Else
                frmMain.mapMain.set_ShapeLayerDrawFill(LayerHandle, False)
            End If

            frmMain.mapMain.set_ShapeLayerLineColor(LayerHandle, ShapeLineColor)
            frmMain.mapMain.set_ShapeLayerLineWidth(LayerHandle, ShapeLineWidth)
            frmMain.mapMain.set_UseLabelCollision(LayerHandle, True)
            frmMain.mapMain.set_LayerLabelsScale(LayerHandle, False)
            frmMain.mapMain.set_LayerLabelsVisible(LayerHandle, False)
        End If
        ' Always returns an empty string, which callers ignore.
        Return ""
    End Function
    Private Sub NavigationLine(ByVal GPSPointX As Double, ByVal GPSPointY As Double, ByVal LandPointX As Double, ByVal LandPointY As Double, ByVal draw_hndl As Integer)
    End Sub

    Private Sub btMinWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMinWindow.Click
        WindowState = FormWindowState.Minimized
    End Sub
    Private Sub AddAirPhoto(ByVal filename As String, ByVal LV As Integer)
        'checks the presence of file on specified directory

        If System.IO.File.Exists(filename) Then
            Dim layer As Integer

            Dim Heig As MapWinGIS.Grid = New MapWinGIS.Grid
            Dim imageObj As MapWinGIS.Image = New MapWinGIS.Image

            Dim handle As Integer = 0

            layer = LV
            ' The last four characters, for example ".ecw", must appear in the image filter. Other
            ' files are skipped without a message.
            Dim Suffix As Integer = ((filename.Length) - 4)
            Dim Suffix1 As String = filename.Substring(Suffix, 4).ToLower

            If (imageObj.CdlgFilter.ToLower).Contains(Suffix1) Then

                imageObj.Open(filename, MapWinGIS.ImageType.USE_FILE_EXTENSION, False)
                handle = frmMain.Legend1.Layers.Add(imageObj, True)
                ' Each new photo goes to position 0 of group 0.
                frmMain.Legend1.Layers.MoveLayerWithinGroup(handle, 0)
                frmMain.Legend1.Layers.MoveLayer(handle, 0, 0)

                frmMain.Legend1.Map.LayerName(handle) = System.IO.Path.GetFileNameWithoutExtension(imageObj.Filename)
                If layer = 1 Then
                    frmMain.Legend1.Map.LayerVisible(handle) = True
                ElseIf layer = 0 Then
                    frmMain.Legend1.Map.LayerVisible(handle) = False
                End If
            End If

        Else 'if file is not present, shows a MsgBox error message

            MsgBox(filename & "  檔案不存在!", MsgBoxStyle.OkOnly, "檔案匯入失敗!")


        End If

    End Sub

    Private Sub chkAutoInsertMaps_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoInsertMaps.CheckedChanged
        ' With auto insertion on, sections come from the extent index, so manual section and
        ' parcel choice is disabled.
        If chkAutoInsertMaps.CheckState = CheckState.Checked Then
            cbSectionName.Enabled = False
            cbLandID.Enabled = False
            Label3.Enabled = False
            Label4.Enabled = False
            AutoInsterLandMap = True

        Else
            cbSectionName.Enabled = True
            cbLandID.Enabled = True
            Label3.Enabled = True
            Label4.Enabled = True
            AutoInsterLandMap = False

        End If
    End Sub
    Private Sub CreateShpExtent()
        Dim Dir As String = "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\"
        Dim fxMin, fyMin, fxMax, fyMax As Double
        fxMin = 0.0 : fyMin = 0.0 : fxMax = 0.0 : fyMax = 0.0
        Dim EcwIndex As String = ""
        Dim shp As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
        For Each ShpFile As String In My.Computer.FileSystem.GetFiles((frmMain.DataDir & Dir), Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.SHP")
            shp.Open(ShpFile)
            fxMin = shp.Extents.xMin : fyMin = shp.Extents.yMin
            fxMax = shp.Extents.xMax : fyMax = shp.Extents.yMax
            ' Paths are stored relative to DataDir. ConvertQ prefixes DataDir when it loads them.
            EcwIndex = EcwIndex & ShpFile.Substring(frmMain.DataDir.Length, ShpFile.Length - frmMain.DataDir.Length) & _
                       "," & fxMin & "," & fyMin & "," & fxMax & "," & fyMax & vbCrLf
            shp.Close()
        Next
        ' OpenMode.Output replaces any existing index.
        FileOpen(9, (frmMain.DataDir & Dir & "LandMapIndex.lmi"), OpenMode.Output, OpenAccess.Write)
        PrintLine(9, EcwIndex)
        FileClose(9)

        MsgBox("地段範圍索引檔建立完成!", , "地段索引建立完成")
    End Sub


End Class
