Imports System.Reflection

''' <summary>Starts the program's main window as the program does, behind its licence window.</summary>
Public NotInheritable Class Program
    Public Const DataDir As String = "/RenvaRia"

    Private Declare Sub EndAtOnce Lib "libc" Alias "_exit" (ByVal status As Integer)

    ''' <summary>
    ''' Run as "GARNEVIO.Tests.exe click ControlName": starts the main window and clicks that menu
    ''' item or toolbar button, for a job that ends the process; returns 3 if the process goes on.
    ''' Run as "GARNEVIO.Tests.exe run TestClass Method": runs that test body in this process, for a
    ''' job that needs the process started otherwise; returns 1 and writes the failure if it fails.
    ''' </summary>
    Public Shared Function Main(ByVal args() As String) As Integer
        If args.Length = 2 AndAlso args(0) = "click" Then
            Dim window As GARNEVIO.frmMain = Start()
            Ui.Run(Sub() DirectCast(window.GetType().GetProperty(args(1), BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(window), ToolStripItem).PerformClick())
            Return 3
        ElseIf args.Length = 3 AndAlso args(0) = "run" Then
            Dim test As Object = Activator.CreateInstance(GetType(Program).Assembly.GetType("GARNEVIO.Tests." & args(1)))
            Dim result As Integer = 0
            Try
                test.GetType().GetMethod(args(2)).Invoke(test, Nothing)
            Catch ex As TargetInvocationException
                Console.Error.WriteLine(ex.InnerException)
                result = 1
            Finally
                DirectCast(test, IDisposable).Dispose()
            End Try
            ' Ends at once with the result: Mono's own shutdown would abort the forms' thread in the
            ' middle of a paint and finalize its windows, and either can fail after the test is done.
            EndAtOnce(result)
        End If
        Return 2
    End Function

    ''' <summary>Runs a test body in a child process with the given environment; its failure comes back as this one's.</summary>
    Public Shared Sub RunInChild(ByVal testClass As String, ByVal method As String, ByVal environment As Dictionary(Of String, String))
        Dim start As New Diagnostics.ProcessStartInfo("mono", """" & GetType(Program).Assembly.Location & """ run " & testClass & " " & method) With {.UseShellExecute = False, .RedirectStandardError = True}
        For Each pair In environment
            start.EnvironmentVariables(pair.Key) = pair.Value
        Next
        Using child As Diagnostics.Process = Diagnostics.Process.Start(start)
            Dim errors As String = child.StandardError.ReadToEnd()
            Assert.True(child.WaitForExit(300000), "the child test did not end")
            Assert.True(child.ExitCode = 0, errors)
        End Using
    End Sub

    Public Shared Function Start() As GARNEVIO.frmMain
        Directory.CreateDirectory(DataDir)
        ' Mono's file dialog refuses a typed name while the folder it last showed, the desktop, is missing.
        Directory.CreateDirectory(Path.Combine(Environment.GetEnvironmentVariable("HOME"), "Desktop"))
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
