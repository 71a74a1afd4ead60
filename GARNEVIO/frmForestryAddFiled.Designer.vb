<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmForestryAddFiled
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
        Me.ForestryFieldName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ForestryFieldType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ForestryFieldWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ForestryFieldDecimalNum = New System.Windows.Forms.NumericUpDown()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        CType(Me.ForestryFieldWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ForestryFieldDecimalNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "欄位名稱 :"
        '
        'ForestryFieldName
        '
        Me.ForestryFieldName.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ForestryFieldName.Location = New System.Drawing.Point(102, 25)
        Me.ForestryFieldName.Name = "ForestryFieldName"
        Me.ForestryFieldName.Size = New System.Drawing.Size(238, 29)
        Me.ForestryFieldName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.Location = New System.Drawing.Point(13, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "資料類型 :"
        '
        'ForestryFieldType
        '
        Me.ForestryFieldType.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ForestryFieldType.FormattingEnabled = True
        Me.ForestryFieldType.Items.AddRange(New Object() {"雙精度實數(Double)", "整數(Integer)", "字串(String)"})
        Me.ForestryFieldType.Location = New System.Drawing.Point(102, 68)
        Me.ForestryFieldType.Name = "ForestryFieldType"
        Me.ForestryFieldType.Size = New System.Drawing.Size(200, 29)
        Me.ForestryFieldType.TabIndex = 3
        Me.ForestryFieldType.Text = "請選擇資料類型"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.Location = New System.Drawing.Point(13, 117)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 21)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "欄位寬度 :"
        '
        'ForestryFieldWidth
        '
        Me.ForestryFieldWidth.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ForestryFieldWidth.Location = New System.Drawing.Point(102, 115)
        Me.ForestryFieldWidth.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ForestryFieldWidth.Name = "ForestryFieldWidth"
        Me.ForestryFieldWidth.Size = New System.Drawing.Size(95, 29)
        Me.ForestryFieldWidth.TabIndex = 5
        Me.ForestryFieldWidth.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.Location = New System.Drawing.Point(13, 165)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(114, 21)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "小數點取幾位 :"
        '
        'ForestryFieldDecimalNum
        '
        Me.ForestryFieldDecimalNum.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ForestryFieldDecimalNum.Location = New System.Drawing.Point(134, 162)
        Me.ForestryFieldDecimalNum.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.ForestryFieldDecimalNum.Name = "ForestryFieldDecimalNum"
        Me.ForestryFieldDecimalNum.Size = New System.Drawing.Size(120, 29)
        Me.ForestryFieldDecimalNum.TabIndex = 7
        Me.ForestryFieldDecimalNum.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Blue
        Me.Button1.Location = New System.Drawing.Point(17, 215)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 39)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "新  增"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.Red
        Me.Button2.Location = New System.Drawing.Point(230, 215)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(110, 39)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "取  消"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmForestryAddFiled
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(354, 266)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ForestryFieldDecimalNum)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ForestryFieldWidth)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ForestryFieldType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ForestryFieldName)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmForestryAddFiled"
        Me.Text = "新增造林圖層欄位"
        CType(Me.ForestryFieldWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ForestryFieldDecimalNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ForestryFieldName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ForestryFieldType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ForestryFieldWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ForestryFieldDecimalNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

End Class
