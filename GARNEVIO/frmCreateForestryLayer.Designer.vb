<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateForestryLayer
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tbForestryName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btCreate = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tbForestryName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(362, 90)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "建立新年度圖層"
        '
        'tbForestryName
        '
        Me.tbForestryName.Location = New System.Drawing.Point(142, 32)
        Me.tbForestryName.Name = "tbForestryName"
        Me.tbForestryName.Size = New System.Drawing.Size(205, 29)
        Me.tbForestryName.TabIndex = 1
        Me.tbForestryName.Text = "100年度造林檢測計劃"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "年度及計劃名稱 :"
        '
        'btCreate
        '
        Me.btCreate.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btCreate.ForeColor = System.Drawing.Color.Red
        Me.btCreate.Location = New System.Drawing.Point(13, 108)
        Me.btCreate.Name = "btCreate"
        Me.btCreate.Size = New System.Drawing.Size(135, 46)
        Me.btCreate.TabIndex = 2
        Me.btCreate.Text = "建  立"
        Me.btCreate.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btCancel.ForeColor = System.Drawing.Color.Blue
        Me.btCancel.Location = New System.Drawing.Point(239, 108)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(135, 46)
        Me.btCancel.TabIndex = 3
        Me.btCancel.Text = "離  開"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'frmCreateForestryLayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(383, 161)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btCreate)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmCreateForestryLayer"
        Me.Text = "建立造林年度圖層"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbForestryName As System.Windows.Forms.TextBox
    Friend WithEvents btCreate As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
End Class
