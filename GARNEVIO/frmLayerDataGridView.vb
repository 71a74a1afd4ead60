' Turns the grid into CSV text and saves it to a file the user picks. The whole text is built in
' memory first, while the progress bar and label follow the row index, and then it is written in
' one step through file number 1.
Imports MapWinGIS
Imports ArcViewShapeFileDLLNET
Public Class frmLayerDataGridView
    ''' <summary>
    ''' Shared loop counter for the export rows, which also feeds the progress bar value.
    ''' </summary>
    Private i As Integer
    Private Sub mnExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnExportToExcel.Click
        Dim strOut As String = ""
        SaveFileDialog1.Filter = "Excel CSV file (*.csv)|*.csv"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            PB1.Minimum = 0
            ' Maximum is the last row index, keeping PB1.Value = i in range; 50 rows give 0 to 49, none 0.
            PB1.Maximum = Math.Max(DataGridView1.RowCount - 1, 0)
            For i = 0 To DataGridView1.RowCount - 1
                For j As Integer = 0 To DataGridView1.ColumnCount - 1
                    ' Fields are quoted, with their quotes doubled, and separated by commas.
                    strOut &= If(j = 0, "", ",") & """" & DataGridView1(j, i).Value.ToString().Replace("""", """""") & """"
                Next
                strOut &= vbNewLine
                PB1.Value = i
                TxtLabel2.Text = "資料匯出中..." & i
                ' DoEvents lets the bar and label repaint during a long export.
                Application.DoEvents()
            Next
        Else
            Exit Sub
        End If
        ' Cancelling the dialog exits before this, so no file is created.
        FileOpen(1, SaveFileDialog1.FileName, OpenMode.Output)
        Print(1, strOut)
        FileClose(1)
        MsgBox("已將資料匯出至" & SaveFileDialog1.FileName)
    End Sub

    Private Sub mnExitFrm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnExitFrm.Click
        Close()
    End Sub
End Class
