' Sets up the main map form and handles its menus. On load it checks a license file against this
' machine's network address and finds the RenvaRia data folder; menu handlers then add shapefiles
' and aerial images, switch the map's cursor mode for zoom, pan, identify and measuring, and
' manage legend groups and layers. The Boolean fields Identifier, Measuring and measureArea record
' which click mode is active, and the double-click handler ends the measuring modes and clears the
' shared vertex arrays x1, y1 and counter Pnum. m_GroupHandle is written by the legend's group and
' layer events and read by the per-group menu handlers, so a group must be clicked or a layer
' selected before those items act. Each map extent change recomputes the scale in the status bar
' and turns each shapefile's labels on or off from its .lbs file.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Legend1 As LegendControl.Legend
    Friend WithEvents showScale As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ForestryRemoveField As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FroestryRenameField As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Holds only the folder name until load succeeds; frmMain_Load then replaces it with the full
    ''' path on the first matching drive, such as D:\RenvaRia.
    ''' </summary>
    Public DataDir As String = "RenvaRia"
    Public chkGPSopen As Boolean
    Public chkOnLineMap As Boolean
    Public sysType As String = ""
    Public FontSize As Integer = 12
    Friend WithEvents mnSetToFoundPoint As New System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnDeleteFoundPoint As New System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Takes the online map off before a shapefile is added over it. No online map is loaded by
    ''' this program, so there are no tiles to take down; the flag is cleared.
    ''' </summary>
    Public Sub reMoveTiles()
        chkOnLineMap = False
        mapMain.Redraw()
    End Sub
    ''' <summary>
    ''' Network address of the first adapter that reports one, as hex digits without separators; set
    ''' during load and used to build the license passphrase.
    ''' </summary>
    Private MACadd As String
    Private MoveShapeStart As MapWinGIS.Point
    ''' <summary>
    ''' Measured polygon area in square metres, shown rounded to two decimals when an area
    ''' measurement ends and reset to 0 afterwards.
    ''' </summary>
    Private Tarea As Double
    ''' <summary>
    ''' Map coordinates where the area label is placed when a measurement ends.
    ''' </summary>
    Private tpm_centerX As Double
    Private tpm_centerY As Double
    ''' <summary>
    ''' Cleared together with MoveShapeStart whenever an area measurement ends.
    ''' </summary>
    Private chkMoveShapes As Boolean

