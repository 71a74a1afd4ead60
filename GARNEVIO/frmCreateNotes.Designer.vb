<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateNotes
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbX = New System.Windows.Forms.TextBox
        Me.tbY = New System.Windows.Forms.TextBox
        Me.btClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "X坐標 :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Y坐標 :"
        '
        'tbX
        '
        Me.tbX.Location = New System.Drawing.Point(65, 12)
        Me.tbX.Name = "tbX"
        Me.tbX.ReadOnly = True
        Me.tbX.Size = New System.Drawing.Size(160, 22)
        Me.tbX.TabIndex = 1
        '
        'tbY
        '
        Me.tbY.Location = New System.Drawing.Point(65, 40)
        Me.tbY.Name = "tbY"
        Me.tbY.ReadOnly = True
        Me.tbY.Size = New System.Drawing.Size(160, 22)
        Me.tbY.TabIndex = 3
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(150, 70)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(75, 23)
        Me.btClose.TabIndex = 4
        Me.btClose.Text = "結束"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'frmCreateNotes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(237, 105)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.tbY)
        Me.Controls.Add(Me.tbX)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmCreateNotes"
        Me.Text = "建立地標與註記"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbX As System.Windows.Forms.TextBox
    Friend WithEvents tbY As System.Windows.Forms.TextBox
    Friend WithEvents btClose As System.Windows.Forms.Button
End Class
