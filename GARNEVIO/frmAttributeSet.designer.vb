<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttributeSet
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbField1 = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.MinmaScale = New System.Windows.Forms.TextBox()
        Me.MaxmaScale = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btSetLbshadowColor = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkBoxLbShadow = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLabel = New System.Windows.Forms.CheckBox()
        Me.tbPreview = New System.Windows.Forms.TextBox()
        Me.lbPreview = New System.Windows.Forms.Label()
        Me.tbFontSize = New System.Windows.Forms.TextBox()
        Me.lbFontSize = New System.Windows.Forms.Label()
        Me.cbField1Position = New System.Windows.Forms.ComboBox()
        Me.lbField1Position = New System.Windows.Forms.Label()
        Me.btFontColor = New System.Windows.Forms.Button()
        Me.tbFontColor = New System.Windows.Forms.TextBox()
        Me.lbFontColor = New System.Windows.Forms.Label()
        Me.btnFontSet = New System.Windows.Forms.Button()
        Me.tbFontStyle = New System.Windows.Forms.TextBox()
        Me.lbFontStyle = New System.Windows.Forms.Label()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PolygonOutLineWidthSet = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PolygonOutLineColorSet = New System.Windows.Forms.Button()
        Me.PolygonOutLineColor = New System.Windows.Forms.TextBox()
        Me.btPolygonFillColorSet = New System.Windows.Forms.Button()
        Me.PolygonColorFill = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CheckBoxPolygonFill = New System.Windows.Forms.CheckBox()
        Me.ColorDialog2 = New System.Windows.Forms.ColorDialog()
        Me.ColorDialog3 = New System.Windows.Forms.ColorDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ColorDialog4 = New System.Windows.Forms.ColorDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "顯示文字的欄位:"
        '
        'cbField1
        '
        Me.cbField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbField1.FormattingEnabled = True
        Me.cbField1.Location = New System.Drawing.Point(115, 85)
        Me.cbField1.Name = "cbField1"
        Me.cbField1.Size = New System.Drawing.Size(121, 20)
        Me.cbField1.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.MinmaScale)
        Me.GroupBox1.Controls.Add(Me.MaxmaScale)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.btSetLbshadowColor)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.chkBoxLbShadow)
        Me.GroupBox1.Controls.Add(Me.CheckBoxLabel)
        Me.GroupBox1.Controls.Add(Me.tbPreview)
        Me.GroupBox1.Controls.Add(Me.lbPreview)
        Me.GroupBox1.Controls.Add(Me.cbField1)
        Me.GroupBox1.Controls.Add(Me.tbFontSize)
        Me.GroupBox1.Controls.Add(Me.lbFontSize)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cbField1Position)
        Me.GroupBox1.Controls.Add(Me.lbField1Position)
        Me.GroupBox1.Controls.Add(Me.btFontColor)
        Me.GroupBox1.Controls.Add(Me.tbFontColor)
        Me.GroupBox1.Controls.Add(Me.lbFontColor)
        Me.GroupBox1.Controls.Add(Me.btnFontSet)
        Me.GroupBox1.Controls.Add(Me.tbFontStyle)
        Me.GroupBox1.Controls.Add(Me.lbFontStyle)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(353, 335)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "標籤工具"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Green
        Me.Label11.Location = New System.Drawing.Point(135, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 12)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "最大比例尺"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label10.Location = New System.Drawing.Point(212, 50)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(21, 21)
        Me.Label10.TabIndex = 26
        Me.Label10.Text = "~"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Green
        Me.Label8.Location = New System.Drawing.Point(245, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 12)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "最小比例尺"
        '
        'MinmaScale
        '
        Me.MinmaScale.Location = New System.Drawing.Point(237, 53)
        Me.MinmaScale.Name = "MinmaScale"
        Me.MinmaScale.Size = New System.Drawing.Size(80, 22)
        Me.MinmaScale.TabIndex = 24
        Me.MinmaScale.Text = "1"
        '
        'MaxmaScale
        '
        Me.MaxmaScale.Location = New System.Drawing.Point(129, 53)
        Me.MaxmaScale.Name = "MaxmaScale"
        Me.MaxmaScale.Size = New System.Drawing.Size(78, 22)
        Me.MaxmaScale.TabIndex = 23
        Me.MaxmaScale.Text = "5000"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.Location = New System.Drawing.Point(7, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "標籤顯示比例範圍 : "
        '
        'btSetLbshadowColor
        '
        Me.btSetLbshadowColor.BackColor = System.Drawing.Color.White
        Me.btSetLbshadowColor.Location = New System.Drawing.Point(74, 217)
        Me.btSetLbshadowColor.Name = "btSetLbshadowColor"
        Me.btSetLbshadowColor.Size = New System.Drawing.Size(84, 23)
        Me.btSetLbshadowColor.TabIndex = 21
        Me.btSetLbshadowColor.Text = "設定"
        Me.btSetLbshadowColor.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.Location = New System.Drawing.Point(11, 221)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "陰影顏色 :"
        '
        'chkBoxLbShadow
        '
        Me.chkBoxLbShadow.AutoSize = True
        Me.chkBoxLbShadow.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.chkBoxLbShadow.ForeColor = System.Drawing.Color.Red
        Me.chkBoxLbShadow.Location = New System.Drawing.Point(11, 188)
        Me.chkBoxLbShadow.Name = "chkBoxLbShadow"
        Me.chkBoxLbShadow.Size = New System.Drawing.Size(135, 17)
        Me.chkBoxLbShadow.TabIndex = 19
        Me.chkBoxLbShadow.Text = "是否顯示標籤陰影?"
        Me.chkBoxLbShadow.UseVisualStyleBackColor = True
        '
        'CheckBoxLabel
        '
        Me.CheckBoxLabel.AutoSize = True
        Me.CheckBoxLabel.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBoxLabel.ForeColor = System.Drawing.Color.Red
        Me.CheckBoxLabel.Location = New System.Drawing.Point(11, 22)
        Me.CheckBoxLabel.Name = "CheckBoxLabel"
        Me.CheckBoxLabel.Size = New System.Drawing.Size(109, 17)
        Me.CheckBoxLabel.TabIndex = 15
        Me.CheckBoxLabel.Text = "是否顯示標籤?"
        Me.CheckBoxLabel.UseVisualStyleBackColor = True
        '
        'tbPreview
        '
        Me.tbPreview.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.tbPreview.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbPreview.Location = New System.Drawing.Point(11, 277)
        Me.tbPreview.Multiline = True
        Me.tbPreview.Name = "tbPreview"
        Me.tbPreview.Size = New System.Drawing.Size(330, 46)
        Me.tbPreview.TabIndex = 12
        Me.tbPreview.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbPreview
        '
        Me.lbPreview.AutoSize = True
        Me.lbPreview.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbPreview.Location = New System.Drawing.Point(8, 256)
        Me.lbPreview.Name = "lbPreview"
        Me.lbPreview.Size = New System.Drawing.Size(62, 13)
        Me.lbPreview.TabIndex = 11
        Me.lbPreview.Text = "文字預覽:"
        '
        'tbFontSize
        '
        Me.tbFontSize.Location = New System.Drawing.Point(205, 117)
        Me.tbFontSize.Name = "tbFontSize"
        Me.tbFontSize.Size = New System.Drawing.Size(48, 22)
        Me.tbFontSize.TabIndex = 9
        '
        'lbFontSize
        '
        Me.lbFontSize.AutoSize = True
        Me.lbFontSize.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbFontSize.Location = New System.Drawing.Point(163, 121)
        Me.lbFontSize.Name = "lbFontSize"
        Me.lbFontSize.Size = New System.Drawing.Size(36, 13)
        Me.lbFontSize.TabIndex = 8
        Me.lbFontSize.Text = "字高:"
        '
        'cbField1Position
        '
        Me.cbField1Position.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbField1Position.FormattingEnabled = True
        Me.cbField1Position.Items.AddRange(New Object() {"靠左", "置中", "靠右", "無", "原始"})
        Me.cbField1Position.Location = New System.Drawing.Point(281, 86)
        Me.cbField1Position.Name = "cbField1Position"
        Me.cbField1Position.Size = New System.Drawing.Size(60, 20)
        Me.cbField1Position.TabIndex = 7
        '
        'lbField1Position
        '
        Me.lbField1Position.AutoSize = True
        Me.lbField1Position.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbField1Position.Location = New System.Drawing.Point(242, 89)
        Me.lbField1Position.Name = "lbField1Position"
        Me.lbField1Position.Size = New System.Drawing.Size(36, 13)
        Me.lbField1Position.TabIndex = 6
        Me.lbField1Position.Text = "位置:"
        '
        'btFontColor
        '
        Me.btFontColor.Location = New System.Drawing.Point(155, 150)
        Me.btFontColor.Name = "btFontColor"
        Me.btFontColor.Size = New System.Drawing.Size(81, 23)
        Me.btFontColor.TabIndex = 5
        Me.btFontColor.Text = "顏色設定"
        Me.btFontColor.UseVisualStyleBackColor = True
        '
        'tbFontColor
        '
        Me.tbFontColor.BackColor = System.Drawing.Color.White
        Me.tbFontColor.Location = New System.Drawing.Point(74, 151)
        Me.tbFontColor.Name = "tbFontColor"
        Me.tbFontColor.Size = New System.Drawing.Size(72, 22)
        Me.tbFontColor.TabIndex = 4
        '
        'lbFontColor
        '
        Me.lbFontColor.AutoSize = True
        Me.lbFontColor.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbFontColor.Location = New System.Drawing.Point(8, 154)
        Me.lbFontColor.Name = "lbFontColor"
        Me.lbFontColor.Size = New System.Drawing.Size(62, 13)
        Me.lbFontColor.TabIndex = 3
        Me.lbFontColor.Text = "字體顏色:"
        '
        'btnFontSet
        '
        Me.btnFontSet.Location = New System.Drawing.Point(272, 117)
        Me.btnFontSet.Name = "btnFontSet"
        Me.btnFontSet.Size = New System.Drawing.Size(69, 23)
        Me.btnFontSet.TabIndex = 2
        Me.btnFontSet.Text = "字型設定"
        Me.btnFontSet.UseVisualStyleBackColor = True
        '
        'tbFontStyle
        '
        Me.tbFontStyle.Location = New System.Drawing.Point(50, 117)
        Me.tbFontStyle.Name = "tbFontStyle"
        Me.tbFontStyle.Size = New System.Drawing.Size(100, 22)
        Me.tbFontStyle.TabIndex = 1
        '
        'lbFontStyle
        '
        Me.lbFontStyle.AutoSize = True
        Me.lbFontStyle.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbFontStyle.Location = New System.Drawing.Point(8, 120)
        Me.lbFontStyle.Name = "lbFontStyle"
        Me.lbFontStyle.Size = New System.Drawing.Size(36, 13)
        Me.lbFontStyle.TabIndex = 0
        Me.lbFontStyle.Text = "字型:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.TrackBar1)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.PolygonOutLineWidthSet)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.PolygonOutLineColorSet)
        Me.GroupBox2.Controls.Add(Me.PolygonOutLineColor)
        Me.GroupBox2.Controls.Add(Me.btPolygonFillColorSet)
        Me.GroupBox2.Controls.Add(Me.PolygonColorFill)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.CheckBoxPolygonFill)
        Me.GroupBox2.Location = New System.Drawing.Point(371, 15)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(265, 269)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "圖形工具"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Location = New System.Drawing.Point(6, 120)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(81, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "線屬性設定 : "
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(139, 84)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(104, 45)
        Me.TrackBar1.TabIndex = 10
        Me.TrackBar1.Value = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.Location = New System.Drawing.Point(56, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "透明度設定 :"
        '
        'PolygonOutLineWidthSet
        '
        Me.PolygonOutLineWidthSet.FormattingEnabled = True
        Me.PolygonOutLineWidthSet.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.PolygonOutLineWidthSet.Location = New System.Drawing.Point(108, 173)
        Me.PolygonOutLineWidthSet.Name = "PolygonOutLineWidthSet"
        Me.PolygonOutLineWidthSet.Size = New System.Drawing.Size(67, 20)
        Me.PolygonOutLineWidthSet.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label7.Location = New System.Drawing.Point(38, 175)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "線寬設定 :"
        '
        'PolygonOutLineColorSet
        '
        Me.PolygonOutLineColorSet.Location = New System.Drawing.Point(183, 145)
        Me.PolygonOutLineColorSet.Name = "PolygonOutLineColorSet"
        Me.PolygonOutLineColorSet.Size = New System.Drawing.Size(75, 23)
        Me.PolygonOutLineColorSet.TabIndex = 6
        Me.PolygonOutLineColorSet.Text = "顏色設定"
        Me.PolygonOutLineColorSet.UseVisualStyleBackColor = True
        '
        'PolygonOutLineColor
        '
        Me.PolygonOutLineColor.Location = New System.Drawing.Point(108, 146)
        Me.PolygonOutLineColor.Name = "PolygonOutLineColor"
        Me.PolygonOutLineColor.Size = New System.Drawing.Size(67, 22)
        Me.PolygonOutLineColor.TabIndex = 5
        '
        'btPolygonFillColorSet
        '
        Me.btPolygonFillColorSet.Location = New System.Drawing.Point(183, 51)
        Me.btPolygonFillColorSet.Name = "btPolygonFillColorSet"
        Me.btPolygonFillColorSet.Size = New System.Drawing.Size(75, 23)
        Me.btPolygonFillColorSet.TabIndex = 4
        Me.btPolygonFillColorSet.Text = "顏色設定"
        Me.btPolygonFillColorSet.UseVisualStyleBackColor = True
        '
        'PolygonColorFill
        '
        Me.PolygonColorFill.BackColor = System.Drawing.Color.White
        Me.PolygonColorFill.Location = New System.Drawing.Point(139, 52)
        Me.PolygonColorFill.Name = "PolygonColorFill"
        Me.PolygonColorFill.Size = New System.Drawing.Size(36, 22)
        Me.PolygonColorFill.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(27, 57)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(107, 12)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "多邊形填入的顏色 :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.Location = New System.Drawing.Point(26, 150)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "線顏色設定 :"
        '
        'CheckBoxPolygonFill
        '
        Me.CheckBoxPolygonFill.AutoSize = True
        Me.CheckBoxPolygonFill.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBoxPolygonFill.ForeColor = System.Drawing.Color.Red
        Me.CheckBoxPolygonFill.Location = New System.Drawing.Point(7, 22)
        Me.CheckBoxPolygonFill.Name = "CheckBoxPolygonFill"
        Me.CheckBoxPolygonFill.Size = New System.Drawing.Size(195, 17)
        Me.CheckBoxPolygonFill.TabIndex = 0
        Me.CheckBoxPolygonFill.Text = "多邊形(地籍圖)是否填入顏色?"
        Me.CheckBoxPolygonFill.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Blue
        Me.Button1.Location = New System.Drawing.Point(430, 304)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(94, 46)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "確定"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.Red
        Me.Button2.Location = New System.Drawing.Point(554, 304)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(82, 46)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "取消"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmAttributeSet
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(648, 362)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmAttributeSet"
        Me.Text = "屬性設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbField1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btFontColor As System.Windows.Forms.Button
    Friend WithEvents tbFontColor As System.Windows.Forms.TextBox
    Friend WithEvents lbFontColor As System.Windows.Forms.Label
    Friend WithEvents btnFontSet As System.Windows.Forms.Button
    Friend WithEvents tbFontStyle As System.Windows.Forms.TextBox
    Friend WithEvents lbFontStyle As System.Windows.Forms.Label
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents cbField1Position As System.Windows.Forms.ComboBox
    Friend WithEvents lbField1Position As System.Windows.Forms.Label
    Friend WithEvents lbFontSize As System.Windows.Forms.Label
    Friend WithEvents tbFontSize As System.Windows.Forms.TextBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents tbPreview As System.Windows.Forms.TextBox
    Friend WithEvents lbPreview As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxLabel As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPolygonFill As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PolygonColorFill As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog2 As System.Windows.Forms.ColorDialog
    Friend WithEvents btPolygonFillColorSet As System.Windows.Forms.Button
    Friend WithEvents PolygonOutLineColorSet As System.Windows.Forms.Button
    Friend WithEvents PolygonOutLineColor As System.Windows.Forms.TextBox
    Friend WithEvents ColorDialog3 As System.Windows.Forms.ColorDialog
    Friend WithEvents PolygonOutLineWidthSet As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents chkBoxLbShadow As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btSetLbshadowColor As System.Windows.Forms.Button
    Friend WithEvents ColorDialog4 As System.Windows.Forms.ColorDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents MaxmaScale As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MinmaScale As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
