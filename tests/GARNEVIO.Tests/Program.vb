Imports System.Reflection

''' <summary>Starts the program's main window as the program does, behind its licence window.</summary>
Public NotInheritable Class Program
    Public Const DataDir As String = "/RenvaRia"

    ''' <summary>
    ''' Run as "GARNEVIO.Tests.exe click ControlName": starts the main window and clicks that menu
    ''' item or toolbar button, for a job that ends the process. Returns 3 if the process goes on.
    ''' </summary>
    Public Shared Function Main(ByVal args() As String) As Integer
        If args.Length <> 2 OrElse args(0) <> "click" Then Return 2
        Dim window As GARNEVIO.frmMain = Start()
        Ui.Run(Sub() DirectCast(window.GetType().GetProperty(args(1), BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(window), ToolStripItem).PerformClick())
        Return 3
    End Function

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