#Region "程式開啟載入與關閉============================================================================"
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Legend1.Map = mapMain.GetOcx
        ' Three fixed groups are created at startup, in this order: aerial photos, other reference
        ' maps and cadastral maps.
        Legend1.Groups.Add("航照圖")
        Legend1.Groups.Add("其它參考地圖")
        Legend1.Groups.Add("地籍圖")

        '檢查授權書是否存在，以及節點MAC ADDRESS的一致性
        Try
            ' Fixed path; if the file is absent the license dialog is shown modally, and loading
            ' then continues with the drive search.
            Dim LicensePath As String = "C:\Program Files\Common Files\Macrovision\SafeCast\Product Licenses\PadGIS_Pro.dat"
            If Not IO.File.Exists(LicensePath) Then
                frmProductLicenses.ShowDialog()
            Else
                ' File number 1 is opened, only its first line is read as the encrypted product
                ' key, and it is closed before the address lookup.
                FileOpen(1, LicensePath, OpenMode.Input)
                Dim productKey As String = ""
                productKey = LineInput(1)
                FileClose(1)

                Try
                    'Get MAC Address.
                    Dim nics() As System.Net.NetworkInformation.NetworkInterface
                    nics = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
                    Dim nic As System.Net.NetworkInformation.NetworkInterface = Nothing
                    Dim mac_add As String = ""
                    ' Adapters are taken in the order GetAllNetworkInterfaces returns them and the
                    ' first non-empty address wins, so adapters returning an empty string are
                    ' skipped. If none has one, MACadd stays Nothing and L.Length below throws
                    ' into the outer Catch, which asks for re-licensing.
                    For i = 0 To nics.Length - 1
                        nic = nics(i)
                        mac_add = nic.GetPhysicalAddress.ToString
                        If mac_add <> "" Then
                            MACadd = mac_add
                            Exit For
                        End If
                    Next : nic = Nothing
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try

                'Step 1.Decrypt the product key
                Dim L As String = "" : L = MACadd : Dim ln As Integer = L.Length
                ' Passphrase is characters 3 and 4 of the address plus its third-to-last character
                ' plus a constant. For address 00112233AABB (length 12), Substring(2,2) is 11 and
                ' Substring(9,1) is A, giving 11A followed by the constant. An address shorter
                ' than four characters makes Substring throw into the outer Catch.
                Dim passphrase As String = "" : passphrase = L.Substring(2, 2) & L.Substring(ln - 3, 1) & "<PASSPHRASE_SALT>"
                Dim EncL As String = YSTCTools.YSTCTools.Encrypt(MACadd, passphrase)
                ' A second passphrase is formed the same way from the encrypted address, so
                ' decrypting the product key also depends on this machine's address.
                Dim EncPhrase As String = EncL.Substring(2, 2) & EncL.Substring(EncL.Length - 3, 1) & "<PASSPHRASE_SALT>"

                'Step 2.Decrypt the product detail
                Dim Detail As String = YSTCTools.YSTCTools.Decrypt(productKey, EncPhrase) : Dim d() As String = Split(Detail, ",")
                Dim Code As String = d(2) : Dim ProductName As String = d(1) : Dim Manufacturer As String = d(0)
                ' Title is set before validation, so it shows the decrypted product name even when
                ' the check below fails.
                Me.Text = ProductName & " - PadGIS 地籍外業查詢定位系統-專業版 V1.0.0"
                ' For a license issued to this machine, the code field decrypts with the address
                ' passphrase back to the address itself.
                Dim Decode As String = YSTCTools.YSTCTools.Decrypt(Code, passphrase)

                ' Either a different address or a different manufacturer string rejects the
                ' license; the dialog is modal and loading continues after it closes.
                If Decode <> L Or Manufacturer <> "示範軟體有限公司版權所有" Then
                    MsgBox("無效的授權資料!  請重新授權!", , "授權資料錯誤") : frmProductLicenses.ShowDialog()
                End If
            End If
        Catch ex As Exception
            MsgBox("無效的授權資料!  請重新授權!", , "授權資料錯誤") : frmProductLicenses.ShowDialog()
        End Try

        'Here to detect if the map data directory exists on the root folder of each drive
        Dim RENVARIADirExist As Boolean = False
        Try
            ' Only fixed and removable drives other than A:\ and B:\ are searched; the first one
            ' whose root holds the folder is used and the loop stops.
            Dim MyDrivers As IO.DriveInfo() = IO.DriveInfo.GetDrives()
            For Each d As IO.DriveInfo In MyDrivers
                If d.DriveType = IO.DriveType.Fixed Or d.DriveType = IO.DriveType.Removable Then
                    Dim pp As String = d.Name
                    If pp <> "A:\" And pp <> "B:\" Then
                        ' Dir with vbDirectory returns a non-empty name when the folder exists on
                        ' that drive.
                        If Dir(d.Name & DataDir, vbDirectory) <> "" Then
                            DataDir = d.Name & DataDir : RENVARIADirExist = True : Exit For
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' End terminates the whole application at once, so the form never runs without a data
            ' folder.
            MsgBox("您的電腦根目錄中找不到  \" & "RenvaRia" & "\  資料匣,程式即將關閉!!", , "PadGIS系統開啟錯誤") : End
        End Try

        ' Reached when no drive matched; the same message is shown and the program ends.
        If RENVARIADirExist = False Then
            MsgBox("您的電腦根目錄中找不到  \" & "RenvaRia" & "\  資料匣,程式即將關閉!!", , "PadGIS系統開啟錯誤") : End
        End If

    End Sub
#End Region

#Region "新增參考地圖==================================================================================="
    Private Sub AddShapeFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddShapeFileToolStripMenuItem.Click
        AddShapeFileMap()
    End Sub

    Private Sub AddShapeFileMap()
        Dim dialog As New OpenFileDialog() : dialog.Multiselect = True
        dialog.Filter = "Shape Files (*.shp)|*.shp"
        If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' TFNum sizes the progress bar; Shno counts files added, so the bar reaches Maximum
            ' after the last file.
            Dim name As String = "" : Dim TFNum As Integer = dialog.SafeFileNames.Length : Dim Shno As Integer = 0
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Minimum = 0 : ToolStripProgressBar1.Maximum = TFNum
            For Each name In dialog.FileNames
                AddShapeFile(name, 1) : Shno = Shno + 1 : ToolStripProgressBar1.Value = Shno
                ' DoEvents lets the progress bar repaint between files, because every file is
                ' added synchronously inside this click handler.
                Application.DoEvents()
            Next
            ToolStripProgressBar1.Visible = False
        End If
    End Sub

    Private Sub AddAirPhotoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddAirPhotoToolStripMenuItem.Click
        AddAirPhotos()
    End Sub

    Private Sub AddAirPhotos()
        Dim dg = New OpenFileDialog()
        dg.Multiselect = True : Dim name As String = ""
        ' The first filter entry combines all four extensions so mixed image types can be picked
        ' in one pass.
        dg.Filter = "所有影像格式(ecw、jp2、sid、tif) |*.ecw;*.jp2;*.sid;*.tif|ECW Images (*.ecw)|*.ecw|JPEG2000 Images (*.jp2)|*.jp2|SID(MrSID Images) (*.sid)|*.sid|Geo Tiff (*.tif)|*.tif"
        If dg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim FNum As Integer = dg.SafeFileNames.Length
            ToolStripProgressBar1.Visible = True
            ' Same progress pattern as AddShapeFileMap: the maximum is the file count and FIdex
            ' advances after each image.
            ToolStripProgressBar1.Minimum = 0 : ToolStripProgressBar1.Maximum = FNum : Dim FIdex As Integer = 0
            For Each name In dg.FileNames
                AddAirPhoto(name, 1) : FIdex = FIdex + 1 : ToolStripProgressBar1.Value = FIdex
                Application.DoEvents()
            Next
            ToolStripProgressBar1.Visible = False
        End If
    End Sub
#End Region

#Region "開啟多圖幅地籍圖============================"
    Private Sub tsOpenMutiLandMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsOpenMutiLandMap.Click
        frmOpenMutiLandMaps.Show()
    End Sub
#End Region

#Region "放大、拉幕============================================================================="
    Private Sub ZoomInToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInToolStripMenuItem.Click
        ' Cursor is reset to the default first, because the measuring modes leave it as a cross.
        mapMain.MapCursor = MapWinGIS.tkCursor.crsrMapDefault : mapMain.CursorMode = MapWinGIS.tkCursorMode.cmZoomIn
    End Sub
#End Region

#Region "縮小窗口  ========================================================================="
    Private Sub ZoomOutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click
        mapMain.MapCursor = MapWinGIS.tkCursor.crsrMapDefault : mapMain.CursorMode = MapWinGIS.tkCursorMode.cmZoomOut
    End Sub
#End Region

#Region "移動地圖   ========================================================================="
    Private Sub PanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanToolStripMenuItem.Click
        mapMain.MapCursor = MapWinGIS.tkCursor.crsrMapDefault : mapMain.CursorMode = MapWinGIS.tkCursorMode.cmPan
    End Sub
#End Region

#Region "縮放至全部=============================================================================="
    Private Sub ZoomToAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToAllToolStripMenuItem.Click
        mapMain.ZoomToMaxExtents()
    End Sub
#End Region

#Region "上一畫面================================================================================"
    Private Sub BackZoomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackZoomToolStripMenuItem.Click
        mapMain.ZoomToPrev()
    End Sub
#End Region

#Region "新增地圖群組============================================================================"
    Private m_GroupHandle As Integer
    ''' <summary>
    ''' Enable states are set just before the menu appears, from the last group handle recorded by
    ''' the group or layer events.
    ''' </summary>
    Private Sub Legend1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Legend1.MouseDown
        '把右鍵選單顯示在滑鼠位置上
        If e.Button = MouseButtons.Right Then
            'group context menu 
            If Legend1.Groups.IsValidHandle(m_GroupHandle) Then
                '如果選擇了組，設定一些他們可以呼叫右鍵選單中的可見性屬性
                menuRemoveGroup.Enabled = True
                menuExpandGroup.Enabled = True
                menuCollapseGroup.Enabled = True
            Else
                menuRemoveGroup.Enabled = False
                ' Expand and collapse stay enabled even without a valid group; their handlers
                ' check the handle and do nothing when it is invalid.
                menuExpandGroup.Enabled = True
                menuCollapseGroup.Enabled = True

            End If
            ' Menu is placed at the click point in legend coordinates.
            ContextMenu1.Show(Legend1, New System.Drawing.Point(e.X, e.Y))
        End If

    End Sub


    Private Sub legend1_GroupMouseDown(ByVal Handle As Integer, ByVal button As System.Windows.Forms.MouseButtons) Handles Legend1.GroupMouseDown
        ' Records the clicked group so the context menu handlers act on it.
        m_GroupHandle = Handle
    End Sub

    ''' <summary>
    ''' Selecting a layer makes its containing group the current one, so group commands then act on
    ''' that layer's group.
    ''' </summary>
    Private Sub legend1_LayerSelected(ByVal Handle As Integer) Handles Legend1.LayerSelected
        '設定組圖手柄為新群組的組圖手柄
        m_GroupHandle = Legend1.Layers.GroupOf(Handle)
    End Sub

    Private Sub menuAddGroup_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuAddGroup.Click
        ' Always adds a group with a fixed default name, which the rename command can change.
        Legend1.Groups.Add("新增群組")
    End Sub

    Private Sub menuRemoveGroup_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuRemoveGroup.Click
        '確保選定的組是有效的
        If Legend1.Groups.IsValidHandle(m_GroupHandle) Then
            '刪除它
            Legend1.Groups.Remove(m_GroupHandle)
        End If
    End Sub

    Private Sub menuRenameGroup_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuRenameGroup.Click
        If Legend1.Groups.IsValidHandle(m_GroupHandle) Then
            'prompt the user for a new name
            Dim inpt As New InputForm() '用來為給定組輸入新名稱的自訂輸入對話
            inpt.Name = Legend1.Groups.ItemByHandle(m_GroupHandle).Text  '默認顯示當前名稱

            Dim inputName As String = Nothing   '將保存新圖層名稱
            ' Group text changes only when the dialog returns OK; cancelling leaves the name as it
            ' was.
            If inpt.ShowDialog(Me) = DialogResult.OK Then   '顯示用於輸入新層名的自定義對話 
                inpt.InputName(inputName) '返回新圖層名稱
                Legend1.Groups.ItemByHandle(m_GroupHandle).Text = inputName 'Rename the group
            End If
        End If
    End Sub

    Private Sub menuExpandGroup_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuExpandGroup.Click
        If (Legend1.Groups.IsValidHandle(m_GroupHandle)) Then
            Legend1.Groups.ItemByHandle(m_GroupHandle).Expanded = True  'Expand it if it is collapsed
        End If
    End Sub

    Private Sub menuCollapseGroup_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuCollapseGroup.Click
        If Legend1.Groups.IsValidHandle(m_GroupHandle) Then
            Legend1.Groups.ItemByHandle(m_GroupHandle).Expanded = False 'Collapse it if it is expanded
        End If
    End Sub

    Private Sub menuExpandAll_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuExpandAll.Click
        Legend1.Groups.ExpandAll()  'Expand all windows
    End Sub

    Private Sub menuCollapseAll_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuCollapseAll.Click
        Legend1.Groups.CollapseAll() 'Collapse all windows
    End Sub

    Private Sub MoveGroupDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveGroupDown.Click
        If Legend1.Groups.IsValidHandle(m_GroupHandle) Then
            ' 立即降低一個位置
            Dim Index As Integer = Legend1.Groups.PositionOf(m_GroupHandle)
            ' Target position is the current PositionOf index minus 1; the move-up handler uses
            ' plus 1.
            Legend1.Groups.MoveGroup(m_GroupHandle, Index - 1)
        End If
    End Sub

    Private Sub MoveGroupUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveGroupUp.Click
        If Legend1.Groups.IsValidHandle(m_GroupHandle) Then
            'lift the group up one position
            Dim Index As Integer = Legend1.Groups.PositionOf(m_GroupHandle)
            Legend1.Groups.MoveGroup(m_GroupHandle, Index + 1)

        End If
    End Sub


    Private Sub menuRenameLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuRenameLayer.Click
        Dim inpt As New InputForm()  'display a custom input dialog for the input of the new name for the given layer
        ' The legend's selected layer handle is used both to read the current name and to write
        ' the new one.
        inpt.Name = mapMain.LayerName(Legend1.SelectedLayer)         'Default display current name
        Dim inputName As String = Nothing       'will hold the new layer name
        If inpt.ShowDialog(Me) = DialogResult.OK Then   'Show the custom dialog used to input the new layer name
            inpt.InputName(inputName)    'Gets thew new layer name
            mapMain.LayerName(Legend1.SelectedLayer) = inputName
            ' Legend is refreshed so it shows the new name.
            Legend1.Refresh()
        End If

    End Sub


    Private Sub clearAllLayers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearAllLayers.Click
        Dim strmsg As String = "您確定要清除所有圖層嗎?"
        ' DefaultButton2 makes No the default, so pressing Enter keeps the layers.
        Dim style As MsgBoxStyle = MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2
        Dim title As String = "清除所有圖層"
        Dim response As MsgBoxResult = MsgBox(strmsg, style, title)
        ' Evaluates response.
        If response = MsgBoxResult.Yes Then   ' User chose Yes.
            Legend1.Layers.Clear() ' 清除所有圖層
        Else    ' User chose No.
        End If
    End Sub

    ''' <summary>
    ''' Removes the legend's currently selected layer, then refreshes the legend.
    ''' </summary>
    Private Sub removeLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeLayer.Click
        'remove current a layer
        Legend1.Layers.Remove(Legend1.SelectedLayer)
        Legend1.Refresh()
    End Sub

    Private Sub ZoomToLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToLayerToolStripMenuItem.Click
        Dim layerHandle As Integer = Legend1.SelectedLayer
        mapMain.ZoomToLayer(layerHandle)
    End Sub

#End Region

#Region "地籍圖查詢功能=========================================================================="
    Private Sub LandMapIdentify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LandMapIdentify.Click
        LandIdentifyByPick()
    End Sub

    Dim Identifier As Boolean
    Private Sub LandIdentifyByPick()
        ' Flag marks identify mode for the map's mouse handling; SendMouseDown makes the map
        ' control raise MouseDown events for these clicks.
        Identifier = True ' identify using left click
        mapMain.SendMouseDown = True : mapMain.CursorMode = MapWinGIS.tkCursorMode.cmSelection
    End Sub

#End Region

#Region "長度量測=================================================================================================="
    Private Sub LengthMeasure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LengthMeasure.Click
        MeasureLength()
    End Sub

    Dim Measuring As Boolean
    Private Sub MeasureLength()
        ' cmNone stops the map from zooming or panning on clicks, so each click can be taken as a
        ' measuring point.
        Measuring = True : mapMain.CursorMode = MapWinGIS.tkCursorMode.cmNone
        mapMain.MapCursor = MapWinGIS.tkCursor.crsrCross : mapMain.SendMouseDown = True
    End Sub

#End Region

#Region "面積量測============================================================="
    Private Sub AreaMeasure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AreaMeasure.Click
        AreaMeasuringBegin()
    End Sub

    Dim DistTotal, DistAB As Double
    Dim measureArea As Boolean
    Private Sub AreaMeasuringBegin()
        DistToolStripStatusLabel1.Visible = True
        ' Status label starts at zero area and tells the user that a double-click ends the
        ' measurement.
        DistToolStripStatusLabel1.Text = "面積= 0 平方公尺" & "   快速點兩下滑鼠左鍵可以結束面積計算功能!"
        mapMain.MapCursor = MapWinGIS.tkCursor.crsrCross
        mapMain.CursorMode = MapWinGIS.tkCursorMode.cmNone
        measureArea = True : mapMain.SendMouseDown = True
        ' Clearing Measuring keeps length and area measuring from being active at the same time.
        Measuring = False
    End Sub

    Dim draw_hndl As Integer
    Dim Pnum As Integer
    ''' <summary>
    ''' Vertex coordinates of the current area measurement; Pnum counts the vertices, so valid
    ''' entries are indexes 0 to Pnum - 1.
    ''' </summary>
    Public x1(), y1() As Double
    Dim shp As Integer

    ''' <summary>
    ''' Ends whichever measuring mode is active and then resets all shared measuring state, so the
    ''' next measurement starts from an empty vertex list.
    ''' </summary>
    Private Sub mapMain_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mapMain.DblClick
        If measureArea = True Then '面積量測結束時，填繪產生空間中心點
            measureArea = False : mapMain.MapCursor = MapWinGIS.tkCursor.crsrMapDefault
            mapMain.CursorMode = MapWinGIS.tkCursorMode.cmNone : chkMoveShapes = False : MoveShapeStart = Nothing
            '調整至 PolygonPnum 所得的第一個X,Y座標位置
            mapMain.DrawLineEx(draw_hndl, x1(Pnum - 1), y1(Pnum - 1), x1(0), y1(0), 2, Convert.ToUInt32(RGB(255, 10, 10)))
            ' After the closing segment from vertex Pnum - 1 back to vertex 0, the label font is
            ' set on the same drawing layer draw_hndl.
            mapMain.DrawingFont(draw_hndl, "微軟正黑體", 12)
            ' Area is rounded to two decimals, so 1234.567 shows as 1234.57, and is placed centred
            ' on the stored centre point.
            mapMain.AddDrawingLabel(draw_hndl, " 面積=" & Math.Round(Tarea, 2) & "㎡", Convert.ToUInt32(RGB(255, 56, 0)), tpm_centerX, tpm_centerY, MapWinGIS.tkHJustification.hjCenter)
        End If
        '量測長度取消滑鼠點兩下事件的處理
        If Measuring = True Then
            Measuring = False : mapMain.MapCursor = MapWinGIS.tkCursor.crsrMapDefault : mapMain.CursorMode = MapWinGIS.tkCursorMode.cmNone
        End If
        ' ReDim to index 0 leaves one-element arrays with Pnum 0, discarding all earlier vertices
        ' and distance totals.
        Pnum = 0 : ReDim x1(Pnum) : ReDim y1(Pnum) : Tarea = 0 : DistTotal = 0 : DistAB = 0
    End Sub
#End Region

#Region "偵測放大倍率%=============================================================================="
    Private Sub mapMain_ExtentsChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mapMain.ExtentsChanged

        ' Holds the map control's width in pixels, which pairs with the X extent width below.
        Dim Ymax As Double = mapMain.Width  '目前視野範圍內的 Extents Y 最大值
        Dim hdc As Integer = GetWindowDC(0)
        ' GetDeviceCaps with index 88 gives the screen's pixels per logical inch.
        Dim LogPixY As Double = GetDeviceCaps(hdc, 88)  '獲取當前螢幕解析度
        ' The screen device context is released right after the single query.
        ReleaseDC(0, hdc)
        Dim LogPixsY As Double = (Ymax / LogPixY)  '轉換為英吋(Inch)
        ' Inches times 2.54 gives centimetres; dividing by 100 gives metres of screen width.
        Dim LogPixcmY As Double = LogPixsY * 2.54 / 100  '轉換為公尺(Meter)

        Dim myExtents As MapWinGIS.Extents = mapMain.Extents
        Dim ExtentsXlength As Double = Math.Abs(myExtents.xMax - myExtents.xMin)  '目前視野範圍內的 Extents X 最大值
        ' Scale denominator is ground metres across divided by screen metres across. Example: 960
        ' pixels at 96 per inch is 10 inches, or 0.254 m; an extent 2540 m wide gives 1 : 10000.
        ' Assigning to Integer rounds the quotient.
        Dim ScaleIs As Integer = ExtentsXlength / LogPixcmY : showScale.Text = "比例尺 1 : " & ScaleIs

        Dim TotalLayers As Int16 = Legend1.Layers.Count
        Dim sf As New MapWinGIS.Shapefile

        Dim TotalL As String
        ' The loop index serves both as the legend count bound and as the map layer index passed
        ' to GetObject and LayerLabelsVisible; non-shapefile layers are skipped.
        For i As Integer = 0 To TotalLayers - 1
            If TypeOf mapMain.GetObject(i) Is MapWinGIS.Shapefile Then
                sf = mapMain.GetObject(i)
                ' The .lbs file sits beside the shapefile with the same base name. Its first line
                ' is "largest,smallest" scale denominator. With "5000,500", labels show at 1 :
                ' 1000 and hide at 1 : 10000. A line without a comma reads the smallest as 0.
                ' Non-numeric fields read as 0.
                TotalL = System.IO.Path.GetDirectoryName(sf.Filename) & "\" & System.IO.Path.GetFileNameWithoutExtension(sf.Filename) & ".lbs"
                ' Layers without an .lbs file keep whatever label visibility they already had.
                If System.IO.File.Exists(TotalL) Then
                    FileOpen(10, TotalL, OpenMode.Input)
                    ' Appending a comma before splitting guarantees at least two fields, so
                    ' sary(1) exists even for a one-number line.
                    Dim Strr As String : Dim sary() As String : Strr = LineInput(10) : sary = Split(Strr & ",", ",")
                    Dim LO As Integer = Val(sary(0))
                    Dim Lt As Integer = Val(sary(1))
                    ' Bounds are inclusive: a scale exactly at either limit keeps labels visible.
                    If ScaleIs <= LO And ScaleIs >= Lt Then
                        mapMain.LayerLabelsVisible(i) = True
                    Else
                        mapMain.LayerLabelsVisible(i) = False
                    End If
                End If
            End If
            ' File number 10 is closed on every iteration, whether or not it was opened for this
            ' layer.
            FileClose(10)
        Next

    End Sub

#End Region

End Class
