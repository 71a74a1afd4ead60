<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmGPS
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()>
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

    'NOTE: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GBbyLandID = New System.Windows.Forms.GroupBox()
        Me.cbLandID = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbSectionName = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbSelectID = New System.Windows.Forms.ComboBox()
        Me.btGPSclose = New System.Windows.Forms.Button()
        Me.btMinWindow = New System.Windows.Forms.Button()
        Me.cbGPSmode = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btGPSstart = New System.Windows.Forms.Button()
        Me.RadioBtn_GPS = New System.Windows.Forms.RadioButton()
        Me.cbCity = New System.Windows.Forms.ComboBox()
        Me.RBbyLandID = New System.Windows.Forms.RadioButton()
        Me.RBbyXY = New System.Windows.Forms.RadioButton()
        Me.cbCountry = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkAutoPlugInAirPhoto = New System.Windows.Forms.CheckBox()
        Me.RBbyField = New System.Windows.Forms.RadioButton()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkGPSTrack = New System.Windows.Forms.CheckBox()
        Me.chkAutoInsertMaps = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GBbyXY = New System.Windows.Forms.GroupBox()
        Me.TBy = New System.Windows.Forms.TextBox()
        Me.TBx = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.RBtwd67 = New System.Windows.Forms.RadioButton()
        Me.RBtwd97 = New System.Windows.Forms.RadioButton()
        Me.chkInsertRoadmap = New System.Windows.Forms.CheckBox()
        Me.cbSelectField = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbTestMode = New System.Windows.Forms.RadioButton()
        Me.RadioBtn_GNSS = New System.Windows.Forms.RadioButton()
        Me.cbComPorts = New System.Windows.Forms.ComboBox()
        Me.cbSelectLayer = New System.Windows.Forms.ComboBox()
        Me.btnGpsPointSave = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GBbyField = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RBbyFoundPt = New System.Windows.Forms.RadioButton()
        Me.chkShowTrack = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.BaudRateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cbBaudRate = New System.Windows.Forms.ToolStripComboBox()
        Me.GBbyLandID.SuspendLayout()
        Me.GBbyXY.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GBbyField.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBbyLandID
        '
        Me.GBbyLandID.Controls.Add(Me.cbLandID)
        Me.GBbyLandID.Controls.Add(Me.Label4)
        Me.GBbyLandID.Controls.Add(Me.cbSectionName)
        Me.GBbyLandID.Controls.Add(Me.Label3)
        Me.GBbyLandID.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GBbyLandID.Location = New System.Drawing.Point(10, 356)
        Me.GBbyLandID.Margin = New System.Windows.Forms.Padding(4)
        Me.GBbyLandID.Name = "GBbyLandID"
        Me.GBbyLandID.Padding = New System.Windows.Forms.Padding(4)
        Me.GBbyLandID.Size = New System.Drawing.Size(332, 148)
        Me.GBbyLandID.TabIndex = 66
        Me.GBbyLandID.TabStop = False
        Me.GBbyLandID.Text = "指定地段地號"
        '
        'cbLandID
        '
        Me.cbLandID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbLandID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbLandID.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbLandID.FormattingEnabled = True
        Me.cbLandID.Location = New System.Drawing.Point(103, 84)
        Me.cbLandID.Margin = New System.Windows.Forms.Padding(4)
        Me.cbLandID.Name = "cbLandID"
        Me.cbLandID.Size = New System.Drawing.Size(210, 32)
        Me.cbLandID.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.Location = New System.Drawing.Point(13, 89)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 21)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "地       號 :"
        '
        'cbSectionName
        '
        Me.cbSectionName.DropDownHeight = 300
        Me.cbSectionName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSectionName.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbSectionName.FormattingEnabled = True
        Me.cbSectionName.IntegralHeight = False
        Me.cbSectionName.Location = New System.Drawing.Point(103, 33)
        Me.cbSectionName.Margin = New System.Windows.Forms.Padding(4)
        Me.cbSectionName.Name = "cbSectionName"
        Me.cbSectionName.Size = New System.Drawing.Size(210, 32)
        Me.cbSectionName.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 38)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 21)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "地段名稱 :"
        '
        'cbSelectID
        '
        Me.cbSelectID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbSelectID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbSelectID.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbSelectID.FormattingEnabled = True
        Me.cbSelectID.Location = New System.Drawing.Point(98, 104)
        Me.cbSelectID.Name = "cbSelectID"
        Me.cbSelectID.Size = New System.Drawing.Size(227, 32)
        Me.cbSelectID.TabIndex = 5
        '
        'btGPSclose
        '
        Me.btGPSclose.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btGPSclose.ForeColor = System.Drawing.Color.Red
        Me.btGPSclose.Location = New System.Drawing.Point(128, 513)
        Me.btGPSclose.Margin = New System.Windows.Forms.Padding(4)
        Me.btGPSclose.Name = "btGPSclose"
        Me.btGPSclose.Size = New System.Drawing.Size(100, 53)
        Me.btGPSclose.TabIndex = 60
        Me.btGPSclose.Text = "結束導航"
        Me.btGPSclose.UseVisualStyleBackColor = True
        '
        'btMinWindow
        '
        Me.btMinWindow.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btMinWindow.Location = New System.Drawing.Point(244, 513)
        Me.btMinWindow.Margin = New System.Windows.Forms.Padding(4)
        Me.btMinWindow.Name = "btMinWindow"
        Me.btMinWindow.Size = New System.Drawing.Size(100, 53)
        Me.btMinWindow.TabIndex = 67
        Me.btMinWindow.Text = "縮小視窗"
        Me.btMinWindow.UseVisualStyleBackColor = True
        '
        'cbGPSmode
        '
        Me.cbGPSmode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGPSmode.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbGPSmode.ForeColor = System.Drawing.Color.Red
        Me.cbGPSmode.FormattingEnabled = True
        Me.cbGPSmode.ItemHeight = 24
        Me.cbGPSmode.Items.AddRange(New Object() {"預設", "精確1", "精確2", "精確3", "精確4", "精確5"})
        Me.cbGPSmode.Location = New System.Drawing.Point(246, 25)
        Me.cbGPSmode.Name = "cbGPSmode"
        Me.cbGPSmode.Size = New System.Drawing.Size(77, 32)
        Me.cbGPSmode.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(186, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 19)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "連接埠:"
        '
        'btGPSstart
        '
        Me.btGPSstart.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btGPSstart.ForeColor = System.Drawing.Color.Blue
        Me.btGPSstart.Location = New System.Drawing.Point(12, 513)
        Me.btGPSstart.Margin = New System.Windows.Forms.Padding(4)
        Me.btGPSstart.Name = "btGPSstart"
        Me.btGPSstart.Size = New System.Drawing.Size(100, 53)
        Me.btGPSstart.TabIndex = 59
        Me.btGPSstart.Tag = ""
        Me.btGPSstart.Text = "開始導航"
        Me.btGPSstart.UseVisualStyleBackColor = True
        '
        'RadioBtn_GPS
        '
        Me.RadioBtn_GPS.AutoSize = True
        Me.RadioBtn_GPS.ForeColor = System.Drawing.Color.Blue
        Me.RadioBtn_GPS.Location = New System.Drawing.Point(85, 27)
        Me.RadioBtn_GPS.Name = "RadioBtn_GPS"
        Me.RadioBtn_GPS.Size = New System.Drawing.Size(86, 23)
        Me.RadioBtn_GPS.TabIndex = 1
        Me.RadioBtn_GPS.TabStop = True
        Me.RadioBtn_GPS.Text = "藍芽GPS"
        Me.RadioBtn_GPS.UseVisualStyleBackColor = True
        '
        'cbCity
        '
        Me.cbCity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCity.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbCity.FormattingEnabled = True
        Me.cbCity.Location = New System.Drawing.Point(113, 278)
        Me.cbCity.Margin = New System.Windows.Forms.Padding(4)
        Me.cbCity.Name = "cbCity"
        Me.cbCity.Size = New System.Drawing.Size(142, 32)
        Me.cbCity.TabIndex = 64
        '
        'RBbyLandID
        '
        Me.RBbyLandID.AutoSize = True
        Me.RBbyLandID.Location = New System.Drawing.Point(5, 27)
        Me.RBbyLandID.Name = "RBbyLandID"
        Me.RBbyLandID.Size = New System.Drawing.Size(60, 25)
        Me.RBbyLandID.TabIndex = 0
        Me.RBbyLandID.TabStop = True
        Me.RBbyLandID.Text = "地號"
        Me.RBbyLandID.UseVisualStyleBackColor = True
        '
        'RBbyXY
        '
        Me.RBbyXY.AutoSize = True
        Me.RBbyXY.Location = New System.Drawing.Point(71, 27)
        Me.RBbyXY.Name = "RBbyXY"
        Me.RBbyXY.Size = New System.Drawing.Size(60, 25)
        Me.RBbyXY.TabIndex = 1
        Me.RBbyXY.TabStop = True
        Me.RBbyXY.Text = "坐標"
        Me.RBbyXY.UseVisualStyleBackColor = True
        '
        'cbCountry
        '
        Me.cbCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCountry.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbCountry.FormattingEnabled = True
        Me.cbCountry.Location = New System.Drawing.Point(113, 318)
        Me.cbCountry.Margin = New System.Windows.Forms.Padding(4)
        Me.cbCountry.Name = "cbCountry"
        Me.cbCountry.Size = New System.Drawing.Size(223, 32)
        Me.cbCountry.TabIndex = 65
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.Location = New System.Drawing.Point(18, 283)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 21)
        Me.Label5.TabIndex = 62
        Me.Label5.Text = "縣        市 :"
        '
        'chkAutoPlugInAirPhoto
        '
        Me.chkAutoPlugInAirPhoto.AutoSize = True
        Me.chkAutoPlugInAirPhoto.Checked = True
        Me.chkAutoPlugInAirPhoto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoPlugInAirPhoto.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.chkAutoPlugInAirPhoto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.chkAutoPlugInAirPhoto.Location = New System.Drawing.Point(15, 214)
        Me.chkAutoPlugInAirPhoto.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAutoPlugInAirPhoto.Name = "chkAutoPlugInAirPhoto"
        Me.chkAutoPlugInAirPhoto.Size = New System.Drawing.Size(157, 25)
        Me.chkAutoPlugInAirPhoto.TabIndex = 68
        Me.chkAutoPlugInAirPhoto.Text = "自動匯入正射影像"
        Me.chkAutoPlugInAirPhoto.UseVisualStyleBackColor = True
        '
        'RBbyField
        '
        Me.RBbyField.AutoSize = True
        Me.RBbyField.Location = New System.Drawing.Point(141, 27)
        Me.RBbyField.Name = "RBbyField"
        Me.RBbyField.Size = New System.Drawing.Size(92, 25)
        Me.RBbyField.TabIndex = 2
        Me.RBbyField.TabStop = True
        Me.RBbyField.Text = "指定欄位"
        Me.RBbyField.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label11.Location = New System.Drawing.Point(18, 322)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(82, 21)
        Me.Label11.TabIndex = 63
        Me.Label11.Text = "鄉鎮市區 :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(169, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 19)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "精度模式:"
        '
        'chkGPSTrack
        '
        Me.chkGPSTrack.AutoSize = True
        Me.chkGPSTrack.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.chkGPSTrack.ForeColor = System.Drawing.Color.Fuchsia
        Me.chkGPSTrack.Location = New System.Drawing.Point(194, 181)
        Me.chkGPSTrack.Margin = New System.Windows.Forms.Padding(4)
        Me.chkGPSTrack.Name = "chkGPSTrack"
        Me.chkGPSTrack.Size = New System.Drawing.Size(124, 25)
        Me.chkGPSTrack.TabIndex = 61
        Me.chkGPSTrack.Text = "記錄GPS軌跡"
        Me.chkGPSTrack.UseVisualStyleBackColor = True
        '
        'chkAutoInsertMaps
        '
        Me.chkAutoInsertMaps.AutoSize = True
        Me.chkAutoInsertMaps.Checked = True
        Me.chkAutoInsertMaps.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoInsertMaps.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.chkAutoInsertMaps.ForeColor = System.Drawing.Color.Red
        Me.chkAutoInsertMaps.Location = New System.Drawing.Point(15, 181)
        Me.chkAutoInsertMaps.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAutoInsertMaps.Name = "chkAutoInsertMaps"
        Me.chkAutoInsertMaps.Size = New System.Drawing.Size(141, 25)
        Me.chkAutoInsertMaps.TabIndex = 69
        Me.chkAutoInsertMaps.Text = "自動匯入地籍圖"
        Me.chkAutoInsertMaps.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(14, 110)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(82, 21)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "指定目標 :"
        '
        'GBbyXY
        '
        Me.GBbyXY.Controls.Add(Me.TBy)
        Me.GBbyXY.Controls.Add(Me.TBx)
        Me.GBbyXY.Controls.Add(Me.Label7)
        Me.GBbyXY.Controls.Add(Me.Label6)
        Me.GBbyXY.Controls.Add(Me.RBtwd67)
        Me.GBbyXY.Controls.Add(Me.RBtwd97)
        Me.GBbyXY.Location = New System.Drawing.Point(10, 354)
        Me.GBbyXY.Name = "GBbyXY"
        Me.GBbyXY.Size = New System.Drawing.Size(332, 149)
        Me.GBbyXY.TabIndex = 71
        Me.GBbyXY.TabStop = False
        Me.GBbyXY.Text = "指定坐標導航"
        '
        'TBy
        '
        Me.TBy.Location = New System.Drawing.Point(99, 106)
        Me.TBy.Name = "TBy"
        Me.TBy.Size = New System.Drawing.Size(214, 27)
        Me.TBy.TabIndex = 5
        '
        'TBx
        '
        Me.TBx.Location = New System.Drawing.Point(99, 66)
        Me.TBx.Name = "TBx"
        Me.TBx.Size = New System.Drawing.Size(214, 27)
        Me.TBx.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 109)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(78, 19)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Y(N)坐標 :"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 69)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 19)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "X(E)坐標 :"
        '
        'RBtwd67
        '
        Me.RBtwd67.AutoSize = True
        Me.RBtwd67.Location = New System.Drawing.Point(184, 33)
        Me.RBtwd67.Name = "RBtwd67"
        Me.RBtwd67.Size = New System.Drawing.Size(119, 23)
        Me.RBtwd67.TabIndex = 1
        Me.RBtwd67.TabStop = True
        Me.RBtwd67.Text = "TM2 TWD67"
        Me.RBtwd67.UseVisualStyleBackColor = True
        '
        'RBtwd97
        '
        Me.RBtwd97.AutoSize = True
        Me.RBtwd97.Location = New System.Drawing.Point(21, 33)
        Me.RBtwd97.Name = "RBtwd97"
        Me.RBtwd97.Size = New System.Drawing.Size(119, 23)
        Me.RBtwd97.TabIndex = 0
        Me.RBtwd97.TabStop = True
        Me.RBtwd97.Text = "TM2 TWD97"
        Me.RBtwd97.UseVisualStyleBackColor = True
        '
        'chkInsertRoadmap
        '
        Me.chkInsertRoadmap.AutoSize = True
        Me.chkInsertRoadmap.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.chkInsertRoadmap.Location = New System.Drawing.Point(15, 246)
        Me.chkInsertRoadmap.Name = "chkInsertRoadmap"
        Me.chkInsertRoadmap.Size = New System.Drawing.Size(141, 25)
        Me.chkInsertRoadmap.TabIndex = 75
        Me.chkInsertRoadmap.Text = "自動匯入路網圖"
        Me.chkInsertRoadmap.UseVisualStyleBackColor = True
        '
        'cbSelectField
        '
        Me.cbSelectField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSelectField.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbSelectField.FormattingEnabled = True
        Me.cbSelectField.Location = New System.Drawing.Point(98, 65)
        Me.cbSelectField.Name = "cbSelectField"
        Me.cbSelectField.Size = New System.Drawing.Size(227, 32)
        Me.cbSelectField.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(14, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 21)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "選擇欄位 :"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbTestMode)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cbGPSmode)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.RadioBtn_GPS)
        Me.GroupBox1.Controls.Add(Me.RadioBtn_GNSS)
        Me.GroupBox1.Controls.Add(Me.cbComPorts)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 39)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(333, 68)
        Me.GroupBox1.TabIndex = 74
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "請選擇定位設備"
        '
        'rbTestMode
        '
        Me.rbTestMode.AutoSize = True
        Me.rbTestMode.ForeColor = System.Drawing.Color.Green
        Me.rbTestMode.Location = New System.Drawing.Point(345, 29)
        Me.rbTestMode.Name = "rbTestMode"
        Me.rbTestMode.Size = New System.Drawing.Size(87, 23)
        Me.rbTestMode.TabIndex = 8
        Me.rbTestMode.TabStop = True
        Me.rbTestMode.Text = "工程模式"
        Me.rbTestMode.UseVisualStyleBackColor = True
        '
        'RadioBtn_GNSS
        '
        Me.RadioBtn_GNSS.AutoSize = True
        Me.RadioBtn_GNSS.ForeColor = System.Drawing.Color.Green
        Me.RadioBtn_GNSS.Location = New System.Drawing.Point(12, 27)
        Me.RadioBtn_GNSS.Name = "RadioBtn_GNSS"
        Me.RadioBtn_GNSS.Size = New System.Drawing.Size(68, 23)
        Me.RadioBtn_GNSS.TabIndex = 0
        Me.RadioBtn_GNSS.TabStop = True
        Me.RadioBtn_GNSS.Text = "GNSS"
        Me.RadioBtn_GNSS.UseVisualStyleBackColor = True
        '
        'cbComPorts
        '
        Me.cbComPorts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbComPorts.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbComPorts.ForeColor = System.Drawing.Color.Red
        Me.cbComPorts.FormattingEnabled = True
        Me.cbComPorts.Location = New System.Drawing.Point(246, 26)
        Me.cbComPorts.Margin = New System.Windows.Forms.Padding(4)
        Me.cbComPorts.Name = "cbComPorts"
        Me.cbComPorts.Size = New System.Drawing.Size(77, 27)
        Me.cbComPorts.TabIndex = 1
        '
        'cbSelectLayer
        '
        Me.cbSelectLayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSelectLayer.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbSelectLayer.FormattingEnabled = True
        Me.cbSelectLayer.Location = New System.Drawing.Point(99, 28)
        Me.cbSelectLayer.Name = "cbSelectLayer"
        Me.cbSelectLayer.Size = New System.Drawing.Size(226, 32)
        Me.cbSelectLayer.TabIndex = 1
        '
        'btnGpsPointSave
        '
        Me.btnGpsPointSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnGpsPointSave.Location = New System.Drawing.Point(262, 252)
        Me.btnGpsPointSave.Name = "btnGpsPointSave"
        Me.btnGpsPointSave.Size = New System.Drawing.Size(74, 57)
        Me.btnGpsPointSave.TabIndex = 73
        Me.btnGpsPointSave.Text = "GPS單點定位"
        Me.btnGpsPointSave.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 34)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 21)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "選擇圖層 :"
        '
        'GBbyField
        '
        Me.GBbyField.Controls.Add(Me.Label12)
        Me.GBbyField.Controls.Add(Me.cbSelectID)
        Me.GBbyField.Controls.Add(Me.Label10)
        Me.GBbyField.Controls.Add(Me.cbSelectField)
        Me.GBbyField.Controls.Add(Me.Label9)
        Me.GBbyField.Controls.Add(Me.cbSelectLayer)
        Me.GBbyField.Controls.Add(Me.Label8)
        Me.GBbyField.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GBbyField.Location = New System.Drawing.Point(10, 355)
        Me.GBbyField.Name = "GBbyField"
        Me.GBbyField.Size = New System.Drawing.Size(332, 148)
        Me.GBbyField.TabIndex = 72
        Me.GBbyField.TabStop = False
        Me.GBbyField.Text = "指定欄位導航"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(18, 30)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(0, 21)
        Me.Label12.TabIndex = 6
        Me.Label12.Visible = False
        '
        'Timer1
        '
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RBbyFoundPt)
        Me.GroupBox2.Controls.Add(Me.RBbyField)
        Me.GroupBox2.Controls.Add(Me.RBbyXY)
        Me.GroupBox2.Controls.Add(Me.RBbyLandID)
        Me.GroupBox2.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(11, 113)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(332, 61)
        Me.GroupBox2.TabIndex = 70
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "請選擇導航方式"
        '
        'RBbyFoundPt
        '
        Me.RBbyFoundPt.AutoSize = True
        Me.RBbyFoundPt.Location = New System.Drawing.Point(247, 27)
        Me.RBbyFoundPt.Name = "RBbyFoundPt"
        Me.RBbyFoundPt.Size = New System.Drawing.Size(76, 25)
        Me.RBbyFoundPt.TabIndex = 6
        Me.RBbyFoundPt.TabStop = True
        Me.RBbyFoundPt.Text = "勘查點"
        Me.RBbyFoundPt.UseVisualStyleBackColor = True
        '
        'chkShowTrack
        '
        Me.chkShowTrack.AutoSize = True
        Me.chkShowTrack.Checked = True
        Me.chkShowTrack.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowTrack.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.chkShowTrack.ForeColor = System.Drawing.Color.Blue
        Me.chkShowTrack.Location = New System.Drawing.Point(194, 216)
        Me.chkShowTrack.Name = "chkShowTrack"
        Me.chkShowTrack.Size = New System.Drawing.Size(125, 25)
        Me.chkShowTrack.TabIndex = 76
        Me.chkShowTrack.Text = "即時顯示軌跡"
        Me.chkShowTrack.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(387, 249)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(66, 19)
        Me.Label15.TabIndex = 89
        Me.Label15.Text = "Label15"
        Me.Label15.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(387, 193)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(66, 19)
        Me.Label14.TabIndex = 88
        Me.Label14.Text = "Label14"
        Me.Label14.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(387, 140)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(66, 19)
        Me.Label13.TabIndex = 87
        Me.Label13.Text = "Label13"
        Me.Label13.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.MenuStrip1.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnSetup})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(353, 29)
        Me.MenuStrip1.TabIndex = 90
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnSetup
        '
        Me.mnSetup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BaudRateToolStripMenuItem})
        Me.mnSetup.Name = "mnSetup"
        Me.mnSetup.Size = New System.Drawing.Size(54, 25)
        Me.mnSetup.Text = "設定"
        '
        'BaudRateToolStripMenuItem
        '
        Me.BaudRateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbBaudRate})
        Me.BaudRateToolStripMenuItem.Name = "BaudRateToolStripMenuItem"
        Me.BaudRateToolStripMenuItem.Size = New System.Drawing.Size(158, 26)
        Me.BaudRateToolStripMenuItem.Text = "Baud Rate"
        '
        'cbBaudRate
        '
        Me.cbBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBaudRate.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbBaudRate.Items.AddRange(New Object() {"600", "1200", "4800", "9600", "14400", "19200", "28800", "38400", "56000", "57600", "115200", "128000", "256000"})
        Me.cbBaudRate.Name = "cbBaudRate"
        Me.cbBaudRate.Size = New System.Drawing.Size(121, 29)
        '
        'frmGPS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(353, 576)
        Me.ControlBox = False
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.chkShowTrack)
        Me.Controls.Add(Me.GBbyLandID)
        Me.Controls.Add(Me.btGPSclose)
        Me.Controls.Add(Me.btMinWindow)
        Me.Controls.Add(Me.btGPSstart)
        Me.Controls.Add(Me.cbCity)
        Me.Controls.Add(Me.cbCountry)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.chkAutoPlugInAirPhoto)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.chkGPSTrack)
        Me.Controls.Add(Me.chkAutoInsertMaps)
        Me.Controls.Add(Me.GBbyXY)
        Me.Controls.Add(Me.chkInsertRoadmap)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnGpsPointSave)
        Me.Controls.Add(Me.GBbyField)
        Me.Controls.Add(Me.GroupBox2)
        Me.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmGPS"
        Me.Text = "啟動GPS功能"
        Me.TopMost = True
        Me.GBbyLandID.ResumeLayout(False)
        Me.GBbyLandID.PerformLayout()
        Me.GBbyXY.ResumeLayout(False)
        Me.GBbyXY.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GBbyField.ResumeLayout(False)
        Me.GBbyField.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BaudRateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents btGPSclose As System.Windows.Forms.Button
    Friend WithEvents btGPSstart As System.Windows.Forms.Button
    Friend WithEvents btMinWindow As System.Windows.Forms.Button
    Friend WithEvents mnSetup As System.Windows.Forms.ToolStripMenuItem

End Class
