<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintByScale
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrintByScale))
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.cbScale = New System.Windows.Forms.CheckBox
        Me.cbShowCoordination = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.tbPrintTitle = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.tbScaleSet = New System.Windows.Forms.TextBox
        Me.btScaleSet = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.btPrintPreview = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.btPrinterSet = New System.Windows.Forms.Button
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'cbScale
        '
        Me.cbScale.AutoSize = True
        Me.cbScale.Checked = True
        Me.cbScale.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbScale.Location = New System.Drawing.Point(14, 23)
        Me.cbScale.Name = "cbScale"
        Me.cbScale.Size = New System.Drawing.Size(91, 17)
        Me.cbScale.TabIndex = 0
        Me.cbScale.Text = "顯示比例尺"
        Me.cbScale.UseVisualStyleBackColor = True
        '
        'cbShowCoordination
        '
        Me.cbShowCoordination.AccessibleDescription = " "
        Me.cbShowCoordination.AutoSize = True
        Me.cbShowCoordination.Checked = True
        Me.cbShowCoordination.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbShowCoordination.Location = New System.Drawing.Point(172, 23)
        Me.cbShowCoordination.Name = "cbShowCoordination"
        Me.cbShowCoordination.Size = New System.Drawing.Size(78, 17)
        Me.cbShowCoordination.TabIndex = 2
        Me.cbShowCoordination.Text = "顯示坐標"
        Me.cbShowCoordination.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 85)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "標     題:"
        '
        'tbPrintTitle
        '
        Me.tbPrintTitle.Location = New System.Drawing.Point(63, 81)
        Me.tbPrintTitle.Name = "tbPrintTitle"
        Me.tbPrintTitle.Size = New System.Drawing.Size(182, 23)
        Me.tbPrintTitle.TabIndex = 4
        Me.tbPrintTitle.Text = "地籍外業查詢定位系統 參考圖"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 57)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(49, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "比例尺:"
        '
        'tbScaleSet
        '
        Me.tbScaleSet.Location = New System.Drawing.Point(63, 52)
        Me.tbScaleSet.Name = "tbScaleSet"
        Me.tbScaleSet.Size = New System.Drawing.Size(123, 23)
        Me.tbScaleSet.TabIndex = 6
        Me.tbScaleSet.Text = "1000"
        '
        'btScaleSet
        '
        Me.btScaleSet.Location = New System.Drawing.Point(192, 51)
        Me.btScaleSet.Name = "btScaleSet"
        Me.btScaleSet.Size = New System.Drawing.Size(53, 23)
        Me.btScaleSet.TabIndex = 7
        Me.btScaleSet.Text = "設定"
        Me.btScaleSet.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btScaleSet)
        Me.GroupBox4.Controls.Add(Me.tbScaleSet)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.tbPrintTitle)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.cbShowCoordination)
        Me.GroupBox4.Controls.Add(Me.cbScale)
        Me.GroupBox4.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(13, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(267, 118)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "列印設定"
        '
        'btPrintPreview
        '
        Me.btPrintPreview.Location = New System.Drawing.Point(13, 150)
        Me.btPrintPreview.Name = "btPrintPreview"
        Me.btPrintPreview.Size = New System.Drawing.Size(75, 23)
        Me.btPrintPreview.TabIndex = 4
        Me.btPrintPreview.Text = "預覽列印"
        Me.btPrintPreview.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Location = New System.Drawing.Point(205, 150)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 6
        Me.btCancel.Text = "結束"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'btPrinterSet
        '
        Me.btPrinterSet.Location = New System.Drawing.Point(109, 150)
        Me.btPrinterSet.Name = "btPrinterSet"
        Me.btPrinterSet.Size = New System.Drawing.Size(75, 23)
        Me.btPrinterSet.TabIndex = 7
        Me.btPrinterSet.Text = "印表機設定"
        Me.btPrinterSet.UseVisualStyleBackColor = True
        '
        'frmPrintByScale
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 184)
        Me.Controls.Add(Me.btPrinterSet)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btPrintPreview)
        Me.Controls.Add(Me.GroupBox4)
        Me.Name = "frmPrintByScale"
        Me.Text = "依比例尺列印"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents cbScale As System.Windows.Forms.CheckBox
    Friend WithEvents cbShowCoordination As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tbPrintTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tbScaleSet As System.Windows.Forms.TextBox
    Friend WithEvents btScaleSet As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btPrintPreview As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents btPrinterSet As System.Windows.Forms.Button
End Class
