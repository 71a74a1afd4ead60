''' <summary>
''' Shows the coordinates of the note point. While chkCreateNote is set, a click on frmMain's map
''' fills tbX and tbY and marks the point there; closing the form ends the picking.
''' </summary>
Public Class frmCreateNotes
    Public chkCreateNote As Boolean

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub frmCreateNotes_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        chkCreateNote = False
    End Sub

End Class
