''' <summary>
''' Asks for a name. The caller sets the form's Name to the name shown at first, and reads the typed
''' name back through InputName after OK.
''' </summary>
Public Class InputForm

    Private Sub InputForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tbInputName.Text = Me.Name
        tbInputName.SelectAll()
    End Sub

    Public Sub InputName(ByRef name As String)
        name = tbInputName.Text
    End Sub

End Class
