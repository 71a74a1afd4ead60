Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms on one thread with a message loop, as the program does, and answers
''' the dialogs they open as a user would: the licence window is closed, message boxes are read and
''' answered, and file dialogs get the names a test hands them.
''' </summary>
Public NotInheritable Class Ui
    Private Shared ReadOnly m_Ready As New ManualResetEvent(False)
    Private Shared m_Invoker As Control
    Private Shared m_Thread As Thread
    Private Shared m_Watch As Threading.Timer
    Private Shared m_Posted As Integer
    Private Shared ReadOnly m_Handlers As New List(Of Func(Of Form, Boolean))
    Private Shared ReadOnly m_Seen As New HashSet(Of Form)

    ''' <summary>The caption and text of each message box shown, in order.</summary>
    Public Shared ReadOnly Messages As New List(Of String)

    ''' <summary>
    ''' The X server resets when its last client leaves, and a program that connects meanwhile
    ''' cannot open the display; Mono's forms connect, leave and connect again as they start. The
    ''' tests keep a connection of their own for the whole run.
    ''' </summary>
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr

    Private Shared Sub EnsureStarted()
        SyncLock m_Ready
            If m_Invoker IsNot Nothing Then Return
            XOpenDisplay(IntPtr.Zero)
            m_Thread = New Thread(AddressOf MessageLoop) With {.IsBackground = True}
            m_Thread.SetApartmentState(ApartmentState.STA)
            m_Thread.Start()
            m_Ready.WaitOne()
        End SyncLock
    End Sub

    Private Shared Sub MessageLoop()
        Dim invoker As New Control
        invoker.CreateControl()
        m_Invoker = invoker
        m_Watch = New Threading.Timer(AddressOf Watch, Nothing, 50, 50)
        m_Ready.Set()
        Application.Run()
    End Sub

    ''' <summary>
    ''' Asks the forms' thread to look at its windows. The call is posted, so that it also runs in
    ''' the message loop of a dialog opened from inside an answer.
    ''' </summary>
    Private Shared Sub Watch(ByVal state As Object)
        If Interlocked.Exchange(m_Posted, 1) = 0 Then
            m_Invoker.BeginInvoke(Sub()
                                      Interlocked.Exchange(m_Posted, 0)
                                      AnswerDialogs()
                                  End Sub)
        End If
    End Sub

    ''' <summary>Runs the action on the forms' thread and hands back what it throws.</summary>
    Public Shared Sub Run(ByVal action As Action)
        EnsureStarted()
        If Not m_Thread.IsAlive Then Throw New InvalidOperationException("the forms' thread has ended")
        Dim failure As Exception = Nothing
        Dim done As IAsyncResult = m_Invoker.BeginInvoke(Sub()
                                                             Try
                                                                 action()
                                                             Catch ex As Exception
                                                                 failure = ex
                                                             End Try
                                                         End Sub)
        If Not done.AsyncWaitHandle.WaitOne(TimeSpan.FromMinutes(2)) Then
            m_Invoker.BeginInvoke(Sub() CloseAll())
            Throw New TimeoutException("a window stayed open")
        End If
        m_Invoker.EndInvoke(done)
        If failure IsNot Nothing Then Throw New TargetInvocationException(failure)
    End Sub

    Public Shared Function Run(Of T)(ByVal func As Func(Of T)) As T
        Dim result As T
        Run(Sub() result = func())
        Return result
    End Function

    ''' <summary>Lets the forms paint and handle what is queued for them.</summary>
    Public Shared Sub Pump(Optional ByVal milliseconds As Integer = 200)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        While Now < until
            Run(Sub() Application.DoEvents())
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>The next window of this type that opens is handed to the action, which answers it.</summary>
    Public Shared Sub WhenShown(Of T As Form)(ByVal answer As Action(Of T))
        SyncLock m_Handlers
            m_Handlers.Add(Function(f)
                               If TypeOf f IsNot T Then Return False
                               answer(DirectCast(f, T))
                               Return True
                           End Function)
        End SyncLock
    End Sub

    ''' <summary>The next message box is answered with this button.</summary>
    Public Shared Sub WhenMessage(ByVal reply As DialogResult)
        SyncLock m_Handlers
            m_Handlers.Add(Function(f)
                               If Not IsMessageBox(f) Then Return False
                               f.DialogResult = reply
                               Return True
                           End Function)
        End SyncLock
    End Sub

    ''' <summary>The next file dialog gets these full names typed in, and OK; with none it is cancelled.</summary>
    Public Shared Sub WhenFileDialog(ByVal ParamArray names() As String)
        SyncLock m_Handlers
            m_Handlers.Add(Function(f)
                               Dim dialog As FileDialog = TryCast(DialogOwner(f), FileDialog)
                               If dialog Is Nothing Then Return False
                               If names.Length = 0 Then
                                   Field(Of Button)(dialog, "cancelButton").PerformClick()
                               Else
                                   Field(Of ComboBox)(dialog, "fileNameComboBox").Text = If(names.Length = 1, names(0), String.Join(" ", names.Select(Function(n) """" & n & """")))
                                   Field(Of Button)(dialog, "openSaveButton").PerformClick()
                               End If
                               Return True
                           End Function)
        End SyncLock
    End Sub

    ''' <summary>Forgets the answers of an earlier test and its messages.</summary>
    Public Shared Sub Reset()
        SyncLock m_Handlers
            m_Handlers.Clear()
        End SyncLock
        Messages.Clear()
    End Sub

    ''' <summary>A private field of a library object, such as a control of a common dialog.</summary>
    Public Shared Function Field(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim type As Type = owner.GetType()
        While type.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic) Is Nothing
            type = type.BaseType
        End While
        Return DirectCast(type.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner), T)
    End Function

    ''' <summary>The next common dialog of this type (page setup, print) is handed to the action, with its window.</summary>
    Public Shared Sub WhenDialog(Of T As CommonDialog)(ByVal answer As Action(Of T, Form))
        SyncLock m_Handlers
            m_Handlers.Add(Function(f)
                               If TypeOf DialogOwner(f) IsNot T Then Return False
                               answer(DirectCast(DialogOwner(f), T), f)
                               Return True
                           End Function)
        End SyncLock
    End Sub

    ''' <summary>Lets the forms' thread handle its messages until the condition holds.</summary>
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30)
        Dim until As Date = Now.AddSeconds(seconds)
        While Not condition() And Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    Private Shared Function IsMessageBox(ByVal f As Form) As Boolean
        Return f.GetType().Name = "MessageBoxForm"
    End Function

    ''' <summary>The common dialog (file, print, page setup) that a window belongs to, if any.</summary>
    Private Shared Function DialogOwner(ByVal f As Form) As Object
        Dim owner As FieldInfo = f.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic)
        Return If(owner Is Nothing, Nothing, owner.GetValue(f))
    End Function

    Private Shared Sub AnswerDialogs()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Visible AndAlso Not m_Seen.Contains(f) Then
                m_Seen.Add(f)
                RemoveHandler f.VisibleChanged, AddressOf Forget
                AddHandler f.VisibleChanged, AddressOf Forget
                If IsMessageBox(f) Then
                    Messages.Add(f.Text & ": " & f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                End If
                Dim handler As Func(Of Form, Boolean) = Nothing
                SyncLock m_Handlers
                    handler = m_Handlers.FirstOrDefault(Function(h) h(f))
                    If handler IsNot Nothing Then m_Handlers.Remove(handler)
                End SyncLock
                If handler Is Nothing Then AnswerAsUser(f)
            End If
        Next
        m_Seen.RemoveWhere(Function(f) f.IsDisposed Or Not f.Visible)
    End Sub

    ''' <summary>A window that hides is answered again when it is shown again.</summary>
    Private Shared Sub Forget(ByVal sender As Object, ByVal e As EventArgs)
        If Not DirectCast(sender, Form).Visible Then m_Seen.Remove(DirectCast(sender, Form))
    End Sub

    ''' <summary>What a user does with a window no test asked about: closes the licence window, takes a message box's default, cancels a common dialog.</summary>
    Private Shared Sub AnswerAsUser(ByVal f As Form)
        If TypeOf f Is GARNEVIO.frmProductLicenses Then
            f.Close()
        ElseIf IsMessageBox(f) Then
            Dim buttons As MessageBoxButtons = f.GetType().GetField("msgbox_buttons", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
            f.DialogResult = If(buttons = MessageBoxButtons.OK, DialogResult.OK, If(buttons = MessageBoxButtons.OKCancel, DialogResult.Cancel, DialogResult.No))
        ElseIf TypeOf DialogOwner(f) Is FileDialog Then
            Field(Of Button)(DialogOwner(f), "cancelButton").PerformClick()
        ElseIf DialogOwner(f) IsNot Nothing Then
            f.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Shared Sub CloseAll()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal Then f.DialogResult = DialogResult.Cancel
        Next
    End Sub
End Class
