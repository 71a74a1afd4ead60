' Stand-in for the tsNumericKeypad library, which cannot be had here: a small dialog of digit keys
' for a tablet without a keyboard. What is typed on it is handed back in Data when OK is pressed.
Namespace tsNumericKeypad

    Public Class tsNumericKeypad
        Inherits Form

        Private ReadOnly m_Display As New TextBox With {.ReadOnly = True, .TextAlign = HorizontalAlignment.Right, .Dock = DockStyle.Top}

        Public Sub New()
            Text = "Keypad"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(184, 236)
            Dim keys As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 5}
            For Each key As String In {"7", "8", "9", "4", "5", "6", "1", "2", "3", "-", "0", ".", "←", "OK", "Cancel"}
                Dim button As New Button With {.Text = key, .Dock = DockStyle.Fill, .Name = key}
                AddHandler button.Click, AddressOf Key_Click
                keys.Controls.Add(button)
            Next
            Controls.Add(keys)
            Controls.Add(m_Display)
        End Sub

        Public Property Data As String
            Get
                Return m_Display.Text
            End Get
            Set(ByVal value As String)
                m_Display.Text = value
            End Set
        End Property

        Private Sub Key_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim key As String = DirectCast(sender, Button).Text
            Select Case key
                Case "OK"
                    DialogResult = DialogResult.OK
                Case "Cancel"
                    DialogResult = DialogResult.Cancel
                Case "←"
                    If Data.Length > 0 Then Data = Data.Substring(0, Data.Length - 1)
                Case Else
                    Data &= key
            End Select
        End Sub
    End Class

End Namespace
