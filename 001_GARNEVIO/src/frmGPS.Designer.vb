<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGPS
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

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbComPorts = New System.Windows.Forms.ComboBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btGPSstart = New System.Windows.Forms.Button
        Me.btGPSclose = New System.Windows.Forms.Button
        Me.chkGPSTrack = New System.Windows.Forms.CheckBox
        Me.cbLandID = New System.Windows.Forms.ComboBox
        Me.cbSectionName = New System.Windows.Forms.ComboBox
        Me.cbCountry = New System.Windows.Forms.ComboBox
        Me.cbCity = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btMinWindow = New System.Windows.Forms.Button
        Me.chkAutoPlugInAirPhoto = New System.Windows.Forms.CheckBox
        Me.chkAutoInsertMaps = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(14, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "可用的連接埠 :"
        '
        'cbComPorts
        '
        Me.cbComPorts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbComPorts.FormattingEnabled = True
        Me.cbComPorts.Location = New System.Drawing.Point(124, 15)
        Me.cbComPorts.Name = "cbComPorts"
        Me.cbComPorts.Size = New System.Drawing.Size(174, 21)
        Me.cbComPorts.TabIndex = 1
        '
        'Timer1
        '
        '
        'btGPSstart
        '
        Me.btGPSstart.ForeColor = System.Drawing.Color.Blue
        Me.btGPSstart.Location = New System.Drawing.Point(14, 306)
        Me.btGPSstart.Name = "btGPSstart"
        Me.btGPSstart.Size = New System.Drawing.Size(87, 36)
        Me.btGPSstart.TabIndex = 3
        Me.btGPSstart.Tag = ""
        Me.btGPSstart.Text = "開始導航"
        Me.btGPSstart.UseVisualStyleBackColor = True
        '
        'btGPSclose
        '
        Me.btGPSclose.ForeColor = System.Drawing.Color.Red
        Me.btGPSclose.Location = New System.Drawing.Point(119, 306)
        Me.btGPSclose.Name = "btGPSclose"
        Me.btGPSclose.Size = New System.Drawing.Size(87, 36)
        Me.btGPSclose.TabIndex = 4
        Me.btGPSclose.Text = "結束導航"
        Me.btGPSclose.UseVisualStyleBackColor = True
        '
        'chkGPSTrack
        '
        Me.chkGPSTrack.AutoSize = True
        Me.chkGPSTrack.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.chkGPSTrack.ForeColor = System.Drawing.Color.Fuchsia
        Me.chkGPSTrack.Location = New System.Drawing.Point(17, 70)
        Me.chkGPSTrack.Name = "chkGPSTrack"
        Me.chkGPSTrack.Size = New System.Drawing.Size(142, 19)
        Me.chkGPSTrack.TabIndex = 5
        Me.chkGPSTrack.Text = "是否紀錄GPS軌跡"
        Me.chkGPSTrack.UseVisualStyleBackColor = True
        '
        'cbLandID
        '
        Me.cbLandID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLandID.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbLandID.FormattingEnabled = True
        Me.cbLandID.Location = New System.Drawing.Point(93, 124)
        Me.cbLandID.Name = "cbLandID"
        Me.cbLandID.Size = New System.Drawing.Size(187, 23)
        Me.cbLandID.TabIndex = 15
        '
        'cbSectionName
        '
        Me.cbSectionName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSectionName.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbSectionName.FormattingEnabled = True
        Me.cbSectionName.Location = New System.Drawing.Point(93, 89)
        Me.cbSectionName.Name = "cbSectionName"
        Me.cbSectionName.Size = New System.Drawing.Size(187, 23)
        Me.cbSectionName.TabIndex = 14
        '
        'cbCountry
        '
        Me.cbCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCountry.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbCountry.FormattingEnabled = True
        Me.cbCountry.Location = New System.Drawing.Point(93, 54)
        Me.cbCountry.Name = "cbCountry"
        Me.cbCountry.Size = New System.Drawing.Size(187, 23)
        Me.cbCountry.TabIndex = 13
        '
        'cbCity
        '
        Me.cbCity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCity.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cbCity.FormattingEnabled = True
        Me.cbCity.Location = New System.Drawing.Point(93, 20)
        Me.cbCity.Name = "cbCity"
        Me.cbCity.Size = New System.Drawing.Size(187, 23)
        Me.cbCity.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 127)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 15)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "地       號 :"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 15)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "地段名稱 :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 15)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "鄉鎮市區 :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "縣      市 :"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbCity)
        Me.GroupBox1.Controls.Add(Me.cbLandID)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cbSectionName)
        Me.GroupBox1.Controls.Add(Me.cbCountry)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(17, 127)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(292, 162)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "指定地號導航"
        '
        'btMinWindow
        '
        Me.btMinWindow.Location = New System.Drawing.Point(220, 306)
        Me.btMinWindow.Name = "btMinWindow"
        Me.btMinWindow.Size = New System.Drawing.Size(89, 36)
        Me.btMinWindow.TabIndex = 17
        Me.btMinWindow.Text = "縮小視窗"
        Me.btMinWindow.UseVisualStyleBackColor = True
        '
        'chkAutoPlugInAirPhoto
        '
        Me.chkAutoPlugInAirPhoto.AutoSize = True
        Me.chkAutoPlugInAirPhoto.Checked = True
        Me.chkAutoPlugInAirPhoto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoPlugInAirPhoto.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.chkAutoPlugInAirPhoto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.chkAutoPlugInAirPhoto.Location = New System.Drawing.Point(17, 95)
        Me.chkAutoPlugInAirPhoto.Name = "chkAutoPlugInAirPhoto"
        Me.chkAutoPlugInAirPhoto.Size = New System.Drawing.Size(176, 19)
        Me.chkAutoPlugInAirPhoto.TabIndex = 18
        Me.chkAutoPlugInAirPhoto.Text = "是否自動匯入正射影像"
        Me.chkAutoPlugInAirPhoto.UseVisualStyleBackColor = True
        '
        'chkAutoInsertMaps
        '
        Me.chkAutoInsertMaps.AutoSize = True
        Me.chkAutoInsertMaps.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.chkAutoInsertMaps.ForeColor = System.Drawing.Color.Red
        Me.chkAutoInsertMaps.Location = New System.Drawing.Point(17, 44)
        Me.chkAutoInsertMaps.Name = "chkAutoInsertMaps"
        Me.chkAutoInsertMaps.Size = New System.Drawing.Size(191, 19)
        Me.chkAutoInsertMaps.TabIndex = 19
        Me.chkAutoInsertMaps.Text = "啟用自動匯入地籍圖功能"
        Me.chkAutoInsertMaps.UseVisualStyleBackColor = True
        '
        'frmGPS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 351)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkAutoInsertMaps)
        Me.Controls.Add(Me.chkAutoPlugInAirPhoto)
        Me.Controls.Add(Me.btMinWindow)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkGPSTrack)
        Me.Controls.Add(Me.btGPSclose)
        Me.Controls.Add(Me.btGPSstart)
        Me.Controls.Add(Me.cbComPorts)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Name = "frmGPS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "啟動GPS功能"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbComPorts As System.Windows.Forms.ComboBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btGPSstart As System.Windows.Forms.Button
    Friend WithEvents btGPSclose As System.Windows.Forms.Button
    Friend WithEvents chkGPSTrack As System.Windows.Forms.CheckBox
    Friend WithEvents cbLandID As System.Windows.Forms.ComboBox
    Friend WithEvents cbSectionName As System.Windows.Forms.ComboBox
    Friend WithEvents cbCountry As System.Windows.Forms.ComboBox
    Friend WithEvents cbCity As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btMinWindow As System.Windows.Forms.Button
    Friend WithEvents chkAutoPlugInAirPhoto As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoInsertMaps As System.Windows.Forms.CheckBox
End Class
