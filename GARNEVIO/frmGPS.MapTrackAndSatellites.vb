' Part of the GPS form: it adds shapefile layers to the main map's legend, shuts a GPS session
' down and resets the main form's status fields, writes track and NMEA text to timestamped files,
' and draws a satellite sky plot and signal bars on the main form's picture boxes. Picking an item
' in cbCity lists its subfolders under DataDir\LandMap in cbCountry. Picking one of those lists
' its shapefiles in cbSectionName, saves the choice, optionally loads the shared IndexArray from
' LandMapIndex.lmi, and can build an ECW bounding-box index. The methods share frmMain's controls,
' IndexArray/IndexArrayLength, AutoInsterLandMap and the VB file numbers 1, 5, 6, 7, 12 and 99.
Option Strict Off
Option Explicit On

Imports MapWinGIS
Imports System.IO
Imports System.Math
Imports System.IO.Ports


Partial Public Class frmGPS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raw NMEA text that NMEAtxtOut writes out.
    ''' </summary>
    Dim GpsAllTxt As String

    ''' <summary>
    ''' Set to False when the AirPhoto folder is missing or holds no ECW images.
    ''' </summary>
    Dim DirECW As Boolean

    Friend WithEvents cbSectionName As System.Windows.Forms.ComboBox
    Friend WithEvents chkAutoPlugInAirPhoto As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' LV 1 shows the layer and 0 hides it; any other value keeps the visibility given by
    ''' Layers.Add, which is visible.
    ''' </summary>
    Private Sub AddShapeFile1(ByVal filename As String,
                              ByVal LV As Integer)
        If System.IO.File.Exists(filename) Then

            ' Online map tiles are removed before a local shapefile is added.
            If frmMain.chkOnLineMap Then
                frmMain.reMoveTiles()
            End If


            Dim layerHandle As Integer
            Dim shp As Shapefile
            Dim selected As Integer

            selected = LV
            shp = New Shapefile
            shp.Open(filename, Nothing)

            layerHandle = frmMain.Legend1.Layers.Add(shp, True)

            ' Layers are drawn as outlines only.
            frmMain.mapMain.set_ShapeLayerDrawFill(layerHandle, False)




            ' Or does not short-circuit, so both fields are read. Layers whose fields 10 and 11
            ' carry the two named view-centre columns are moved with target 2; all others,
            ' including those with fewer fields, go to target 1.
            If shp.Field(10) Is Nothing = True Or shp.Field(11) Is Nothing = True Then
                frmMain.Legend1.Layers.MoveLayer(layerHandle, 1, 0)
            Else
                If shp.Field(10).Name = "視中心X" And shp.Field(11).Name = "視中心Y" Then
                    frmMain.Legend1.Layers.MoveLayer(layerHandle, 2, 0)
                Else
                    frmMain.Legend1.Layers.MoveLayer(layerHandle, 1, 0)
                End If

            End If
            ''顯示土地資料
            Dim Data As String = filename.Remove(filename.Length - 3, 3) & "lbt"
            ' Labels need both companion files beside the shapefile, made by swapping the last
            ' three characters, e.g. "a.shp" gives "a.lbt" and "a.lbs".
            Dim Set1 As String = filename.Remove(filename.Length - 3, 3) & "lbs"
            If System.IO.File.Exists(Data) And System.IO.File.Exists(Set1) Then
                Call frmMain.showLabel(layerHandle, filename)
            End If


            frmMain.Legend1.Map.LayerName(layerHandle) = System.IO.Path.GetFileNameWithoutExtension(shp.Filename)

            If selected = 1 Then
                frmMain.Legend1.Map.LayerVisible(layerHandle) = True
            ElseIf selected = 0 Then
                frmMain.Legend1.Map.LayerVisible(layerHandle) = False
            End If

        Else
            ' A missing file only shows a message; nothing is added to the map.
            MsgBox(filename & " 檔案不存在!", , "檔案匯入失敗!")
        End If

    End Sub

    Private Sub btGPSclose_Click(sender As Object, e As EventArgs) Handles btGPSclose.Click

        Try
            frmMain.mnSetToFoundPoint.Enabled = True
            frmMain.mnDeleteFoundPoint.Enabled = True
            chkGnssStarted = False
            ' chkGnssStarted is cleared before GetLocationEvent is called, and the timer and
            ' serial port are stopped afterwards so no further GPS data arrives.
            Call GetLocationEvent()
            Timer1.Enabled = False
            SerialPort1.Close()
            Timer1.Stop()
            ' Removes every drawing layer from 0 up to draw_hnd2, which takes out the GPS marks
            ' drawn on the map.
            For k As Int16 = 0 To draw_hnd2
                frmMain.mapMain.ClearDrawing(k)
            Next

            ''***關閉資料檔
            If chkGPSTrack.Checked Then
                ' File 99 is the open track file; chkGpsTrackFileOpen tells other code it is no
                ' longer writable.
                FileClose(99)
                chkGpsTrackFileOpen = False
            End If
            Try
                FileClose(99)
                chkGpsTrackFileOpen = False
            Catch ex As Exception
            End Try

            GPSTrackXY = ""

            frmMain.ltNavInfo.Visible = False  '導航資訊關閉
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
            frmMain.txtNMEA.Text = ""
            frmMain.lbSPH.Text = ""
            frmMain.lbNorth.Text = ""
            frmMain.IconStartGPS.Checked = False
            frmMain.chkGPSopen = False
            btnGpsPointSave.Enabled = False
            '關閉自動載入地籍
            IndexArrayLength = 0
            ReDim IndexArray(0, 0)
            AutoInsterLandMap = False
            Me.Close()

        Catch ex As Exception
            chkGnssStarted = False
            Me.Close()
            Me.Dispose()
        End Try


    End Sub

    Private Sub SetMapCenter(x As Double, y As Double)
        Dim ext As Extents
        Dim current As Extents
        ext = frmMain.mapMain.Extents
        ' current and ext are the same Extents object, so SetBounds changes what is written back
        ' on the last line. Width and height are kept and only the centre moves, e.g. a view 100
        ' wide centred on x=500 becomes 450..550.
        current = ext
        current.SetBounds(x - (current.xMax - current.xMin) / 2, y - (current.yMax - current.yMin) / 2, 0, x + (current.xMax - current.xMin) / 2, y + (current.yMax - current.yMin) / 2, 0)
        current = Nothing
        frmMain.mapMain.Extents = ext

    End Sub

    ''' <summary>
    ''' Writes the whole text to DataDir\GPSTrack, naming the file from the year, zero-padded month
    ''' and day, a dash, and zero-padded hour and minute. Empty text writes nothing.
    ''' </summary>
    Sub GPSTrack(ByVal Alltxt As String)

        If Alltxt = "" Then Exit Sub

        Dim tretime, FName As String

        tretime = Now.Year & Now.Month.ToString.PadLeft(2, "0") & Now.Day.ToString.PadLeft(2, "0") & "-" & Now.Hour.ToString.PadLeft(2, "0") & Now.Minute.ToString.PadLeft(2, "0")

        Dim ccFileName As String = "" '參數宣告
        ' Dir returns "" when the folder is missing, so it is created first.
        If Dir(frmMain.DataDir & "\GPSTrack\", vbDirectory) <> "" Then

            ccFileName = frmMain.DataDir & "\GPSTrack\" & tretime & ".trk"

        Else
            System.IO.Directory.CreateDirectory(frmMain.DataDir & "\GPSTrack\")
            ccFileName = frmMain.DataDir & "\GPSTrack\" & tretime & ".trk"
        End If


        FName = Alltxt

        ' Output mode replaces any file with the same name, so two saves in the same minute keep
        ' only the later text. Print adds no line ending.
        FileOpen(1, ccFileName, OpenMode.Output)
        Print(1, FName)
        FileClose(1)

    End Sub

    Private Sub NMEAtxtOut()

        Dim tretime, ccFileName, FName As String

        ' Month, day, hour and minute are not padded here, unlike the track file name.
        tretime = Now.Year & Now.Month & Now.Day & Now.Hour & Now.Minute
        ccFileName = "" '參數宣告
        If Dir(frmMain.DataDir & "\GPSNmea\", vbDirectory) <> "" Then

            ccFileName = frmMain.DataDir & "\GPSNmea\" & tretime & ".txt"

        Else
            System.IO.Directory.CreateDirectory(frmMain.DataDir & "\GPSNmea\")
            ccFileName = frmMain.DataDir & "\GPSNmea\" & tretime & ".txt"

        End If


        FName = GpsAllTxt

        ' File number 7 is opened and closed here, so it is free before and after the call.
        FileOpen(7, ccFileName, OpenMode.Output)
        Print(7, FName)
        FileClose(7)

    End Sub

    ''' <summary>
    ''' Draws the 14 satellite slots in _oldSatsID, _oldSatsElev, _oldSatsAzi and _oldSatsSNR as a
    ''' polar plot in PictureBox1 and as SNR bars in PictureBox2.
    ''' </summary>
    Private Sub drawSatData()
        Dim gr1 As Graphics = frmMain.PictureBox1.CreateGraphics 'PictureBox1的虛擬畫紙 
        Dim gr2 As Graphics = frmMain.PictureBox2.CreateGraphics 'PictureBox2的虛擬畫紙 
        Dim centerX As Integer = CInt(frmMain.PictureBox1.Width / 2)
        Dim centerY As Integer = CInt(frmMain.PictureBox1.Height / 2)
        ' Plot radius leaves a 20-pixel margin on the shorter side, e.g. a 240x200 box gives r =
        ' 80.
        Dim r As Double = (Math.Min(frmMain.PictureBox1.Height, frmMain.PictureBox1.Width) - 40) / 2
        Dim PicHei As Integer = frmMain.PictureBox2.Height
        Dim PicWid As Integer = frmMain.PictureBox2.Width
        Dim snrScale As Double = 0.8       '顯示SNR尺標的範圍0~80%
        Dim bbWid As Double = PicWid / 12
        Dim bbWid2 As Integer = Fix(bbWid * 0.8)
        ' Bars may fill the top 80% of PictureBox2. The line at that height is the baseline, and
        ' satellite IDs are written below it.
        Dim snrHei As Integer = PicHei * snrScale

        Dim pn As New Pen(Color.Black, 1)
        Dim pn2 As New Pen(Color.Yellow, 4)
        Dim Font_ As New Font("Arial", 10, FontStyle.Regular)
        Dim Font2_ As New Font("Arial", 8, FontStyle.Regular)

        ' Refresh repaints the boxes, removing the previous frame drawn with CreateGraphics before
        ' the new one is drawn.
        frmMain.PictureBox1.Refresh()
        frmMain.PictureBox2.Refresh()

        gr2.DrawRectangle(pn, New Rectangle(0, 0, PicWid - 2, PicHei - 2))
        gr2.DrawLine(pn, New Drawing.Point(0, PicHei * snrScale), New Drawing.Point(PicWid - 2, Int(PicHei * snrScale)))
        Dim i As Integer
        For i = 0 To 13

            Dim satid As String = _oldSatsID(i)
            Dim elevation As String = _oldSatsElev(i)
            Dim azimuth As String = _oldSatsAzi(i)
            Dim snr As String = _oldSatsSNR(i)

            ' A slot is drawn only when elevation, azimuth and SNR are all non-"0". The strings
            ' become numbers through implicit conversion under Option Strict Off.
            If elevation <> "0" And azimuth <> "0" And snr <> "0" Then

                ' Distance from centre is cos(elevation)·r, so 90° lands at the centre and 0° on
                ' the rim, e.g. 60° with r = 80 gives 40 pixels.
                Dim rr As Double = Cos(elevation * PI / 180) * r

                Dim px As Integer = Fix(centerX + rr * Sin(azimuth * PI / 180))
                ' Azimuth is measured clockwise from up: 90° puts the satellite rr pixels right of
                ' centre, and 0° puts it rr pixels above.
                Dim py As Integer = Fix(centerY - rr * Cos(azimuth * PI / 180))

                gr1.DrawEllipse(pn2, px, py, 4, 4)
                gr1.DrawString(satid, Font_, Brushes.Red, New Drawing.Point(px - 6, py + 6))

                '畫信號強度
                Dim bbX As Integer = Fix(bbWid * i) + 2
                ' Bar height treats SNR 100 as full scale, e.g. PicHei 100 gives snrHei 80, and
                ' SNR 50 gives a 40-pixel bar.
                Dim bbHei As Integer = Fix(snrHei * (snr * 0.01))    '0.01=(1/100)
                gr2.DrawString(satid, Font2_, Brushes.Black, New Drawing.Point(bbX, snrHei + 2))
                gr2.FillRectangle(Brushes.Blue, New Rectangle(bbX, snrHei - bbHei, bbWid2, bbHei))
                If bbHei <> 0 Then
                    gr2.DrawString(snr, Font2_, Brushes.White, New Drawing.Point(bbX - 1, snrHei - bbHei))
                End If

            End If

        Next
        gr1.Dispose()
        gr2.Dispose()
        pn.Dispose() : pn2.Dispose() : Font_.Dispose() : Font2_.Dispose()
        ' DoEvents lets the form process pending messages after the drawing.
        Application.DoEvents()
    End Sub

    Private Sub cbCity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCity.SelectedIndexChanged
        Try
            ' cbCountry is cleared before the folder is listed, so a missing city folder leaves it
            ' empty. The exception is swallowed.
            Dim cCity As String = cbCity.SelectedItem.ToString
            cbCountry.Items.Clear()
            Dim cDir As String = ""
            Dim MapCountry() As String = Directory.GetDirectories(frmMain.DataDir & "\LandMap\" & cCity & "\")
            For Each cDir In MapCountry
                cbCountry.Items.Add(Path.GetFileName(cDir))
            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub cbCountry_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCountry.SelectedIndexChanged
        Try
            Dim cCountry As String = cbCountry.SelectedItem.ToString
            cbSectionName.Items.Clear()
            Dim cDir As String = ""
            Dim MapCountry() As String = Directory.GetFiles(frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cCountry & "\", "*.shp")
            For Each cDir In MapCountry
                ' The file's name; the next line drops ".shp".
                Dim KCC As String = Path.GetFileName(cDir)
                ' Drops ".shp" so the combo shows bare section names.
                Dim KCCtxt As String = KCC.Remove(KCC.Length - 4, 4)
                cbSectionName.Items.Add(KCCtxt)
            Next
            ' The chosen city and country are saved before any index loading, so they are stored
            ' even if a later step fails.
            EditLast()
            If AutoInsterLandMap = True Then
                If Not File.Exists(frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\LandMapIndex.lmi") Then
                    ' CreateShpExtent is called when LandMapIndex.lmi is absent, and the file is
                    ' then read just as in the other branch.
                    CreateShpExtent()
                    Dim Index2Length As Integer = 0
                    FileOpen(12, frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\LandMapIndex.lmi", OpenMode.Input)
                    Do Until EOF(12)
                        Dim AB As String = LineInput(12)
                        Index2Length = Index2Length + 1
                    Loop
                    FileClose(12)
                    ' The first pass counts lines. The upper bound equals that count, so the array
                    ' has one spare row, and each row holds five comma-separated fields.
                    ReDim IndexArray(Index2Length, 4)
                    FileOpen(12, frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\LandMapIndex.lmi", OpenMode.Input)
                    Dim AndText As String = ""
                    Dim Step1 As Integer = 0
                    Do Until EOF(12)
                        AndText = LineInput(12)
                        ' A blank line ends reading, even if more lines follow.
                        If AndText = "" Then
                            Exit Do
                        End If
                        ' A line with fewer than five fields raises an exception, which the outer
                        ' Catch swallows, skipping the rest of the handler.
                        Dim EndArray() As String = Split(AndText, ",")
                        IndexArray(Step1, 0) = EndArray(0)
                        IndexArray(Step1, 1) = EndArray(1)
                        IndexArray(Step1, 2) = EndArray(2)
                        IndexArray(Step1, 3) = EndArray(3)
                        IndexArray(Step1, 4) = EndArray(4)
                        Step1 = Step1 + 1
                    Loop
                    ' IndexArrayLength is the last filled row index, not a count: three lines give
                    ' rows 0..2 and a value of 2, and an empty file gives -1.
                    IndexArrayLength = Step1 - 1
                    FileClose(12)
                Else
                    Dim Index2Length As Integer = 0
                    FileOpen(12, frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\LandMapIndex.lmi", OpenMode.Input)
                    Do Until EOF(12)
                        Dim AB As String = LineInput(12)
                        Index2Length = Index2Length + 1
                    Loop
                    FileClose(12)
                    ReDim IndexArray(Index2Length, 4)
                    FileOpen(12, frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\LandMapIndex.lmi", OpenMode.Input)
                    Dim AndText As String = ""
                    Dim Step1 As Integer = 0
                    Do Until EOF(12)
                        AndText = LineInput(12)
                        If AndText = "" Then
                            Exit Do
                        End If
                        Dim EndArray() As String = Split(AndText, ",")
                        IndexArray(Step1, 0) = EndArray(0)
                        IndexArray(Step1, 1) = EndArray(1)
                        IndexArray(Step1, 2) = EndArray(2)
                        IndexArray(Step1, 3) = EndArray(3)
                        IndexArray(Step1, 4) = EndArray(4)
                        Step1 = Step1 + 1
                    Loop
                    IndexArrayLength = Step1 - 1
                    FileClose(12)
                End If
            End If
            If chkAutoPlugInAirPhoto.CheckState = CheckState.Checked Then
                Dim EcwIDX As String = ""
                Dim ECWDir As String = frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem.ToString & "\" & cbCountry.SelectedItem.ToString & "\AirPhoto\"
                If Directory.Exists(ECWDir) Then
                    ' The ECW index is built only once. If EcwIndex.idx already exists, the folder
                    ' is not rescanned, so images added later are not indexed.
                    If Not File.Exists(ECWDir & "EcwIndex.idx") Then
                        ' One Image object is reused, being opened and closed for each file.
                        Dim aix As MapWinGIS.Image = New MapWinGIS.Image()
                        For Each foundFile As String In My.Computer.FileSystem.GetFiles(ECWDir, FileIO.SearchOption.SearchTopLevelOnly, "*.ECW")
                            Dim MinX1 As Double = 0
                            Dim MinY1 As Double = 0
                            Dim MaxX1 As Double = 0
                            Dim MaxY1 As Double = 0
                            aix.Open(foundFile, ImageType.USE_FILE_EXTENSION, False, Nothing)
                            ' Bounds start 0.25 below the lower-left centre. A negative dY means
                            ' rows run downward, so MinY is pushed down by the image height.
                            MinX1 = aix.GetOriginalXllCenter() - 0.25
                            MinY1 = aix.GetOriginalYllCenter() - 0.25
                            Dim dY1 As Double = aix.GetOriginal_dY()
                            If dY1 < 0 Then
                                MinY1 = MinY1 + aix.GetOriginalHeight * aix.GetOriginal_dY
                            End If
                            ' For example, a centre X of 1000.25 with width 200 and dX 0.5 gives
                            ' MinX 1000 and MaxX 1100.
                            MaxX1 = MinX1 + aix.GetOriginalWidth * Math.Abs(aix.GetOriginal_dX)
                            MaxY1 = MinY1 + aix.GetOriginalHeight * Math.Abs(aix.GetOriginal_dY)
                            ' CInt rounds to the nearest integer (halves to even), so the
                            ' Math.Round calls below leave the values unchanged.
                            Dim iMinX As Integer = CInt(MinX1)
                            Dim iMinY As Integer = CInt(MinY1)
                            Dim iMaxX As Integer = CInt(MaxX1)
                            Dim iMaxY As Integer = CInt(MaxY1)

                            ' Each line holds the path after DataDir, then MinX, MinY, MaxX, MaxY.
                            EcwIDX = EcwIDX & foundFile.Remove(0, frmMain.DataDir.Length) & "," & Math.Round(iMinX, 2) & "," & Math.Round(iMinY, 2) & "," & Math.Round(iMaxX, 2) & "," & Math.Round(iMaxY, 2) & vbCrLf
                            aix.Close()
                        Next
                        If EcwIDX <> "" Then
                            FileOpen(1, ECWDir & "EcwIndex.idx", OpenMode.Output)
                            ' PrintLine adds one more line ending after the final vbCrLf, so the
                            ' file ends with a blank line.
                            PrintLine(1, EcwIDX)
                            FileClose(1)
                        Else
                            MsgBox("該資料夾內找不到有效的ECW格式正射影像!", , "錯誤")
                            DirECW = False
                        End If
                    End If
                Else
                    ' A missing AirPhoto folder is created so the user can fill it, and no index
                    ' is built on this pass.
                    Directory.CreateDirectory(ECWDir)
                    MsgBox("航照圖資料夾不存在!程式將自動建立!", , "錯誤")
                    DirECW = False

                End If

            End If
            cbSectionName.DropDownHeight = 300
        Catch ex As Exception

        End Try
    End Sub


    Private Sub EditLast()
        ' File number 5 is closed here, so any file another routine left open under that number is
        ' closed too.
        FileClose(5)
        ''''編寫最後一次載入地號值
        Dim cFileNamelast As String = frmMain.DataDir & "\GPSTrack\AutoPlugIn.last"
        ' Output mode overwrites the file with two lines, the city and then the country. The
        ' GPSTrack folder must already exist or FileOpen fails.
        FileOpen(6, cFileNamelast, OpenMode.Output)
        PrintLine(6, cbCity.Text)
        PrintLine(6, cbCountry.Text)
        FileClose(6)
    End Sub

End Class
