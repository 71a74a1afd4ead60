Imports System.Reflection

''' <summary>Starts the program's main window as the program does, behind its licence window.</summary>
Public NotInheritable Class Program
    Public Const DataDir As String = "/RenvaRia"

    ''' <summary>
    ''' Drops the forms an earlier test used, then shows the default frmMain, the one that
    ''' My.Application makes the main form. Its Load shows the licence window, which is closed as a
    ''' user closes it, and then finds the data folder.
    ''' </summary>
    Public Shared Function Start() As GARNEVIO.frmMain
        Directory.CreateDirectory(DataDir)
        Ui.Reset()
        Return Ui.Run(Function()
                          Dim forms As Object = GARNEVIO.My.MyProject.Forms
                          For Each f As FieldInfo In forms.GetType().GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                              Dim form As Form = TryCast(f.GetValue(forms), Form)
                              If form IsNot Nothing Then
                                  form.Dispose()
                                  f.SetValue(forms, Nothing)
                              End If
                          Next
                          Dim main As GARNEVIO.frmMain = GARNEVIO.My.MyProject.Forms.frmMain
                          main.Show()
                          Return main
                      End Function)
    End Function
End Class
