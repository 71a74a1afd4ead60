<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRotateSHP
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRotateSHP))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.tbCentroidY = New System.Windows.Forms.TextBox
        Me.tbCentroidX = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.tbRotateAngle = New System.Windows.Forms.TextBox
        Me.btLeftRotate = New System.Windows.Forms.Button
        Me.btRightRotate = New System.Windows.Forms.Button
        Me.btrestore = New System.Windows.Forms.Button
        Me.btEnd = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tbCentroidY)
        Me.GroupBox1.Controls.Add(Me.tbCentroidX)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(259, 140)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "步驟一 : 指定旋轉軸心坐標 "
        '
        'tbCentroidY
        '
        Me.tbCentroidY.Location = New System.Drawing.Point(66, 68)
        Me.tbCentroidY.Name = "tbCentroidY"
        Me.tbCentroidY.Size = New System.Drawing.Size(181, 29)
        Me.tbCentroidY.TabIndex = 4
        '
        'tbCentroidX
        '
        Me.tbCentroidX.Location = New System.Drawing.Point(66, 28)
        Me.tbCentroidX.Name = "tbCentroidX"
        Me.tbCentroidX.Size = New System.Drawing.Size(181, 29)
        Me.tbCentroidX.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 21)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Y坐標"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 21)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "X坐標"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(6, 106)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(241, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "請將滑鼠移動至目標位置後按下滑鼠左鍵" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "即完成軸心坐標設定!"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.tbRotateAngle)
        Me.GroupBox2.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 169)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(259, 78)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "步驟二 : 設定旋轉角度"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(201, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 21)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "度( ° )"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 21)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "旋轉角度 :"
        '
        'tbRotateAngle
        '
        Me.tbRotateAngle.Location = New System.Drawing.Point(93, 37)
        Me.tbRotateAngle.Name = "tbRotateAngle"
        Me.tbRotateAngle.Size = New System.Drawing.Size(108, 29)
        Me.tbRotateAngle.TabIndex = 0
        Me.tbRotateAngle.Text = "0.1"
        '
        'btLeftRotate
        '
        Me.btLeftRotate.Image = CType(resources.GetObject("btLeftRotate.Image"), System.Drawing.Image)
        Me.btLeftRotate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btLeftRotate.Location = New System.Drawing.Point(12, 262)
        Me.btLeftRotate.Name = "btLeftRotate"
        Me.btLeftRotate.Size = New System.Drawing.Size(108, 38)
        Me.btLeftRotate.TabIndex = 3
        Me.btLeftRotate.Text = "        逆時針旋轉"
        Me.btLeftRotate.UseVisualStyleBackColor = True
        '
        'btRightRotate
        '
        Me.btRightRotate.Image = CType(resources.GetObject("btRightRotate.Image"), System.Drawing.Image)
        Me.btRightRotate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btRightRotate.Location = New System.Drawing.Point(162, 262)
        Me.btRightRotate.Name = "btRightRotate"
        Me.btRightRotate.Size = New System.Drawing.Size(108, 38)
        Me.btRightRotate.TabIndex = 4
        Me.btRightRotate.Text = "        順時針旋轉"
        Me.btRightRotate.UseVisualStyleBackColor = True
        '
        'btrestore
        '
        Me.btrestore.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btrestore.ForeColor = System.Drawing.Color.Blue
        Me.btrestore.Location = New System.Drawing.Point(13, 307)
        Me.btrestore.Name = "btrestore"
        Me.btrestore.Size = New System.Drawing.Size(107, 37)
        Me.btrestore.TabIndex = 5
        Me.btrestore.Text = "取消並復原"
        Me.btrestore.UseVisualStyleBackColor = True
        '
        'btEnd
        '
        Me.btEnd.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btEnd.ForeColor = System.Drawing.Color.Red
        Me.btEnd.Location = New System.Drawing.Point(162, 306)
        Me.btEnd.Name = "btEnd"
        Me.btEnd.Size = New System.Drawing.Size(108, 38)
        Me.btEnd.TabIndex = 6
        Me.btEnd.Text = "儲存/結束"
        Me.btEnd.UseVisualStyleBackColor = True
        '
        'frmRotateSHP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(282, 356)
        Me.Controls.Add(Me.btEnd)
        Me.Controls.Add(Me.btrestore)
        Me.Controls.Add(Me.btRightRotate)
        Me.Controls.Add(Me.btLeftRotate)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmRotateSHP"
        Me.Text = "地圖旋轉工具"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbCentroidY As System.Windows.Forms.TextBox
    Friend WithEvents tbCentroidX As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbRotateAngle As System.Windows.Forms.TextBox
    Friend WithEvents btLeftRotate As System.Windows.Forms.Button
    Friend WithEvents btRightRotate As System.Windows.Forms.Button
    Friend WithEvents btrestore As System.Windows.Forms.Button
    Friend WithEvents btEnd As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
