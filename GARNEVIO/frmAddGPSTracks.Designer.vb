<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddGPSTracks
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
        Me.lbGPSTracks = New System.Windows.Forms.ListBox
        Me.btAdd = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.btDelete = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbGPSTracks
        '
        Me.lbGPSTracks.FormattingEnabled = True
        Me.lbGPSTracks.ItemHeight = 12
        Me.lbGPSTracks.Location = New System.Drawing.Point(13, 13)
        Me.lbGPSTracks.Name = "lbGPSTracks"
        Me.lbGPSTracks.Size = New System.Drawing.Size(200, 208)
        Me.lbGPSTracks.TabIndex = 0
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(13, 239)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(63, 23)
        Me.btAdd.TabIndex = 1
        Me.btAdd.Text = "匯入軌跡"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Location = New System.Drawing.Point(149, 239)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(64, 23)
        Me.btCancel.TabIndex = 2
        Me.btCancel.Text = "關閉視窗"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btDelete
        '
        Me.btDelete.Location = New System.Drawing.Point(93, 239)
        Me.btDelete.Name = "btDelete"
        Me.btDelete.Size = New System.Drawing.Size(39, 23)
        Me.btDelete.TabIndex = 3
        Me.btDelete.Text = "刪除"
        Me.btDelete.UseVisualStyleBackColor = True
        '
        'frmAddGPSTracks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(225, 277)
        Me.ControlBox = False
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.lbGPSTracks)
        Me.Name = "frmAddGPSTracks"
        Me.Text = "匯入GPS軌跡資料"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbGPSTracks As System.Windows.Forms.ListBox
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btDelete As System.Windows.Forms.Button
End Class
