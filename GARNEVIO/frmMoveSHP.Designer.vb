<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMoveSHP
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMoveSHP))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioBtAnyMove = New System.Windows.Forms.RadioButton
        Me.RadioBtDistMove = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btMoveUp = New System.Windows.Forms.Button
        Me.btMoveRight = New System.Windows.Forms.Button
        Me.btMoveDown = New System.Windows.Forms.Button
        Me.btMoveLeft = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbDist = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btCancel = New System.Windows.Forms.Button
        Me.btEnd = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioBtAnyMove)
        Me.GroupBox1.Controls.Add(Me.RadioBtDistMove)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(260, 100)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "指定移動方式"
        '
        'RadioBtAnyMove
        '
        Me.RadioBtAnyMove.AutoSize = True
        Me.RadioBtAnyMove.Checked = True
        Me.RadioBtAnyMove.Location = New System.Drawing.Point(7, 28)
        Me.RadioBtAnyMove.Name = "RadioBtAnyMove"
        Me.RadioBtAnyMove.Size = New System.Drawing.Size(124, 25)
        Me.RadioBtAnyMove.TabIndex = 1
        Me.RadioBtAnyMove.TabStop = True
        Me.RadioBtAnyMove.Text = "圖面任意推圖"
        Me.RadioBtAnyMove.UseVisualStyleBackColor = True
        '
        'RadioBtDistMove
        '
        Me.RadioBtDistMove.AutoSize = True
        Me.RadioBtDistMove.Location = New System.Drawing.Point(7, 60)
        Me.RadioBtDistMove.Name = "RadioBtDistMove"
        Me.RadioBtDistMove.Size = New System.Drawing.Size(171, 25)
        Me.RadioBtDistMove.TabIndex = 0
        Me.RadioBtDistMove.Text = "指定 方向/距離 微調"
        Me.RadioBtDistMove.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btMoveUp)
        Me.GroupBox2.Controls.Add(Me.btMoveRight)
        Me.GroupBox2.Controls.Add(Me.btMoveDown)
        Me.GroupBox2.Controls.Add(Me.btMoveLeft)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.tbDist)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 131)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(260, 231)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "指定 方向/距離 微調工具"
        '
        'btMoveUp
        '
        Me.btMoveUp.Image = CType(resources.GetObject("btMoveUp.Image"), System.Drawing.Image)
        Me.btMoveUp.Location = New System.Drawing.Point(96, 68)
        Me.btMoveUp.Name = "btMoveUp"
        Me.btMoveUp.Size = New System.Drawing.Size(50, 50)
        Me.btMoveUp.TabIndex = 6
        Me.btMoveUp.UseVisualStyleBackColor = True
        '
        'btMoveRight
        '
        Me.btMoveRight.Image = CType(resources.GetObject("btMoveRight.Image"), System.Drawing.Image)
        Me.btMoveRight.Location = New System.Drawing.Point(152, 117)
        Me.btMoveRight.Name = "btMoveRight"
        Me.btMoveRight.Size = New System.Drawing.Size(50, 50)
        Me.btMoveRight.TabIndex = 5
        Me.btMoveRight.UseVisualStyleBackColor = True
        '
        'btMoveDown
        '
        Me.btMoveDown.Image = CType(resources.GetObject("btMoveDown.Image"), System.Drawing.Image)
        Me.btMoveDown.Location = New System.Drawing.Point(96, 169)
        Me.btMoveDown.Name = "btMoveDown"
        Me.btMoveDown.Size = New System.Drawing.Size(50, 50)
        Me.btMoveDown.TabIndex = 4
        Me.btMoveDown.UseVisualStyleBackColor = True
        '
        'btMoveLeft
        '
        Me.btMoveLeft.Image = CType(resources.GetObject("btMoveLeft.Image"), System.Drawing.Image)
        Me.btMoveLeft.Location = New System.Drawing.Point(40, 117)
        Me.btMoveLeft.Name = "btMoveLeft"
        Me.btMoveLeft.Size = New System.Drawing.Size(50, 50)
        Me.btMoveLeft.TabIndex = 3
        Me.btMoveLeft.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(192, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "公尺"
        '
        'tbDist
        '
        Me.tbDist.Location = New System.Drawing.Point(91, 28)
        Me.tbDist.Name = "tbDist"
        Me.tbDist.Size = New System.Drawing.Size(100, 29)
        Me.tbDist.TabIndex = 1
        Me.tbDist.Text = "0.1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "移動距離 :"
        '
        'btCancel
        '
        Me.btCancel.ForeColor = System.Drawing.Color.Red
        Me.btCancel.Location = New System.Drawing.Point(20, 374)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(113, 43)
        Me.btCancel.TabIndex = 2
        Me.btCancel.Text = "取消/恢復"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btEnd
        '
        Me.btEnd.ForeColor = System.Drawing.Color.Blue
        Me.btEnd.Location = New System.Drawing.Point(160, 374)
        Me.btEnd.Name = "btEnd"
        Me.btEnd.Size = New System.Drawing.Size(113, 43)
        Me.btEnd.TabIndex = 3
        Me.btEnd.Text = "儲存/關閉"
        Me.btEnd.UseVisualStyleBackColor = True
        '
        'frmMoveSHP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(285, 431)
        Me.Controls.Add(Me.btEnd)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "frmMoveSHP"
        Me.Text = "平移地圖工具"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioBtDistMove As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBtAnyMove As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbDist As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btMoveUp As System.Windows.Forms.Button
    Friend WithEvents btMoveRight As System.Windows.Forms.Button
    Friend WithEvents btMoveDown As System.Windows.Forms.Button
    Friend WithEvents btMoveLeft As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btEnd As System.Windows.Forms.Button
End Class
