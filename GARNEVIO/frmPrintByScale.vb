' Prints the main form's current map view at a chosen scale. PrintGraphic draws a snapshot of the
' map on one page, with an optional title, coordinate labels, scale text and print time.
' btScaleSet resizes the map's extents around their centre so that the printed width matches a
' typed scale. Both read the page width from the shared printpagesetting, which the page setup
' dialog edits, so the scale set before printing matches the one computed when the page is drawn.
Imports MapWinGIS
Public Class frmPrintByScale
    ''' <summary>
    ''' Page setup, preview and scale setting all use this object. The setup dialog edits it in
    ''' place, so its paper choice reaches the other two.
    ''' </summary>
    Private printpagesetting As New System.Drawing.Printing.PageSettings
    Private paperWidth As Integer
    Private paperHeigth As Integer

    ''' <summary>
    ''' Runs each time PrintDocument1 renders a page, and draws it from whatever extents the main
    ''' map shows at that moment.
    ''' </summary>
    Private Sub PrintGraphic(ByVal sender As Object, _
                            ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim oImage As New MapWinGIS.Image
        Dim pExt As New MapWinGIS.Extents
        pExt = frmMain.mapMain.Extents
        oImage = frmMain.mapMain.SnapShot(pExt)
        Dim oPic As System.Drawing.Image = Compatibility.VB6.Support.IPictureDispToImage(oImage.Picture)
        Dim X As Integer = 50
        Dim Y As Integer = 70
        Dim dblRange As Double
        Dim intScale As Integer
        Dim intHeight, intWidth As Integer
        ' PageBounds is in hundredths of an inch, and a 50 margin on each side leaves the width
        ' minus 100. The height set on the next line is replaced by one that keeps the snapshot's
        ' aspect ratio: a 600x400 snapshot at width 750 is drawn 500 high.
        intWidth = ev.PageBounds.Width - 100
        intHeight = ev.PageBounds.Height - 40
        paperWidth = ev.PageBounds.Width
        paperHeigth = ev.PageBounds.Height
        intHeight = oImage.Height * (intWidth / oImage.Width)
        ev.Graphics.DrawImage(oPic, X, Y, intWidth, intHeight)
        ev.Graphics.DrawRectangle(Pens.Black, X, Y, intWidth, intHeight)

        Dim pMapExt As Extents
        pMapExt = frmMain.mapMain.Extents
        dblRange = Math.Abs(pMapExt.xMax - pMapExt.xMin)
        ' The scale denominator is the map width in units times 1000, divided by the printed width
        ' in mm. For example, 750 across is about 190.5 mm, so a 1905-unit range gives 1 : 10000.
        intScale = CInt(dblRange * 1000 / (intWidth / 3.93695))
        '坐標
        '輸出至紙張:
        Dim strPrintTime As String = Now() & "  印製"
        '輸出字型樣式: 新細明體, 大小10, 樣式:一般
        Dim myFontStyle As New Font("新細明體", 10)
        Dim myFontTitleStyle As New Font("標楷體", 18)
        Dim myBrush As New SolidBrush(Color.Black)

        If cbShowCoordination.Checked Then
            ' The xMin label is turned 270 degrees at the lower-left corner, and xMax 90 degrees
            ' at the upper-right. ResetTransform after each keeps the later text unrotated.
            ev.Graphics.TranslateTransform(X - 18, Y + intHeight)
            ev.Graphics.RotateTransform(270)
            ev.Graphics.DrawString(Math.Round(pExt.xMin, 2), myFontStyle, myBrush, 0, 0)
            ev.Graphics.ResetTransform()

            ev.Graphics.TranslateTransform(X + intWidth + 18, 70)
            ev.Graphics.RotateTransform(90)
            ev.Graphics.DrawString(Math.Round(pExt.xMax, 2), myFontStyle, myBrush, 0, 0)
            ev.Graphics.ResetTransform()

            ev.Graphics.DrawString(Math.Round(pExt.yMin, 2), myFontStyle, myBrush, X, Y + intHeight + 2)
            ev.Graphics.DrawString(Math.Round(pExt.yMax, 2), myFontStyle, myBrush, X + intWidth - 65, Y - 15)
        End If

        If cbScale.Checked Then
            ' Centred roughly below the map by allowing 20 per digit of the scale.
            ev.Graphics.DrawString("比例尺   1 : " & intScale, myFontStyle, myBrush, X + intWidth / 2 - intScale.ToString.Count * 20 / 2, Y + intHeight + 10)
        End If

        Dim iTitleLen, iTitleX As Integer
        ' The title width is estimated at 25 per character, which centres the title above the map
        ' at height 40.
        iTitleLen = tbPrintTitle.Text.Count * 25
        iTitleX = CInt(X + (intWidth / 2) - (iTitleLen / 2))
        ev.Graphics.DrawString(tbPrintTitle.Text, myFontTitleStyle, myBrush, iTitleX, 40)
        '輸出時間
        ev.Graphics.DrawString(strPrintTime, myFontStyle, myBrush, paperWidth - 230, Y + intHeight + 10)
        myFontStyle.Dispose() : myFontTitleStyle.Dispose() : myBrush.Dispose() : oPic.Dispose()
        ' The output is always a single page.
        ev.HasMorePages = False
    End Sub

    Private Sub btPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrintPreview.Click
        Try
            PrintDocument1.DefaultPageSettings = printpagesetting
            ' Removing the handler first keeps a single subscription however often preview is
            ' clicked. Without it, each click would add another handler and the page would be
            ' drawn several times.
            RemoveHandler PrintDocument1.PrintPage, AddressOf PrintGraphic
            AddHandler PrintDocument1.PrintPage, AddressOf PrintGraphic
            PrintPreviewDialog1.Document = PrintDocument1
            PrintPreviewDialog1.Size = New System.Drawing.Size(800, 600)
            PrintPreviewDialog1.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btPrinterSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrinterSet.Click
        Try
            PageSetupDialog1.Document = PrintDocument1
            PageSetupDialog1.PageSettings = printpagesetting
            PageSetupDialog1.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btScaleSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btScaleSet.Click
        Dim dblXwscale, dblYwscale, dblMapYCent, dblMapXCent, dblRange, dblMapHeight As Double
        Dim iScale As Integer
        Dim pExt As MapWinGIS.Extents = frmMain.mapMain.Extents
        Dim dblMapXminOLD, dblMapYminOLD, dblMapXminNew, dblMapYminNew, dblMapXmaxOLD, dblMapYmaxOLD, dblMapXmaxNew, dblMapYmaxNew As Double
        dblMapXminOLD = pExt.xMin
        dblMapYminOLD = pExt.yMin
        dblMapXmaxOLD = pExt.xMax
        dblMapYmaxOLD = pExt.yMax
        dblMapXCent = Math.Abs((pExt.xMax - pExt.xMin) / 2 + pExt.xMin) 'inputCentX
        dblMapYCent = Math.Abs((pExt.yMax - pExt.yMin) / 2 + pExt.yMin) 'inputCentY


        dblXwscale = dblMapXmaxOLD - dblMapXminOLD
        dblYwscale = dblMapYmaxOLD - dblMapYminOLD


        ' Printed map width in millimetres, taken from the page set in page setup. At scale 1000
        ' and 184.7 mm, dblRange is 184.7 map units.
        dblMapHeight = (printpagesetting.Bounds.Width - 100) / 3.93695
        'dblMapHeight: dblYwscale = x:dblYdcScale
        If Not tbScaleSet.Text = "" And Not IsNumeric(tbScaleSet.Text) Then
            MsgBox("比例尺必須是數字!請重新輸入!", MsgBoxStyle.OkOnly, "錯誤")
            Exit Sub
        End If
        If Not tbScaleSet.Text = "" Then
            ' Empty text leaves the view unchanged. Other text is a number, rounded to a whole one.
            iScale = CInt(tbScaleSet.Text)
            dblRange = iScale * dblMapHeight / 1000
            ' Ratio of the new width to the old. The Y span is scaled by the same ratio, so the
            ' view keeps its shape and centre. For example, a 1000x600 view with dblRange 1905
            ' gives a ratio of 1.905, so X widens by 452.5 and Y by 271.5 on each side.
            Dim dblResult As Double = dblRange / dblXwscale
            ' 有可能是兩邊都大於 如果是一邊 否則Y 則一定大於Ｙ
            'Xmax->大於 Ymin->小於
            'Xmin->小於 ymax->大於
            If dblRange > dblXwscale Then
                dblMapXminNew = dblMapXminOLD - (dblRange - dblXwscale) / 2
                dblMapXmaxNew = dblMapXmaxOLD + (dblRange - dblXwscale) / 2
                dblMapYminNew = dblMapYminOLD - (dblYwscale * dblResult - dblYwscale) / 2
                dblMapYmaxNew = dblMapYmaxOLD + (dblYwscale * dblResult - dblYwscale) / 2
                Dim MapOLD As Extents
                MapOLD = pExt
                ' MapOLD refers to the same Extents object as pExt, so this changes pExt. pExt is
                ' then assigned back to the map, which redraws it.
                MapOLD.SetBounds(dblMapXminNew, dblMapYminNew, 0, dblMapXmaxNew, dblMapYmaxNew, 0)
                MapOLD = Nothing
                frmMain.mapMain.Extents = pExt
            Else
                'ymin->大於 ymax->小於
                'xmax -> 小於 xmin ->大於
                dblMapXminNew = dblMapXminOLD + (dblXwscale - dblRange) / 2
                dblMapXmaxNew = dblMapXmaxOLD - (dblXwscale - dblRange) / 2
                dblMapYminNew = dblMapYminOLD + (dblYwscale - dblYwscale * dblResult) / 2
                dblMapYmaxNew = dblMapYmaxOLD - (dblYwscale - dblYwscale * dblResult) / 2
                Dim MapOLD As Extents
                MapOLD = pExt
                MapOLD.SetBounds(dblMapXminNew, dblMapYminNew, 0, dblMapXmaxNew, dblMapYmaxNew, 0)
                MapOLD = Nothing
                frmMain.mapMain.Extents = pExt
            End If
        End If
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        ' Closing only dismisses the form; any extents already applied by the scale button stay on
        ' the main map.
        Me.Close()
    End Sub
End Class
