' Lets the user pick a GPS serial setup and a navigation target on the main map, then records that
' target's coordinates and a caption. On load it restores the baud rate, COM port, receiver mode
' and track option from text files under the data directory's GPSTrack folder, and it lists the
' serial ports present. Radio buttons switch between targeting by land ID, by XY, by a field of a
' layer in legend group 1, or by the "勘察計畫" layer. In field mode a chain of selection events runs
' from layer to field list to value list to zoom. That chain shares the shapefile in OtherShp and
' ends with LandPointX, LandPointY and NavInfo set.
Imports System.IO
Imports System.Device.Location
Imports System.IO.Ports

Partial Public Class frmGPS
    Inherits System.Windows.Forms.Form

    Friend WithEvents GBbyLandID As System.Windows.Forms.GroupBox
    Friend WithEvents cbSelectID As System.Windows.Forms.ComboBox
    Friend WithEvents cbGPSmode As System.Windows.Forms.ComboBox
    Friend WithEvents RadioBtn_GPS As System.Windows.Forms.RadioButton
    Friend WithEvents cbCity As System.Windows.Forms.ComboBox
    Friend WithEvents RBbyLandID As System.Windows.Forms.RadioButton
    Friend WithEvents cbCountry As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RBbyField As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkGPSTrack As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoInsertMaps As System.Windows.Forms.CheckBox
    Friend WithEvents GBbyXY As System.Windows.Forms.GroupBox
    Friend WithEvents RBtwd97 As System.Windows.Forms.RadioButton
    Friend WithEvents cbSelectField As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents RadioBtn_GNSS As System.Windows.Forms.RadioButton
    Friend WithEvents cbComPorts As System.Windows.Forms.ComboBox
    Friend WithEvents cbSelectLayer As System.Windows.Forms.ComboBox
    Friend WithEvents btnGpsPointSave As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GBbyField As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents RBbyFoundPt As System.Windows.Forms.RadioButton
    Friend WithEvents cbBaudRate As System.Windows.Forms.ToolStripComboBox

    ''' <summary>
    ''' Target coordinates in map units; each mode switch resets them to 0 until a record is picked.
    ''' </summary>
    Dim LandPointX As Double
    Dim LandPointY As Double
    ''' <summary>
    ''' Caption built for the picked target; it ends with the distance label and carries no distance
    ''' value itself.
    ''' </summary>
    Dim NavInfo As String
    ''' <summary>
    ''' Takes the value of chkAutoInsertMaps when the XY or field mode is chosen.
    ''' </summary>
    Dim AutoInsterLandMap As Boolean

    Dim BaudRate As Integer
    ''' <summary>
    ''' Shapefile shared by the layer, field and ID handlers: set when a layer is chosen and set
    ''' again when an ID is chosen, so the value list is read from the layer last selected.
    ''' </summary>
    Dim OtherShp As MapWinGIS.Shapefile
    ''' <summary>
    ''' Module-level counters reused as For variables by the field and value list builders.
    ''' </summary>
    Dim OtherMapField As Integer
    Dim OtherMapshp As Integer

    Private Sub frmGPS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim portNames As String() = System.IO.Ports.SerialPort.GetPortNames
        Dim s1 As String = ""
        ' Baud_Rate.dat holds one line with the rate as text; Val turns "9600" into 9600 and
        ' unreadable text into 0, and a read error only closes file 1, leaving BaudRate at 0.
        If File.Exists(frmMain.DataDir & "\GPSTrack\" & "Baud_Rate.dat") Then
            Try
                FileOpen(1, frmMain.DataDir & "\GPSTrack\" & "Baud_Rate.dat", OpenMode.Input)
                Dim sLine As String = LineInput(1)
                FileClose(1)
                BaudRate = CInt(Val(sLine))
                cbBaudRate.SelectedItem = sLine
            Catch ex As Exception
                FileClose(1)
            End Try

        Else
            cbBaudRate.SelectedItem = "4800"
            BaudRate = 4800
        End If
        For Each s1 In portNames
            Dim tmpID As Integer
            Dim tmpLen As Int16

            ' Only a single trailing non-digit is trimmed, so "COM3x" is listed as "COM3" while
            ' "COM12" stays unchanged.
            tmpLen = s1.Length
            If Not IsNumeric(s1.Substring(tmpLen - 1, 1)) Then
                s1 = s1.Remove(tmpLen - 1, 1)
            End If
            tmpID = CInt(Val(s1.Remove(0, 3)))
            cbComPorts.Items.Add(s1)

        Next
        '-----若GPS資訊檔存在，則選取上次開啟的設定值--
        If File.Exists(frmMain.DataDir & "\GPSTrack\" & "GpsInfo.ini") Then
            Try
                ' GpsInfo.ini is read in a fixed line order: port, mode ("GNSS" or "GPS"), the
                ' entry for cbGPSmode, then the track flag.
                FileOpen(1, frmMain.DataDir & "\GPSTrack\" & "GpsInfo.ini", OpenMode.Input)
                cbComPorts.SelectedItem = LineInput(1)
                Dim ModeType As String = LineInput(1)
                Dim CoordinateNum As String
                ' Index 0 is the fallback whenever the mode is GPS or the third line is absent;
                ' only GNSS applies the saved entry.
                cbGPSmode.SelectedIndex = 0
                Try
                    CoordinateNum = LineInput(1)
                    If ModeType = "GNSS" Then
                        RadioBtn_GNSS.Checked = True
                        cbGPSmode.SelectedItem = CoordinateNum
                    ElseIf ModeType = "GPS" Then
                        RadioBtn_GPS.Checked = True
                    End If
                Catch ex As Exception
                    ' If the third line cannot be read, the mode from the second line is still
                    ' applied.
                    If ModeType = "GNSS" Then
                        RadioBtn_GNSS.Checked = True
                    ElseIf ModeType = "GPS" Then
                        RadioBtn_GPS.Checked = True
                    End If
                End Try

                ' This read sits outside the inner Try, so a file lacking a fourth line jumps to
                ' the outer handler, which shows the message and checks GNSS.
                Dim GpsTrackSaved As String = LineInput(1)
                Try
                    ' Only the exact text "GpsTrack_Saved" turns tracking on; anything else turns
                    ' it off.
                    If GpsTrackSaved = "GpsTrack_Saved" Then
                        chkGPSTrack.Checked = True
                    Else
                        chkGPSTrack.Checked = False
                    End If
                Catch ex As Exception
                    chkGPSTrack.Checked = False
                End Try
                FileClose(1)
            Catch ex As Exception
                FileClose(1)
                MsgBox("GPS資訊檔異常，程式將自動重新建立GPS資訊檔!!")
                RadioBtn_GNSS.Checked = True
            End Try

        End If
        ' All three target panels start hidden; checking RBbyLandID then raises its handler when
        ' it was not already checked, which shows GBbyLandID and fills cbCity.
        GBbyLandID.Visible = False
        GBbyField.Visible = False
        GBbyXY.Visible = False
        btnGpsPointSave.Enabled = False
        RBbyLandID.Checked = True

        ' Field mode needs at least one layer in legend group 1, because its layer list is built
        ' from that group.
        Dim IconLayerCount As Integer = frmMain.Legend1.Groups(1).LayerCount

        If IconLayerCount > 0 Then
            RBbyField.Enabled = True
        Else
            RBbyField.Enabled = False
        End If

        '-----若上次的縣市設定檔存在，則選取上次開啟的設定值--
        If File.Exists(frmMain.DataDir & "\GPSTrack\" & "AutoPlugIn.last") Then
            ' AutoPlugIn.last gives the city text on its first line and cbCountry's text on its
            ' second.
            FileOpen(5, frmMain.DataDir & "\GPSTrack\" & "AutoPlugIn.last", OpenMode.Input)
            cbCity.Text = LineInput(5)
            cbCountry.Text = LineInput(5)

            FileClose(5)
        End If

        '若無勘查計畫圖層，則顯示反灰色
        If Not File.Exists(frmMain.DataDir & "\GPSTrack\Layers\" & "勘察計畫.shp") Then
            RBbyFoundPt.Enabled = False
        Else
            RBbyFoundPt.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Lists each subfolder name of DataDir\LandMap as a city choice and enables the city and
    ''' cbCountry pickers; the target stays cleared until one is chosen.
    ''' </summary>
    Private Sub RBbyLandID_CheckedChanged(sender As Object, e As EventArgs) Handles RBbyLandID.CheckedChanged
        GBbyLandID.Visible = True
        GBbyField.Visible = False
        GBbyXY.Visible = False
        LandPointX = 0
        LandPointY = 0
        Dim LandMapFolders As String = ""
        Dim DirectoryList() As String

        DirectoryList = Directory.GetDirectories(frmMain.DataDir & "\LandMap\")
        For Each LandMapFolders In DirectoryList
            ' Each city folder's name is listed once, however often the mode is switched.
            If Not cbCity.Items.Contains(Path.GetFileName(LandMapFolders)) Then cbCity.Items.Add(Path.GetFileName(LandMapFolders))
        Next
        Label5.Enabled = True
        cbCity.Enabled = True
        Label11.Enabled = True
        cbCountry.Enabled = True

    End Sub

    ''' <summary>
    ''' XY mode defaults to TWD97, and the city pickers are usable only when map auto-insert is
    ''' checked, with AutoInsterLandMap taking the same value.
    ''' </summary>
    Private Sub RBbyXY_CheckedChanged(sender As Object, e As EventArgs) Handles RBbyXY.CheckedChanged
        GBbyLandID.Visible = False
        GBbyField.Visible = False
        GBbyXY.Visible = True
        RBtwd97.Checked = True
        LandPointX = 0
        LandPointY = 0
        If chkAutoInsertMaps.Checked Then
            Label5.Enabled = True
            cbCity.Enabled = True
            Label11.Enabled = True
            cbCountry.Enabled = True

            AutoInsterLandMap = True
        Else
            Label5.Enabled = False
            cbCity.Enabled = False
            Label11.Enabled = False
            cbCountry.Enabled = False
            AutoInsterLandMap = False
        End If
    End Sub
    Private Sub RBbyField_CheckedChanged(sender As Object, e As EventArgs) Handles RBbyField.CheckedChanged
        ' Acts only on becoming checked; clears the field and ID lists so no values from another
        ' layer remain, and makes cbSelectID editable so a value can be typed.
        If RBbyField.Checked = True Then
            Label8.Visible = True
            cbSelectLayer.Visible = True
            Label12.Visible = False
            Label12.Text = ""
            Label9.Visible = True
            cbSelectField.Visible = True
            cbSelectField.Items.Clear()
            cbSelectID.Items.Clear()
            cbSelectID.Text = ""
            GBbyField.Text = "指定欄位導航"
            cbSelectID.DropDownStyle = ComboBoxStyle.DropDown

            GBbyLandID.Visible = False
            GBbyField.Visible = True
            GBbyXY.Visible = False
            LandPointX = 0
            LandPointY = 0

            '------抓取專題資料圖層名稱----------
            cbSelectLayer.Items.Clear()
            Dim IconLayerCount As Integer

            IconLayerCount = frmMain.Legend1.Groups(1).LayerCount
            ' Item i of cbSelectLayer is the layer at position i of group 1, which the layer
            ' handler relies on to turn its selected index back into a layer handle.
            For i As Int16 = 0 To IconLayerCount - 1

                Dim ShpLayerName As String = frmMain.Legend1.Map.LayerName(frmMain.Legend1.Groups(1).LayerHandle(i))
                cbSelectLayer.Items.Add(ShpLayerName)
            Next

            If chkAutoInsertMaps.Checked Then
                Label5.Enabled = True
                cbCity.Enabled = True
                Label11.Enabled = True
                cbCountry.Enabled = True

                AutoInsterLandMap = True
            Else
                Label5.Enabled = False
                cbCity.Enabled = False
                Label11.Enabled = False
                cbCountry.Enabled = False
                AutoInsterLandMap = False
            End If

        End If
    End Sub
    '---------選擇不同的專題圖層時，更新選定圖層的欄位名稱至欄位選項-----------
    Private Sub cbSelectLayer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSelectLayer.SelectedIndexChanged
        ' Any error, such as no selected layer or a layer with no fields, is swallowed and leaves
        ' the field list as far as it got.
        Try
            cbSelectField.Items.Clear()

            ' Outside found-point mode every field of the chosen layer is listed; in found-point
            ' mode only field 0 of "勘察計畫" is offered.
            If RBbyFoundPt.Checked = False Then
                Dim lyrIndex As Integer
                lyrIndex = cbSelectLayer.SelectedIndex

                Dim MyMapLayerHandle As Integer = frmMain.Legend1.Groups(1).LayerHandle(lyrIndex)

                OtherShp = frmMain.mapMain.GetObject(MyMapLayerHandle)
                For OtherMapField = 0 To OtherShp.NumFields - 1
                    cbSelectField.Items.Add(OtherShp.Field(OtherMapField).Name)
                Next
            Else
                OtherShp = frmMain.mapMain.GetObject(get_LayerHandle("勘察計畫"))
                cbSelectField.Items.Add(OtherShp.Field(0).Name)

            End If
            ' Selecting index 0 raises cbSelectField_SelectedIndexChanged, which fills the value
            ' list from OtherShp.
            cbSelectField.SelectedIndex = 0
            cbSelectField.DropDownHeight = 300

        Catch ex As Exception

        End Try
    End Sub

    Private Sub cbSelectField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSelectField.SelectedIndexChanged

        ' Item n of cbSelectID holds record n's value; BeginUpdate and EndUpdate hold off
        ' redrawing while all records are added.
        cbSelectID.Items.Clear()
        Dim mapfield As Integer = cbSelectField.SelectedIndex

        cbSelectID.BeginUpdate()

        For OtherMapshp = 0 To OtherShp.NumShapes - 1
            cbSelectID.Items.Add("" & OtherShp.CellValue(mapfield, OtherMapshp))
        Next
        cbSelectID.EndUpdate()
        ' Selecting the first record navigates to it at once; a layer with no shapes lists none.
        If cbSelectID.Items.Count > 0 Then cbSelectID.SelectedIndex = 0
        cbSelectID.DropDownHeight = 300

    End Sub
    ''' <summary>
    ''' Sets a 200 by 200 map-unit view centred on the point: for (250000, 2650000) the bounds run
    ''' from 249900 to 250100 in x and from 2649900 to 2650100 in y.
    ''' </summary>
    Private Sub SetMapExtent(ByVal ptx As Double, ByVal pty As Double)
        Dim ext As New MapWinGIS.Extents
        ext.SetBounds(ptx - 100, pty - 100, 0, ptx + 100, pty + 100, 0)
        frmMain.mapMain.Extents = ext
    End Sub

    Private Sub cbSelectID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSelectID.SelectedIndexChanged
        '------------------------等比例縮小至圖幅------------------------------------
        Dim mapfield As Integer = cbSelectField.SelectedIndex
        ' Full-width minus signs in the chosen or typed value become ASCII hyphens before
        ' matching, so "12－3" is searched as "12-3".
        Dim searchresult0 = Replace(cbSelectID.Text, "－", "-")
        Dim sid As Integer, lid As Integer
        ' OtherShp and lid are found again by layer name on each selection: by "勘察計畫" in
        ' found-point mode, otherwise by the name chosen in cbSelectLayer.
        If RBbyFoundPt.Checked Then
            ' The handle of the layer at each place on the map goes to LayerName, GetObject and
            ' ZoomToShape.
            For CLyrIdx2 = 0 To frmMain.Legend1.Layers.Count - 1
                If frmMain.Legend1.Groups(1).LayerCount < 1 Then Exit For
                Dim LayerHandle As Integer = frmMain.mapMain.get_LayerHandle(CLyrIdx2)
                Dim TestLayerName As String = frmMain.Legend1.Map.LayerName(LayerHandle)

                If TestLayerName = "勘察計畫" Then
                    OtherShp = frmMain.mapMain.GetObject(LayerHandle)
                    lid = LayerHandle
                    Exit For
                End If
            Next
        Else
            For CLyrIdx2 = 0 To frmMain.Legend1.Layers.Count - 1
                If frmMain.Legend1.Groups(1).LayerCount < 1 Then Exit For
                Dim LayerHandle As Integer = frmMain.mapMain.get_LayerHandle(CLyrIdx2)
                Dim TestLayerName As String = frmMain.Legend1.Map.LayerName(LayerHandle)

                If TestLayerName = cbSelectLayer.SelectedItem.ToString Then
                    OtherShp = frmMain.mapMain.GetObject(LayerHandle)
                    lid = LayerHandle
                    Exit For
                End If
            Next
        End If


        ' The first record whose field value equals the text wins; points get the fixed 200-unit
        ' view, while other shapes are zoomed to and then zoomed out by 0.6.
        For OtherMapshp As Integer = 0 To OtherShp.NumShapes - 1

            If searchresult0 = OtherShp.CellValue(mapfield, OtherMapshp) Then
                sid = OtherMapshp
                frmMain.mapMain.ZoomToShape(lid, OtherMapshp)
                If get_myClass() = "Point" Then
                    SetMapExtent(OtherShp.Shape(sid).Point(0).x, OtherShp.Shape(sid).Point(0).y)

                Else
                    frmMain.mapMain.ZoomOut(0.6)
                End If
                If RBbyFoundPt.Checked = True Then
                    ' A column 3 value of "----" shows columns 1 and 2 as X and Y; otherwise
                    ' "A/B/C-D/E" yields A and B on one line, then D, E and "地號" on the next,
                    ' which needs four slash parts and a hyphen in the third.
                    If OtherShp.CellValue(3, OtherMapshp) <> "----" Then
                        Dim foundTime As String = OtherShp.CellValue(3, OtherMapshp).ToString
                        Dim foundtime1() As String = foundTime.Split("/"c)
                        Dim foundtime2() As String = foundtime1(2).ToString.Split("-"c)
                        Label12.Text = foundtime1(0).ToString & foundtime1(1).ToString & vbCrLf & foundtime2(1).ToString & foundtime1(3).ToString & "地號"
                    Else
                        Label12.Text = "X座標 : " & OtherShp.CellValue(1, OtherMapshp) & vbCrLf & "Y座標 : " & OtherShp.CellValue(2, OtherMapshp)
                    End If

                End If
                Exit For
            End If

        Next OtherMapshp
        '------------------------等比例縮小至圖幅------------------------------------

        If get_myClass() = "Polygon" Then
            ' sid keeps its starting value 0 when no record matched, so the target then comes from
            ' record 0; polygons aim at their centroid and points at their first vertex.
            LandPointX = OtherShp.Shape(sid).Centroid.x
            LandPointY = OtherShp.Shape(sid).Centroid.y
            'get polygon center X,Y
            Dim LandStr As String = OtherShp.CellValue(cbSelectField.SelectedIndex, sid)
            NavInfo = "    設定導航至   " & LandStr & " , " & "距離目標點 : "
        ElseIf get_myClass() = "Point" Then
            LandPointX = OtherShp.Shape(sid).Point(0).x
            LandPointY = OtherShp.Shape(sid).Point(0).y
            'get Pointx,Pointy
            Dim landstr As String = OtherShp.CellValue(cbSelectField.SelectedIndex, sid)
            NavInfo = "    設定導航至   " & landstr & " , " & "距離目標點 : "

        ElseIf get_myClass() = "Line" Then
            ' A line's target is its middle vertex by index: 5 points give Int(2.5) = 2, and 4
            ' points also give 2, the third vertex.
            Dim LinePointNum As Integer = CInt(Int(OtherShp.Shape(sid).numPoints / 2))
            LandPointX = OtherShp.QuickPoint(sid, LinePointNum).x
            LandPointY = OtherShp.QuickPoint(sid, LinePointNum).y

            Dim LandStr As String = OtherShp.CellValue(cbSelectField.SelectedIndex, sid)
            NavInfo = "    設定導航至   " & LandStr & " , " & "距離目標點 : "
        End If
    End Sub

End Class
