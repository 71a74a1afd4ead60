<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.File = New System.Windows.Forms.ToolStripMenuItem
        Me.tsOpenMutiLandMap = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuCreateNew = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuOpenOld = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSaveProject = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPageSet = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuPrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintByScale = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.View = New System.Windows.Forms.ToolStripMenuItem
        Me.ZoomInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZoomToAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Tools = New System.Windows.Forms.ToolStripMenuItem
        Me.MeasureTools = New System.Windows.Forms.ToolStripMenuItem
        Me.LengthMeasure = New System.Windows.Forms.ToolStripMenuItem
        Me.AreaMeasure = New System.Windows.Forms.ToolStripMenuItem
        Me.Identify = New System.Windows.Forms.ToolStripMenuItem
        Me.LandMapIdentify = New System.Windows.Forms.ToolStripMenuItem
        Me.IdentifierByLandNum = New System.Windows.Forms.ToolStripMenuItem
        Me.IdentifierByField = New System.Windows.Forms.ToolStripMenuItem
        Me.CleanIdentifier = New System.Windows.Forms.ToolStripMenuItem
        Me.mnPointIdentenifier = New System.Windows.Forms.ToolStripMenuItem
        Me.LabelAttributeSet = New System.Windows.Forms.ToolStripMenuItem
        Me.LBAttributeSet = New System.Windows.Forms.ToolStripMenuItem
        Me.ShapeEditor = New System.Windows.Forms.ToolStripMenuItem
        Me.MoveShapes = New System.Windows.Forms.ToolStripMenuItem
        Me.RotateShapes = New System.Windows.Forms.ToolStripMenuItem
        Me.mnNotes = New System.Windows.Forms.ToolStripMenuItem
        Me.mnCreateNote = New System.Windows.Forms.ToolStripMenuItem
        Me.mnDeleteNote = New System.Windows.Forms.ToolStripMenuItem
        Me.mnModifyNote = New System.Windows.Forms.ToolStripMenuItem
        Me.AddMap = New System.Windows.Forms.ToolStripMenuItem
        Me.AddLandMap = New System.Windows.Forms.ToolStripMenuItem
        Me.AddShapeFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddAirPhotoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddCSV2SHP = New System.Windows.Forms.ToolStripMenuItem
        Me.AddGPSTracks = New System.Windows.Forms.ToolStripMenuItem
        Me.MapOut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportToBitMap = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportToExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.GPS = New System.Windows.Forms.ToolStripMenuItem
        Me.GPSCOMSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.Help = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutUs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnForestry = New System.Windows.Forms.ToolStripMenuItem
        Me.mnCreateForestryLayer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnForestryManage = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.sbXToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.sbYToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.DistToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.lbTEXT = New System.Windows.Forms.ToolStripStatusLabel
        Me.showScale = New System.Windows.Forms.ToolStripStatusLabel
        Me.lbDistTxt = New System.Windows.Forms.ToolStripStatusLabel
        Me.ltNavInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.DistTXT = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Legend1 = New LegendControl.Legend
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.DataInformation = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.DGVidentifierInfo = New System.Windows.Forms.DataGridView
        Me.tbGPSInfo = New System.Windows.Forms.TabPage
        Me.elevation = New System.Windows.Forms.Label
        Me.lbSPH = New System.Windows.Forms.Label
        Me.lbNorth = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.VDOP = New System.Windows.Forms.Label
        Me.HDOP = New System.Windows.Forms.Label
        Me.PDOP = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.fixedType = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.GPSst = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.TWD67 = New System.Windows.Forms.Label
        Me.TWD97 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.UTCdate = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lon = New System.Windows.Forms.Label
        Me.Lat = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.UTCtime = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.txtNMEA = New System.Windows.Forms.TextBox
        Me.mapMain = New AxMapWinGIS.AxMap
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GroupsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.menuAddGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.menuRemoveGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.menuRenameGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.menuExpandGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.menuCollapseGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.menuExpandAll = New System.Windows.Forms.ToolStripMenuItem
        Me.menuCollapseAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MoveGroupUp = New System.Windows.Forms.ToolStripMenuItem
        Me.MoveGroupDown = New System.Windows.Forms.ToolStripMenuItem
        Me.LayersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.removeLayer = New System.Windows.Forms.ToolStripMenuItem
        Me.clearAllLayers = New System.Windows.Forms.ToolStripMenuItem
        Me.menuRenameLayer = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ZoomToLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AttributeSet = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.OpenAttributeData = New System.Windows.Forms.ToolStripMenuItem
        Me.dlgSaveAsProject = New System.Windows.Forms.SaveFileDialog
        Me.dlgOpenProject = New System.Windows.Forms.OpenFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument
        Me.PrintPreviewDialog = New System.Windows.Forms.PrintPreviewDialog
        Me.PageSetupDialog = New System.Windows.Forms.PageSetupDialog
        Me.PrintDialog = New System.Windows.Forms.PrintDialog
        Me.mnForestryLayerManage = New System.Windows.Forms.ToolStripMenuItem
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.tbOpenMutiLandMaps = New System.Windows.Forms.ToolStripButton
        Me.IconSaveProj = New System.Windows.Forms.ToolStripButton
        Me.IconSaveAsProj = New System.Windows.Forms.ToolStripButton
        Me.IconOpenProj = New System.Windows.Forms.ToolStripButton
        Me.IconCrateProj = New System.Windows.Forms.ToolStripButton
        Me.IconPrintPreview = New System.Windows.Forms.ToolStripButton
        Me.tsbMoveMap = New System.Windows.Forms.ToolStripButton
        Me.IconAttribSet = New System.Windows.Forms.ToolStripButton
        Me.MapZoomIn = New System.Windows.Forms.ToolStripButton
        Me.MapZoomOut = New System.Windows.Forms.ToolStripButton
        Me.IconPan = New System.Windows.Forms.ToolStripButton
        Me.MapZoomToAll = New System.Windows.Forms.ToolStripButton
        Me.MapZoomPreView = New System.Windows.Forms.ToolStripButton
        Me.IconZoomToLayer = New System.Windows.Forms.ToolStripButton
        Me.IconStartGPS = New System.Windows.Forms.ToolStripButton
        Me.IconPointIdentifirt = New System.Windows.Forms.ToolStripButton
        Me.IconMeasureLength = New System.Windows.Forms.ToolStripButton
        Me.IconMeasureArea = New System.Windows.Forms.ToolStripButton
        Me.IconPickIdentify = New System.Windows.Forms.ToolStripButton
        Me.IconKeyinIdentify = New System.Windows.Forms.ToolStripButton
        Me.IconIdentifyByField = New System.Windows.Forms.ToolStripButton
        Me.tbCleanIdentifier = New System.Windows.Forms.ToolStripButton
        Me.IconAddLandMap = New System.Windows.Forms.ToolStripButton
        Me.IconAddSHP = New System.Windows.Forms.ToolStripButton
        Me.IconAddAirPhoto = New System.Windows.Forms.ToolStripButton
        Me.tbAddTrack = New System.Windows.Forms.ToolStripButton
        Me.ExitProgram = New System.Windows.Forms.ToolStripButton
        Me.ForestryAddField = New System.Windows.Forms.ToolStripMenuItem
        Me.ForestryRemoveField = New System.Windows.Forms.ToolStripMenuItem
        Me.FroestryRenameField = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.DataInformation.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.DGVidentifierInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbGPSInfo.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.mapMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenu1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File, Me.View, Me.Tools, Me.AddMap, Me.MapOut, Me.GPS, Me.Help, Me.mnForestry})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1306, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'File
        '
        Me.File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsOpenMutiLandMap, Me.ToolStripSeparator13, Me.MenuCreateNew, Me.MenuOpenOld, Me.MenuSaveProject, Me.MenuSaveAs, Me.ToolStripSeparator4, Me.mnuPageSet, Me.MenuPrintPreview, Me.PrintByScale, Me.MenuPrint, Me.ToolStripSeparator5, Me.MenuExit})
        Me.File.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.File.Name = "File"
        Me.File.Size = New System.Drawing.Size(45, 20)
        Me.File.Text = "檔案"
        '
        'tsOpenMutiLandMap
        '
        Me.tsOpenMutiLandMap.Name = "tsOpenMutiLandMap"
        Me.tsOpenMutiLandMap.Size = New System.Drawing.Size(165, 22)
        Me.tsOpenMutiLandMap.Text = "開啟地籍圖"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(162, 6)
        '
        'MenuCreateNew
        '
        Me.MenuCreateNew.Name = "MenuCreateNew"
        Me.MenuCreateNew.Size = New System.Drawing.Size(165, 22)
        Me.MenuCreateNew.Text = "建立新專案"
        '
        'MenuOpenOld
        '
        Me.MenuOpenOld.Name = "MenuOpenOld"
        Me.MenuOpenOld.Size = New System.Drawing.Size(165, 22)
        Me.MenuOpenOld.Text = "開啟舊專案"
        '
        'MenuSaveProject
        '
        Me.MenuSaveProject.Name = "MenuSaveProject"
        Me.MenuSaveProject.Size = New System.Drawing.Size(165, 22)
        Me.MenuSaveProject.Text = "儲存專案"
        '
        'MenuSaveAs
        '
        Me.MenuSaveAs.Name = "MenuSaveAs"
        Me.MenuSaveAs.Size = New System.Drawing.Size(165, 22)
        Me.MenuSaveAs.Text = "另存專案"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(162, 6)
        '
        'mnuPageSet
        '
        Me.mnuPageSet.Name = "mnuPageSet"
        Me.mnuPageSet.Size = New System.Drawing.Size(165, 22)
        Me.mnuPageSet.Text = "頁面設定"
        '
        'MenuPrintPreview
        '
        Me.MenuPrintPreview.Name = "MenuPrintPreview"
        Me.MenuPrintPreview.Size = New System.Drawing.Size(165, 22)
        Me.MenuPrintPreview.Text = "預覽列印"
        '
        'PrintByScale
        '
        Me.PrintByScale.Name = "PrintByScale"
        Me.PrintByScale.Size = New System.Drawing.Size(165, 22)
        Me.PrintByScale.Text = "指定比例尺列印"
        '
        'MenuPrint
        '
        Me.MenuPrint.Name = "MenuPrint"
        Me.MenuPrint.Size = New System.Drawing.Size(165, 22)
        Me.MenuPrint.Text = "列印"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(162, 6)
        '
        'MenuExit
        '
        Me.MenuExit.Name = "MenuExit"
        Me.MenuExit.Size = New System.Drawing.Size(165, 22)
        Me.MenuExit.Text = "結束"
        '
        'View
        '
        Me.View.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomInToolStripMenuItem, Me.ZoomOutToolStripMenuItem, Me.PanToolStripMenuItem, Me.ZoomToAllToolStripMenuItem, Me.BackZoomToolStripMenuItem})
        Me.View.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.View.Name = "View"
        Me.View.Size = New System.Drawing.Size(45, 20)
        Me.View.Text = "檢視"
        '
        'ZoomInToolStripMenuItem
        '
        Me.ZoomInToolStripMenuItem.Name = "ZoomInToolStripMenuItem"
        Me.ZoomInToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.ZoomInToolStripMenuItem.Text = "放大"
        '
        'ZoomOutToolStripMenuItem
        '
        Me.ZoomOutToolStripMenuItem.Name = "ZoomOutToolStripMenuItem"
        Me.ZoomOutToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.ZoomOutToolStripMenuItem.Text = "縮小"
        '
        'PanToolStripMenuItem
        '
        Me.PanToolStripMenuItem.Name = "PanToolStripMenuItem"
        Me.PanToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.PanToolStripMenuItem.Text = "平移"
        '
        'ZoomToAllToolStripMenuItem
        '
        Me.ZoomToAllToolStripMenuItem.Name = "ZoomToAllToolStripMenuItem"
        Me.ZoomToAllToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.ZoomToAllToolStripMenuItem.Text = "全視景"
        '
        'BackZoomToolStripMenuItem
        '
        Me.BackZoomToolStripMenuItem.Name = "BackZoomToolStripMenuItem"
        Me.BackZoomToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.BackZoomToolStripMenuItem.Text = "回上一畫面"
        '
        'Tools
        '
        Me.Tools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MeasureTools, Me.Identify, Me.LabelAttributeSet, Me.ShapeEditor, Me.mnNotes})
        Me.Tools.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Tools.Name = "Tools"
        Me.Tools.Size = New System.Drawing.Size(45, 20)
        Me.Tools.Text = "工具"
        '
        'MeasureTools
        '
        Me.MeasureTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LengthMeasure, Me.AreaMeasure})
        Me.MeasureTools.Name = "MeasureTools"
        Me.MeasureTools.Size = New System.Drawing.Size(139, 22)
        Me.MeasureTools.Text = "測量工具"
        '
        'LengthMeasure
        '
        Me.LengthMeasure.Name = "LengthMeasure"
        Me.LengthMeasure.Size = New System.Drawing.Size(126, 22)
        Me.LengthMeasure.Text = "距離計算"
        '
        'AreaMeasure
        '
        Me.AreaMeasure.Name = "AreaMeasure"
        Me.AreaMeasure.Size = New System.Drawing.Size(126, 22)
        Me.AreaMeasure.Text = "面積計算"
        '
        'Identify
        '
        Me.Identify.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LandMapIdentify, Me.IdentifierByLandNum, Me.IdentifierByField, Me.CleanIdentifier, Me.mnPointIdentenifier})
        Me.Identify.Name = "Identify"
        Me.Identify.Size = New System.Drawing.Size(139, 22)
        Me.Identify.Text = "查詢"
        '
        'LandMapIdentify
        '
        Me.LandMapIdentify.Name = "LandMapIdentify"
        Me.LandMapIdentify.Size = New System.Drawing.Size(178, 22)
        Me.LandMapIdentify.Text = "地圖點選查詢"
        '
        'IdentifierByLandNum
        '
        Me.IdentifierByLandNum.Name = "IdentifierByLandNum"
        Me.IdentifierByLandNum.Size = New System.Drawing.Size(178, 22)
        Me.IdentifierByLandNum.Text = "依地號查詢"
        '
        'IdentifierByField
        '
        Me.IdentifierByField.Name = "IdentifierByField"
        Me.IdentifierByField.Size = New System.Drawing.Size(178, 22)
        Me.IdentifierByField.Text = "指定欄位資料查詢"
        '
        'CleanIdentifier
        '
        Me.CleanIdentifier.Name = "CleanIdentifier"
        Me.CleanIdentifier.Size = New System.Drawing.Size(178, 22)
        Me.CleanIdentifier.Text = "清除查詢結果"
        '
        'mnPointIdentenifier
        '
        Me.mnPointIdentenifier.Name = "mnPointIdentenifier"
        Me.mnPointIdentenifier.Size = New System.Drawing.Size(178, 22)
        Me.mnPointIdentenifier.Text = "空間坐標查詢"
        '
        'LabelAttributeSet
        '
        Me.LabelAttributeSet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LBAttributeSet})
        Me.LabelAttributeSet.Name = "LabelAttributeSet"
        Me.LabelAttributeSet.Size = New System.Drawing.Size(139, 22)
        Me.LabelAttributeSet.Text = "屬性設定"
        '
        'LBAttributeSet
        '
        Me.LBAttributeSet.Name = "LBAttributeSet"
        Me.LBAttributeSet.Size = New System.Drawing.Size(152, 22)
        Me.LBAttributeSet.Text = "標籤屬性設定"
        '
        'ShapeEditor
        '
        Me.ShapeEditor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveShapes, Me.RotateShapes})
        Me.ShapeEditor.Name = "ShapeEditor"
        Me.ShapeEditor.Size = New System.Drawing.Size(139, 22)
        Me.ShapeEditor.Text = "推圖工具"
        '
        'MoveShapes
        '
        Me.MoveShapes.Name = "MoveShapes"
        Me.MoveShapes.Size = New System.Drawing.Size(126, 22)
        Me.MoveShapes.Text = "平移地圖"
        '
        'RotateShapes
        '
        Me.RotateShapes.ForeColor = System.Drawing.Color.Black
        Me.RotateShapes.Name = "RotateShapes"
        Me.RotateShapes.Size = New System.Drawing.Size(126, 22)
        Me.RotateShapes.Text = "旋轉地圖"
        '
        'mnNotes
        '
        Me.mnNotes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnCreateNote, Me.mnDeleteNote, Me.mnModifyNote})
        Me.mnNotes.Name = "mnNotes"
        Me.mnNotes.Size = New System.Drawing.Size(139, 22)
        Me.mnNotes.Text = "地標與註記"
        '
        'mnCreateNote
        '
        Me.mnCreateNote.Name = "mnCreateNote"
        Me.mnCreateNote.Size = New System.Drawing.Size(100, 22)
        Me.mnCreateNote.Text = "建立"
        '
        'mnDeleteNote
        '
        Me.mnDeleteNote.Name = "mnDeleteNote"
        Me.mnDeleteNote.Size = New System.Drawing.Size(100, 22)
        Me.mnDeleteNote.Text = "刪除"
        '
        'mnModifyNote
        '
        Me.mnModifyNote.Name = "mnModifyNote"
        Me.mnModifyNote.Size = New System.Drawing.Size(100, 22)
        Me.mnModifyNote.Text = "修改"
        '
        'AddMap
        '
        Me.AddMap.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddLandMap, Me.AddShapeFileToolStripMenuItem, Me.AddAirPhotoToolStripMenuItem, Me.AddCSV2SHP, Me.AddGPSTracks})
        Me.AddMap.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.AddMap.Name = "AddMap"
        Me.AddMap.Size = New System.Drawing.Size(45, 20)
        Me.AddMap.Text = "匯入"
        '
        'AddLandMap
        '
        Me.AddLandMap.Name = "AddLandMap"
        Me.AddLandMap.Size = New System.Drawing.Size(202, 22)
        Me.AddLandMap.Text = "匯入複丈格式地籍圖"
        '
        'AddShapeFileToolStripMenuItem
        '
        Me.AddShapeFileToolStripMenuItem.Name = "AddShapeFileToolStripMenuItem"
        Me.AddShapeFileToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.AddShapeFileToolStripMenuItem.Text = "匯入ShapeFile格式圖檔"
        '
        'AddAirPhotoToolStripMenuItem
        '
        Me.AddAirPhotoToolStripMenuItem.Name = "AddAirPhotoToolStripMenuItem"
        Me.AddAirPhotoToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.AddAirPhotoToolStripMenuItem.Text = "匯入航照影像"
        '
        'AddCSV2SHP
        '
        Me.AddCSV2SHP.Name = "AddCSV2SHP"
        Me.AddCSV2SHP.Size = New System.Drawing.Size(202, 22)
        Me.AddCSV2SHP.Text = "匯入CSV格式點位資料"
        '
        'AddGPSTracks
        '
        Me.AddGPSTracks.Name = "AddGPSTracks"
        Me.AddGPSTracks.Size = New System.Drawing.Size(202, 22)
        Me.AddGPSTracks.Text = "匯入GPS軌跡資料"
        '
        'MapOut
        '
        Me.MapOut.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportToBitMap, Me.mnuExportToExcel})
        Me.MapOut.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.MapOut.Name = "MapOut"
        Me.MapOut.Size = New System.Drawing.Size(45, 20)
        Me.MapOut.Text = "匯出"
        '
        'mnuExportToBitMap
        '
        Me.mnuExportToBitMap.Name = "mnuExportToBitMap"
        Me.mnuExportToBitMap.Size = New System.Drawing.Size(152, 22)
        Me.mnuExportToBitMap.Text = "匯出成影像檔"
        '
        'mnuExportToExcel
        '
        Me.mnuExportToExcel.Name = "mnuExportToExcel"
        Me.mnuExportToExcel.Size = New System.Drawing.Size(152, 22)
        Me.mnuExportToExcel.Text = "匯出EXCEL"
        '
        'GPS
        '
        Me.GPS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GPSCOMSetting})
        Me.GPS.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GPS.Name = "GPS"
        Me.GPS.Size = New System.Drawing.Size(42, 20)
        Me.GPS.Text = "GPS"
        '
        'GPSCOMSetting
        '
        Me.GPSCOMSetting.Name = "GPSCOMSetting"
        Me.GPSCOMSetting.Size = New System.Drawing.Size(123, 22)
        Me.GPSCOMSetting.Text = "啟動GPS"
        '
        'Help
        '
        Me.Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutUs})
        Me.Help.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Help.Name = "Help"
        Me.Help.Size = New System.Drawing.Size(45, 20)
        Me.Help.Text = "說明"
        '
        'AboutUs
        '
        Me.AboutUs.Name = "AboutUs"
        Me.AboutUs.Size = New System.Drawing.Size(109, 22)
        Me.AboutUs.Text = "關於..."
        '
        'mnForestry
        '
        Me.mnForestry.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnCreateForestryLayer, Me.mnForestryLayerManage, Me.mnForestryManage})
        Me.mnForestry.Name = "mnForestry"
        Me.mnForestry.Size = New System.Drawing.Size(65, 20)
        Me.mnForestry.Text = "造林檢測"
        '
        'mnCreateForestryLayer
        '
        Me.mnCreateForestryLayer.Name = "mnCreateForestryLayer"
        Me.mnCreateForestryLayer.Size = New System.Drawing.Size(166, 22)
        Me.mnCreateForestryLayer.Text = "建立造林年度圖層"
        '
        'mnForestryManage
        '
        Me.mnForestryManage.Name = "mnForestryManage"
        Me.mnForestryManage.Size = New System.Drawing.Size(166, 22)
        Me.mnForestryManage.Text = "造林戶管理"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbXToolStripStatusLabel1, Me.sbYToolStripStatusLabel1, Me.DistToolStripStatusLabel1, Me.ToolStripProgressBar1, Me.lbTEXT, Me.showScale, Me.lbDistTxt, Me.ltNavInfo, Me.DistTXT})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 602)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1306, 23)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'sbXToolStripStatusLabel1
        '
        Me.sbXToolStripStatusLabel1.AutoSize = False
        Me.sbXToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(0, 3, 4, 2)
        Me.sbXToolStripStatusLabel1.Name = "sbXToolStripStatusLabel1"
        Me.sbXToolStripStatusLabel1.Size = New System.Drawing.Size(100, 18)
        Me.sbXToolStripStatusLabel1.Text = "X坐標"
        Me.sbXToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sbYToolStripStatusLabel1
        '
        Me.sbYToolStripStatusLabel1.AutoSize = False
        Me.sbYToolStripStatusLabel1.Name = "sbYToolStripStatusLabel1"
        Me.sbYToolStripStatusLabel1.Size = New System.Drawing.Size(100, 18)
        Me.sbYToolStripStatusLabel1.Text = "Y坐標"
        Me.sbYToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DistToolStripStatusLabel1
        '
        Me.DistToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(20, 3, 0, 2)
        Me.DistToolStripStatusLabel1.Name = "DistToolStripStatusLabel1"
        Me.DistToolStripStatusLabel1.Size = New System.Drawing.Size(0, 18)
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(150, 17)
        Me.ToolStripProgressBar1.Visible = False
        '
        'lbTEXT
        '
        Me.lbTEXT.Name = "lbTEXT"
        Me.lbTEXT.Size = New System.Drawing.Size(65, 18)
        Me.lbTEXT.Text = "資料處理中"
        Me.lbTEXT.Visible = False
        '
        'showScale
        '
        Me.showScale.Name = "showScale"
        Me.showScale.Size = New System.Drawing.Size(65, 18)
        Me.showScale.Text = "比例尺 1 : 0"
        '
        'lbDistTxt
        '
        Me.lbDistTxt.ForeColor = System.Drawing.Color.Red
        Me.lbDistTxt.Name = "lbDistTxt"
        Me.lbDistTxt.Size = New System.Drawing.Size(29, 18)
        Me.lbDistTxt.Text = "距離"
        '
        'ltNavInfo
        '
        Me.ltNavInfo.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ltNavInfo.ForeColor = System.Drawing.Color.Red
        Me.ltNavInfo.Name = "ltNavInfo"
        Me.ltNavInfo.Size = New System.Drawing.Size(0, 18)
        '
        'DistTXT
        '
        Me.DistTXT.ForeColor = System.Drawing.Color.Red
        Me.DistTXT.Name = "DistTXT"
        Me.DistTXT.Size = New System.Drawing.Size(29, 18)
        Me.DistTXT.Text = "距離"
        Me.DistTXT.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(40, 40)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbOpenMutiLandMaps, Me.ToolStripSeparator14, Me.IconSaveProj, Me.IconSaveAsProj, Me.IconOpenProj, Me.IconCrateProj, Me.ToolStripSeparator6, Me.IconPrintPreview, Me.ToolStripSeparator8, Me.tsbMoveMap, Me.IconAttribSet, Me.ToolStripSeparator7, Me.MapZoomIn, Me.MapZoomOut, Me.IconPan, Me.MapZoomToAll, Me.MapZoomPreView, Me.IconZoomToLayer, Me.ToolStripSeparator9, Me.IconStartGPS, Me.ToolStripSeparator10, Me.IconPointIdentifirt, Me.IconMeasureLength, Me.IconMeasureArea, Me.ToolStripSeparator11, Me.IconPickIdentify, Me.IconKeyinIdentify, Me.IconIdentifyByField, Me.tbCleanIdentifier, Me.ToolStripSeparator12, Me.IconAddLandMap, Me.IconAddSHP, Me.IconAddAirPhoto, Me.tbAddTrack, Me.ExitProgram})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1306, 47)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 47)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 47)
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 47)
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 47)
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 47)
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 47)
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 47)
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 47)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 71)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.mapMain)
        Me.SplitContainer1.Size = New System.Drawing.Size(1306, 531)
        Me.SplitContainer1.SplitterDistance = 241
        Me.SplitContainer1.TabIndex = 3
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.BackColor = System.Drawing.Color.White
        Me.SplitContainer2.Panel2.Controls.Add(Me.DataInformation)
        Me.SplitContainer2.Size = New System.Drawing.Size(241, 531)
        Me.SplitContainer2.SplitterDistance = 213
        Me.SplitContainer2.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(241, 213)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Legend1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 21)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(233, 188)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "圖層"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Legend1
        '
        Me.Legend1.BackColor = System.Drawing.Color.White
        Me.Legend1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Legend1.Location = New System.Drawing.Point(3, 3)
        Me.Legend1.Map = Nothing
        Me.Legend1.Name = "Legend1"
        Me.Legend1.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Legend1.SelectedLayer = -1
        Me.Legend1.Size = New System.Drawing.Size(227, 182)
        Me.Legend1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 21)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(233, 188)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "資訊"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DataInformation
        '
        Me.DataInformation.Controls.Add(Me.TabPage3)
        Me.DataInformation.Controls.Add(Me.tbGPSInfo)
        Me.DataInformation.Controls.Add(Me.TabPage4)
        Me.DataInformation.Controls.Add(Me.TabPage5)
        Me.DataInformation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataInformation.Location = New System.Drawing.Point(0, 0)
        Me.DataInformation.Name = "DataInformation"
        Me.DataInformation.SelectedIndex = 0
        Me.DataInformation.Size = New System.Drawing.Size(241, 314)
        Me.DataInformation.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.DGVidentifierInfo)
        Me.TabPage3.Location = New System.Drawing.Point(4, 21)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(233, 289)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "查詢結果"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'DGVidentifierInfo
        '
        Me.DGVidentifierInfo.AllowUserToDeleteRows = False
        Me.DGVidentifierInfo.BackgroundColor = System.Drawing.Color.White
        Me.DGVidentifierInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGVidentifierInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVidentifierInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVidentifierInfo.Location = New System.Drawing.Point(3, 3)
        Me.DGVidentifierInfo.Name = "DGVidentifierInfo"
        Me.DGVidentifierInfo.RowTemplate.Height = 24
        Me.DGVidentifierInfo.Size = New System.Drawing.Size(227, 283)
        Me.DGVidentifierInfo.TabIndex = 0
        '
        'tbGPSInfo
        '
        Me.tbGPSInfo.Controls.Add(Me.elevation)
        Me.tbGPSInfo.Controls.Add(Me.lbSPH)
        Me.tbGPSInfo.Controls.Add(Me.lbNorth)
        Me.tbGPSInfo.Controls.Add(Me.Label12)
        Me.tbGPSInfo.Controls.Add(Me.VDOP)
        Me.tbGPSInfo.Controls.Add(Me.HDOP)
        Me.tbGPSInfo.Controls.Add(Me.PDOP)
        Me.tbGPSInfo.Controls.Add(Me.Label11)
        Me.tbGPSInfo.Controls.Add(Me.Label9)
        Me.tbGPSInfo.Controls.Add(Me.Label10)
        Me.tbGPSInfo.Controls.Add(Me.fixedType)
        Me.tbGPSInfo.Controls.Add(Me.Label8)
        Me.tbGPSInfo.Controls.Add(Me.GPSst)
        Me.tbGPSInfo.Controls.Add(Me.Label7)
        Me.tbGPSInfo.Controls.Add(Me.TWD67)
        Me.tbGPSInfo.Controls.Add(Me.TWD97)
        Me.tbGPSInfo.Controls.Add(Me.Label6)
        Me.tbGPSInfo.Controls.Add(Me.Label5)
        Me.tbGPSInfo.Controls.Add(Me.UTCdate)
        Me.tbGPSInfo.Controls.Add(Me.Label4)
        Me.tbGPSInfo.Controls.Add(Me.lon)
        Me.tbGPSInfo.Controls.Add(Me.Lat)
        Me.tbGPSInfo.Controls.Add(Me.Label3)
        Me.tbGPSInfo.Controls.Add(Me.Label2)
        Me.tbGPSInfo.Controls.Add(Me.UTCtime)
        Me.tbGPSInfo.Controls.Add(Me.Label1)
        Me.tbGPSInfo.Location = New System.Drawing.Point(4, 21)
        Me.tbGPSInfo.Name = "tbGPSInfo"
        Me.tbGPSInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tbGPSInfo.Size = New System.Drawing.Size(233, 289)
        Me.tbGPSInfo.TabIndex = 1
        Me.tbGPSInfo.Text = "GPS資訊"
        Me.tbGPSInfo.UseVisualStyleBackColor = True
        '
        'elevation
        '
        Me.elevation.AutoSize = True
        Me.elevation.Location = New System.Drawing.Point(102, 188)
        Me.elevation.Name = "elevation"
        Me.elevation.Size = New System.Drawing.Size(0, 12)
        Me.elevation.TabIndex = 23
        '
        'lbSPH
        '
        Me.lbSPH.AutoSize = True
        Me.lbSPH.Location = New System.Drawing.Point(4, 205)
        Me.lbSPH.Name = "lbSPH"
        Me.lbSPH.Size = New System.Drawing.Size(0, 12)
        '
        'lbNorth
        '
        Me.lbNorth.AutoSize = True
        Me.lbNorth.Location = New System.Drawing.Point(4, 222)
        Me.lbNorth.Name = "lbNorth"
        Me.lbNorth.Size = New System.Drawing.Size(0, 12)
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(4, 187)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 12)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "目前海拔高度約 :"
        '
        'VDOP
        '
        Me.VDOP.AutoSize = True
        Me.VDOP.Location = New System.Drawing.Point(123, 106)
        Me.VDOP.Name = "VDOP"
        Me.VDOP.Size = New System.Drawing.Size(0, 12)
        Me.VDOP.TabIndex = 21
        '
        'HDOP
        '
        Me.HDOP.AutoSize = True
        Me.HDOP.Location = New System.Drawing.Point(123, 89)
        Me.HDOP.Name = "HDOP"
        Me.HDOP.Size = New System.Drawing.Size(0, 12)
        Me.HDOP.TabIndex = 20
        '
        'PDOP
        '
        Me.PDOP.AutoSize = True
        Me.PDOP.Location = New System.Drawing.Point(124, 73)
        Me.PDOP.Name = "PDOP"
        Me.PDOP.Size = New System.Drawing.Size(0, 12)
        Me.PDOP.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 105)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(118, 12)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "VDOP(垂直精度因數):"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(121, 12)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = " HDOP(水平精度因數):"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(116, 12)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "PDOP(位置精度因數):"
        '
        'fixedType
        '
        Me.fixedType.AutoSize = True
        Me.fixedType.Location = New System.Drawing.Point(69, 56)
        Me.fixedType.Name = "fixedType"
        Me.fixedType.Size = New System.Drawing.Size(0, 12)
        Me.fixedType.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 55)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 12)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "定位型式 :"
        '
        'GPSst
        '
        Me.GPSst.AutoSize = True
        Me.GPSst.Location = New System.Drawing.Point(51, 6)
        Me.GPSst.Name = "GPSst"
        Me.GPSst.Size = New System.Drawing.Size(77, 12)
        Me.GPSst.TabIndex = 13
        Me.GPSst.Text = "尚未完成定位"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "狀  態 :"
        '
        'TWD67
        '
        Me.TWD67.AutoSize = True
        Me.TWD67.Location = New System.Drawing.Point(54, 171)
        Me.TWD67.Name = "TWD67"
        Me.TWD67.Size = New System.Drawing.Size(0, 12)
        Me.TWD67.TabIndex = 11
        '
        'TWD97
        '
        Me.TWD97.AutoSize = True
        Me.TWD97.Location = New System.Drawing.Point(54, 155)
        Me.TWD97.Name = "TWD97"
        Me.TWD97.Size = New System.Drawing.Size(0, 12)
        Me.TWD97.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 171)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 12)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "TWD67 :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "TWD97 :"
        '
        'UTCdate
        '
        Me.UTCdate.AutoSize = True
        Me.UTCdate.Location = New System.Drawing.Point(56, 23)
        Me.UTCdate.Name = "UTCdate"
        Me.UTCdate.Size = New System.Drawing.Size(0, 12)
        Me.UTCdate.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "日  期 :"
        '
        'lon
        '
        Me.lon.AutoSize = True
        Me.lon.Location = New System.Drawing.Point(41, 136)
        Me.lon.Name = "lon"
        Me.lon.Size = New System.Drawing.Size(0, 12)
        Me.lon.TabIndex = 5
        '
        'Lat
        '
        Me.Lat.AutoSize = True
        Me.Lat.Location = New System.Drawing.Point(41, 121)
        Me.Lat.Name = "Lat"
        Me.Lat.Size = New System.Drawing.Size(0, 12)
        Me.Lat.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "經度:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "緯度:"
        '
        'UTCtime
        '
        Me.UTCtime.AutoSize = True
        Me.UTCtime.Location = New System.Drawing.Point(55, 40)
        Me.UTCtime.Name = "UTCtime"
        Me.UTCtime.Size = New System.Drawing.Size(0, 12)
        Me.UTCtime.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "時  間 :"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.PictureBox2)
        Me.TabPage4.Controls.Add(Me.PictureBox1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 21)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(233, 289)
        Me.TabPage4.TabIndex = 2
        Me.TabPage4.Text = "衛星資訊"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.txtNMEA)
        Me.TabPage5.Location = New System.Drawing.Point(4, 21)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(233, 289)
        Me.TabPage5.TabIndex = 3
        Me.TabPage5.Text = "NMEA"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'txtNMEA
        '
        Me.txtNMEA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNMEA.Location = New System.Drawing.Point(0, 0)
        Me.txtNMEA.Multiline = True
        Me.txtNMEA.Name = "txtNMEA"
        Me.txtNMEA.Size = New System.Drawing.Size(233, 289)
        Me.txtNMEA.TabIndex = 0
        '
        'mapMain
        '
        Me.mapMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mapMain.Enabled = True
        Me.mapMain.Location = New System.Drawing.Point(0, 0)
        Me.mapMain.Name = "mapMain"
        Me.mapMain.OcxState = CType(resources.GetObject("mapMain.OcxState"), System.Windows.Forms.AxHost.State)
        Me.mapMain.Size = New System.Drawing.Size(1061, 531)
        Me.mapMain.TabIndex = 0
        '
        'ContextMenu1
        '
        Me.ContextMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GroupsToolStripMenuItem, Me.LayersToolStripMenuItem, Me.AttributeSet, Me.ToolStripSeparator2, Me.OpenAttributeData})
        Me.ContextMenu1.Name = "ContextMenu1"
        Me.ContextMenu1.Size = New System.Drawing.Size(131, 98)
        '
        'GroupsToolStripMenuItem
        '
        Me.GroupsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuAddGroup, Me.menuRemoveGroup, Me.menuRenameGroup, Me.menuExpandGroup, Me.menuCollapseGroup, Me.menuExpandAll, Me.menuCollapseAll, Me.ToolStripSeparator1, Me.MoveGroupUp, Me.MoveGroupDown})
        Me.GroupsToolStripMenuItem.Name = "GroupsToolStripMenuItem"
        Me.GroupsToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.GroupsToolStripMenuItem.Text = "群組工具"
        '
        'menuAddGroup
        '
        Me.menuAddGroup.Name = "menuAddGroup"
        Me.menuAddGroup.Size = New System.Drawing.Size(118, 22)
        Me.menuAddGroup.Text = "新增群組"
        '
        'menuRemoveGroup
        '
        Me.menuRemoveGroup.Name = "menuRemoveGroup"
        Me.menuRemoveGroup.Size = New System.Drawing.Size(118, 22)
        Me.menuRemoveGroup.Text = "移除群組"
        '
        'menuRenameGroup
        '
        Me.menuRenameGroup.Name = "menuRenameGroup"
        Me.menuRenameGroup.Size = New System.Drawing.Size(118, 22)
        Me.menuRenameGroup.Text = "群組更名"
        '
        'menuExpandGroup
        '
        Me.menuExpandGroup.Name = "menuExpandGroup"
        Me.menuExpandGroup.Size = New System.Drawing.Size(118, 22)
        Me.menuExpandGroup.Text = "展開群組"
        '
        'menuCollapseGroup
        '
        Me.menuCollapseGroup.Name = "menuCollapseGroup"
        Me.menuCollapseGroup.Size = New System.Drawing.Size(118, 22)
        Me.menuCollapseGroup.Text = "收合群組"
        '
        'menuExpandAll
        '
        Me.menuExpandAll.Name = "menuExpandAll"
        Me.menuExpandAll.Size = New System.Drawing.Size(118, 22)
        Me.menuExpandAll.Text = "展開全部"
        '
        'menuCollapseAll
        '
        Me.menuCollapseAll.Name = "menuCollapseAll"
        Me.menuCollapseAll.Size = New System.Drawing.Size(118, 22)
        Me.menuCollapseAll.Text = "全部收合"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(115, 6)
        '
        'MoveGroupUp
        '
        Me.MoveGroupUp.Name = "MoveGroupUp"
        Me.MoveGroupUp.Size = New System.Drawing.Size(118, 22)
        Me.MoveGroupUp.Text = "上移群組"
        '
        'MoveGroupDown
        '
        Me.MoveGroupDown.Name = "MoveGroupDown"
        Me.MoveGroupDown.Size = New System.Drawing.Size(118, 22)
        Me.MoveGroupDown.Text = "下移群組"
        '
        'LayersToolStripMenuItem
        '
        Me.LayersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.removeLayer, Me.clearAllLayers, Me.menuRenameLayer, Me.ToolStripSeparator3, Me.ZoomToLayerToolStripMenuItem})
        Me.LayersToolStripMenuItem.Name = "LayersToolStripMenuItem"
        Me.LayersToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.LayersToolStripMenuItem.Text = "圖層工具"
        '
        'removeLayer
        '
        Me.removeLayer.Name = "removeLayer"
        Me.removeLayer.Size = New System.Drawing.Size(142, 22)
        Me.removeLayer.Text = "移除單一圖層"
        '
        'clearAllLayers
        '
        Me.clearAllLayers.Name = "clearAllLayers"
        Me.clearAllLayers.Size = New System.Drawing.Size(142, 22)
        Me.clearAllLayers.Text = "清除全部圖層"
        '
        'menuRenameLayer
        '
        Me.menuRenameLayer.Name = "menuRenameLayer"
        Me.menuRenameLayer.Size = New System.Drawing.Size(142, 22)
        Me.menuRenameLayer.Text = "修改圖層名稱"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(139, 6)
        '
        'ZoomToLayerToolStripMenuItem
        '
        Me.ZoomToLayerToolStripMenuItem.Name = "ZoomToLayerToolStripMenuItem"
        Me.ZoomToLayerToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.ZoomToLayerToolStripMenuItem.Text = "縮放到圖層"
        '
        'AttributeSet
        '
        Me.AttributeSet.Name = "AttributeSet"
        Me.AttributeSet.Size = New System.Drawing.Size(130, 22)
        Me.AttributeSet.Text = "屬性設定"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(127, 6)
        '
        'OpenAttributeData
        '
        Me.OpenAttributeData.Name = "OpenAttributeData"
        Me.OpenAttributeData.Size = New System.Drawing.Size(130, 22)
        Me.OpenAttributeData.Text = "開啟資料表"
        '
        'PrintPreviewDialog
        '
        Me.PrintPreviewDialog.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog.Enabled = True
        Me.PrintPreviewDialog.Icon = CType(resources.GetObject("PrintPreviewDialog.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog.Name = "PrintPreviewDialog"
        Me.PrintPreviewDialog.Visible = False
        '
        'PrintDialog
        '
        Me.PrintDialog.UseEXDialog = True
        '
        'mnForestryLayerManage
        '
        Me.mnForestryLayerManage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ForestryAddField, Me.ForestryRemoveField, Me.FroestryRenameField})
        Me.mnForestryLayerManage.Name = "mnForestryLayerManage"
        Me.mnForestryLayerManage.Size = New System.Drawing.Size(166, 22)
        Me.mnForestryLayerManage.Text = "造林年度圖層管理"
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(4, 187)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(220, 100)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.satellite_position
        Me.PictureBox1.Location = New System.Drawing.Point(21, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(180, 180)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'tbOpenMutiLandMaps
        '
        Me.tbOpenMutiLandMaps.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbOpenMutiLandMaps.Image = CType(resources.GetObject("tbOpenMutiLandMaps.Image"), System.Drawing.Image)
        Me.tbOpenMutiLandMaps.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbOpenMutiLandMaps.Name = "tbOpenMutiLandMaps"
        Me.tbOpenMutiLandMaps.Size = New System.Drawing.Size(44, 44)
        Me.tbOpenMutiLandMaps.Text = "開啟多張地籍圖"
        '
        'IconSaveProj
        '
        Me.IconSaveProj.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconSaveProj.Image = CType(resources.GetObject("IconSaveProj.Image"), System.Drawing.Image)
        Me.IconSaveProj.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconSaveProj.Name = "IconSaveProj"
        Me.IconSaveProj.Size = New System.Drawing.Size(44, 44)
        Me.IconSaveProj.Text = "儲存專案"
        '
        'IconSaveAsProj
        '
        Me.IconSaveAsProj.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconSaveAsProj.Image = CType(resources.GetObject("IconSaveAsProj.Image"), System.Drawing.Image)
        Me.IconSaveAsProj.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconSaveAsProj.Name = "IconSaveAsProj"
        Me.IconSaveAsProj.Size = New System.Drawing.Size(44, 44)
        Me.IconSaveAsProj.Text = "另存專案"
        '
        'IconOpenProj
        '
        Me.IconOpenProj.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconOpenProj.Image = CType(resources.GetObject("IconOpenProj.Image"), System.Drawing.Image)
        Me.IconOpenProj.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconOpenProj.Name = "IconOpenProj"
        Me.IconOpenProj.Size = New System.Drawing.Size(44, 44)
        Me.IconOpenProj.Text = "開啟舊專案"
        '
        'IconCrateProj
        '
        Me.IconCrateProj.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconCrateProj.Image = CType(resources.GetObject("IconCrateProj.Image"), System.Drawing.Image)
        Me.IconCrateProj.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconCrateProj.Name = "IconCrateProj"
        Me.IconCrateProj.Size = New System.Drawing.Size(44, 44)
        Me.IconCrateProj.Text = "建立新專案"
        '
        'IconPrintPreview
        '
        Me.IconPrintPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconPrintPreview.Image = CType(resources.GetObject("IconPrintPreview.Image"), System.Drawing.Image)
        Me.IconPrintPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconPrintPreview.Name = "IconPrintPreview"
        Me.IconPrintPreview.Size = New System.Drawing.Size(44, 44)
        Me.IconPrintPreview.Text = "預覽列印"
        '
        'tsbMoveMap
        '
        Me.tsbMoveMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMoveMap.Image = CType(resources.GetObject("tsbMoveMap.Image"), System.Drawing.Image)
        Me.tsbMoveMap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMoveMap.Name = "tsbMoveMap"
        Me.tsbMoveMap.Size = New System.Drawing.Size(44, 44)
        Me.tsbMoveMap.Text = "平移地圖功能"
        '
        'IconAttribSet
        '
        Me.IconAttribSet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconAttribSet.Image = CType(resources.GetObject("IconAttribSet.Image"), System.Drawing.Image)
        Me.IconAttribSet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconAttribSet.Name = "IconAttribSet"
        Me.IconAttribSet.Size = New System.Drawing.Size(44, 44)
        Me.IconAttribSet.Text = "圖層標籤屬性設定"
        '
        'MapZoomIn
        '
        Me.MapZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MapZoomIn.Image = CType(resources.GetObject("MapZoomIn.Image"), System.Drawing.Image)
        Me.MapZoomIn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MapZoomIn.Name = "MapZoomIn"
        Me.MapZoomIn.Size = New System.Drawing.Size(44, 44)
        Me.MapZoomIn.Text = "地圖放大"
        '
        'MapZoomOut
        '
        Me.MapZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MapZoomOut.Image = CType(resources.GetObject("MapZoomOut.Image"), System.Drawing.Image)
        Me.MapZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MapZoomOut.Name = "MapZoomOut"
        Me.MapZoomOut.Size = New System.Drawing.Size(44, 44)
        Me.MapZoomOut.Text = "地圖縮小"
        '
        'IconPan
        '
        Me.IconPan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconPan.Image = CType(resources.GetObject("IconPan.Image"), System.Drawing.Image)
        Me.IconPan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconPan.Name = "IconPan"
        Me.IconPan.Size = New System.Drawing.Size(44, 44)
        Me.IconPan.Text = "畫面平移"
        '
        'MapZoomToAll
        '
        Me.MapZoomToAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MapZoomToAll.Image = CType(resources.GetObject("MapZoomToAll.Image"), System.Drawing.Image)
        Me.MapZoomToAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MapZoomToAll.Name = "MapZoomToAll"
        Me.MapZoomToAll.Size = New System.Drawing.Size(44, 44)
        Me.MapZoomToAll.Text = "顯示全部範圍"
        '
        'MapZoomPreView
        '
        Me.MapZoomPreView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MapZoomPreView.Image = CType(resources.GetObject("MapZoomPreView.Image"), System.Drawing.Image)
        Me.MapZoomPreView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MapZoomPreView.Name = "MapZoomPreView"
        Me.MapZoomPreView.Size = New System.Drawing.Size(44, 44)
        Me.MapZoomPreView.Text = "回上一個畫面"
        '
        'IconZoomToLayer
        '
        Me.IconZoomToLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconZoomToLayer.Image = CType(resources.GetObject("IconZoomToLayer.Image"), System.Drawing.Image)
        Me.IconZoomToLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconZoomToLayer.Name = "IconZoomToLayer"
        Me.IconZoomToLayer.Size = New System.Drawing.Size(44, 44)
        Me.IconZoomToLayer.Text = "縮放到該圖層"
        '
        'IconStartGPS
        '
        Me.IconStartGPS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconStartGPS.Image = CType(resources.GetObject("IconStartGPS.Image"), System.Drawing.Image)
        Me.IconStartGPS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconStartGPS.Name = "IconStartGPS"
        Me.IconStartGPS.Size = New System.Drawing.Size(44, 44)
        Me.IconStartGPS.Text = "啟動GPS"
        '
        'IconPointIdentifirt
        '
        Me.IconPointIdentifirt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconPointIdentifirt.Image = CType(resources.GetObject("IconPointIdentifirt.Image"), System.Drawing.Image)
        Me.IconPointIdentifirt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconPointIdentifirt.Name = "IconPointIdentifirt"
        Me.IconPointIdentifirt.Size = New System.Drawing.Size(44, 44)
        Me.IconPointIdentifirt.Text = "空間坐標查詢"
        '
        'IconMeasureLength
        '
        Me.IconMeasureLength.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconMeasureLength.Image = CType(resources.GetObject("IconMeasureLength.Image"), System.Drawing.Image)
        Me.IconMeasureLength.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconMeasureLength.Name = "IconMeasureLength"
        Me.IconMeasureLength.Size = New System.Drawing.Size(44, 44)
        Me.IconMeasureLength.Text = "距離計算"
        '
        'IconMeasureArea
        '
        Me.IconMeasureArea.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconMeasureArea.Image = CType(resources.GetObject("IconMeasureArea.Image"), System.Drawing.Image)
        Me.IconMeasureArea.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconMeasureArea.Name = "IconMeasureArea"
        Me.IconMeasureArea.Size = New System.Drawing.Size(44, 44)
        Me.IconMeasureArea.Text = "面積計算"
        '
        'IconPickIdentify
        '
        Me.IconPickIdentify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconPickIdentify.Image = CType(resources.GetObject("IconPickIdentify.Image"), System.Drawing.Image)
        Me.IconPickIdentify.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconPickIdentify.Name = "IconPickIdentify"
        Me.IconPickIdentify.Size = New System.Drawing.Size(44, 44)
        Me.IconPickIdentify.Text = "地圖點選查詢"
        '
        'IconKeyinIdentify
        '
        Me.IconKeyinIdentify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconKeyinIdentify.Image = CType(resources.GetObject("IconKeyinIdentify.Image"), System.Drawing.Image)
        Me.IconKeyinIdentify.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconKeyinIdentify.Name = "IconKeyinIdentify"
        Me.IconKeyinIdentify.Size = New System.Drawing.Size(44, 44)
        Me.IconKeyinIdentify.Text = "依地號查詢"
        '
        'IconIdentifyByField
        '
        Me.IconIdentifyByField.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconIdentifyByField.Image = CType(resources.GetObject("IconIdentifyByField.Image"), System.Drawing.Image)
        Me.IconIdentifyByField.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconIdentifyByField.Name = "IconIdentifyByField"
        Me.IconIdentifyByField.Size = New System.Drawing.Size(44, 44)
        Me.IconIdentifyByField.Text = "指定欄位查詢"
        '
        'tbCleanIdentifier
        '
        Me.tbCleanIdentifier.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbCleanIdentifier.Image = CType(resources.GetObject("tbCleanIdentifier.Image"), System.Drawing.Image)
        Me.tbCleanIdentifier.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCleanIdentifier.Name = "tbCleanIdentifier"
        Me.tbCleanIdentifier.Size = New System.Drawing.Size(44, 44)
        Me.tbCleanIdentifier.Text = "清除查詢結果"
        '
        'IconAddLandMap
        '
        Me.IconAddLandMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconAddLandMap.Image = CType(resources.GetObject("IconAddLandMap.Image"), System.Drawing.Image)
        Me.IconAddLandMap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconAddLandMap.Name = "IconAddLandMap"
        Me.IconAddLandMap.Size = New System.Drawing.Size(44, 44)
        Me.IconAddLandMap.Text = "匯入複丈格式地籍圖"
        '
        'IconAddSHP
        '
        Me.IconAddSHP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconAddSHP.Image = CType(resources.GetObject("IconAddSHP.Image"), System.Drawing.Image)
        Me.IconAddSHP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconAddSHP.Name = "IconAddSHP"
        Me.IconAddSHP.Size = New System.Drawing.Size(44, 44)
        Me.IconAddSHP.Text = "匯入ShapeFile格式地圖"
        '
        'IconAddAirPhoto
        '
        Me.IconAddAirPhoto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IconAddAirPhoto.Image = CType(resources.GetObject("IconAddAirPhoto.Image"), System.Drawing.Image)
        Me.IconAddAirPhoto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IconAddAirPhoto.Name = "IconAddAirPhoto"
        Me.IconAddAirPhoto.Size = New System.Drawing.Size(44, 44)
        Me.IconAddAirPhoto.Text = "匯入航照圖"
        '
        'tbAddTrack
        '
        Me.tbAddTrack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbAddTrack.Image = CType(resources.GetObject("tbAddTrack.Image"), System.Drawing.Image)
        Me.tbAddTrack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAddTrack.Name = "tbAddTrack"
        Me.tbAddTrack.Size = New System.Drawing.Size(44, 44)
        Me.tbAddTrack.Text = "匯入軌跡資料"
        '
        'ExitProgram
        '
        Me.ExitProgram.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExitProgram.Image = CType(resources.GetObject("ExitProgram.Image"), System.Drawing.Image)
        Me.ExitProgram.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExitProgram.Name = "ExitProgram"
        Me.ExitProgram.Size = New System.Drawing.Size(44, 44)
        Me.ExitProgram.Text = "離開/關閉程式"
        '
        'ForestryAddField
        '
        Me.ForestryAddField.Name = "ForestryAddField"
        Me.ForestryAddField.Size = New System.Drawing.Size(152, 22)
        Me.ForestryAddField.Text = "新增欄位"
        '
        'ForestryRemoveField
        '
        Me.ForestryRemoveField.Name = "ForestryRemoveField"
        Me.ForestryRemoveField.Size = New System.Drawing.Size(152, 22)
        Me.ForestryRemoveField.Text = "移除欄位"
        '
        'FroestryRenameField
        '
        Me.FroestryRenameField.Name = "FroestryRenameField"
        Me.FroestryRenameField.Size = New System.Drawing.Size(152, 22)
        Me.FroestryRenameField.Text = "欄位更名"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1306, 625)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "地籍外業查詢定位系統 V1.0.0"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.DataInformation.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DGVidentifierInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbGPSInfo.ResumeLayout(False)
        Me.tbGPSInfo.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.mapMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenu1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AddLandMap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GPSst As System.Windows.Forms.Label
    Friend WithEvents HDOP As System.Windows.Forms.Label
    Friend WithEvents IconSaveProj As System.Windows.Forms.ToolStripButton
    Friend WithEvents IdentifierByField As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IdentifierByLandNum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBAttributeSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LabelAttributeSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Lat As System.Windows.Forms.Label
    Friend WithEvents MapZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents MapZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents MapZoomPreView As System.Windows.Forms.ToolStripButton
    Friend WithEvents MapZoomToAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenAttributeData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PDOP As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PrintByScale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents TWD67 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents txtNMEA As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UTCdate As System.Windows.Forms.Label
    Friend WithEvents UTCtime As System.Windows.Forms.Label
    Friend WithEvents VDOP As System.Windows.Forms.Label
    Friend WithEvents dlgSaveAsProject As System.Windows.Forms.SaveFileDialog
    Friend WithEvents elevation As System.Windows.Forms.Label
    Friend WithEvents fixedType As System.Windows.Forms.Label
    Friend WithEvents lon As System.Windows.Forms.Label
    Friend WithEvents mnuPageSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbGPSInfo As System.Windows.Forms.TabPage
    Friend WithEvents lbSPH As System.Windows.Forms.Label
    Friend WithEvents lbNorth As System.Windows.Forms.Label

End Class
