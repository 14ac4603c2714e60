' Test helper shared by both test projects: starts a program through its own Main on one UI thread, as a user starts
' it, answers the dialogs a user answers (the licence agreement is ticked and accepted; message boxes get the answers a
' test queues, else their first button) and runs test code on that UI thread.
Imports System.Reflection
Imports System.Threading

Public Module ProgramHarness

    Private uiThread As Thread
    Private watcher As System.Threading.Timer
    Private ReadOnly gate As New Object
    ''' <summary>Texts of the message boxes shown so far.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Answers for the next message boxes, in order.</summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)

    ''' <summary>Starts the program once (main runs the program's own Main) and waits until ready() says so.</summary>
    Public Sub StartProgram(ByVal main As Action, ByVal ready As Func(Of Boolean))
        SyncLock gate
            If uiThread Is Nothing Then
                uiThread = New Thread(Sub() main()) With {.IsBackground = True}
                uiThread.SetApartmentState(ApartmentState.STA)
                uiThread.Start()
                watcher = New System.Threading.Timer(AddressOf answerDialogs, Nothing, 200, 200)
            End If
        End SyncLock
        Dim until As Date = Now.AddSeconds(60)
        Do Until OnUI(ready)
            If Now > until Then Throw New TimeoutException("The program did not start")
            Thread.Sleep(100)
        Loop
    End Sub

    Private Function anyForm() As Form
        Try
            If Application.OpenForms.Count > 0 Then Return Application.OpenForms(0)
        Catch ex As InvalidOperationException
        End Try
        Return Nothing
    End Function

    ''' <summary>Runs f on the program's UI thread and returns its value.</summary>
    Public Function OnUI(Of T)(ByVal f As Func(Of T)) As T
        Dim frm As Form = anyForm()
        If frm Is Nothing OrElse Not frm.IsHandleCreated Then Return Nothing
        Return CType(frm.Invoke(f), T)
    End Function

    Public Sub OnUI(ByVal a As Action)
        Dim frm As Form = anyForm()
        frm.Invoke(a)
    End Sub

    Private Sub answerDialogs(ByVal state As Object)
        Dim frm As Form = anyForm()
        If frm Is Nothing OrElse Not frm.IsHandleCreated Then Exit Sub
        frm.BeginInvoke(New Action(AddressOf answerOnUI))
    End Sub

    Private Sub answerOnUI()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Not f.Visible Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Dim fld As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                SyncLock Messages
                    Messages.Add(If(fld Is Nothing, f.Text, CStr(fld.GetValue(f))))
                End SyncLock
                Dim answer As DialogResult = DialogResult.None
                SyncLock Answers
                    If Answers.Count > 0 Then answer = Answers.Dequeue()
                End SyncLock
                Dim btn As Button = f.Controls.OfType(Of Button).OrderBy(Function(b) b.Left).FirstOrDefault()
                If answer <> DialogResult.None OrElse btn Is Nothing Then
                    f.DialogResult = If(answer = DialogResult.None, DialogResult.OK, answer)
                Else
                    btn.PerformClick()
                End If
            ElseIf f.GetType().Name = "frmInfo" Then
                SyncLock Messages
                    Messages.Add(String.Join(vbLf, f.Controls.Find("lblMsg", True).Concat(f.Controls.Find("txtMsg", True)).Select(Function(c) c.Text)))
                End SyncLock
                Dim agree As CheckBox = TryCast(f.Controls.Find("chkAgree", True).FirstOrDefault(), CheckBox)
                If agree IsNot Nothing AndAlso agree.Visible Then agree.Checked = True
                CType(f.Controls.Find("cmdOK", True)(0), Button).PerformClick()
            End If
        Next
    End Sub

    ''' <summary>The message boxes shown while a ran on the UI thread.</summary>
    Public Function MessagesDuring(ByVal a As Action) As List(Of String)
        Dim n As Integer
        SyncLock Messages
            n = Messages.Count
        End SyncLock
        OnUI(a)
        SyncLock Messages
            Return Messages.Skip(n).ToList()
        End SyncLock
    End Function

    ''' <summary>Path of a file in the shared sample folder beside the checkout.</summary>
    Public Function Sample(ByVal part As String, ByVal name As String) As String
        Dim dir As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until dir Is Nothing OrElse IO.Directory.Exists(IO.Path.Combine(dir.FullName, "shared", "samples"))
            dir = dir.Parent
        Loop
        Return IO.Path.Combine(dir.FullName, "shared", "samples", part, name)
    End Function

    ''' <summary>A copy of a sample file in a new temporary folder, so a test may change it.</summary>
    Public Function SampleCopy(ByVal part As String, ParamArray names() As String) As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(dir)
        For Each n As String In names
            IO.File.Copy(Sample(part, n), IO.Path.Combine(dir, n))
        Next
        Return IO.Path.Combine(dir, names(0))
    End Function

    ''' <summary>Creates, shows (but those in createOnly), hides and disposes every form class of mainForm's program but
    ''' mainForm itself, on the UI thread; returns what each failing one threw.</summary>
    Public Function FormFailures(ByVal mainForm As Type, ByVal createOnly As Type()) As List(Of String)
        Dim failures As New List(Of String)
        Dim thrown As Exception = Nothing
        ' Mono hands an exception of a form's Load to Application.ThreadException (else it ends the program).
        Dim onThrow As ThreadExceptionEventHandler = Sub(s, e) thrown = e.Exception
        OnUI(Sub() AddHandler Application.ThreadException, onThrow)
        For Each t As Type In mainForm.Assembly.GetTypes().Where(Function(x) GetType(Form).IsAssignableFrom(x) AndAlso Not x.IsAbstract)
            ' The main form is already created and shown by the program's start.
            If t Is mainForm Then Continue For
            Dim ctor As ConstructorInfo = t.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, Type.EmptyTypes, Nothing)
            If ctor Is Nothing Then Continue For
            OnUI(Sub()
                     thrown = Nothing
                     Try
                         Using f As Form = CType(ctor.Invoke(Nothing), Form)
                             If Not createOnly.Contains(t) Then
                                 f.Show()
                                 f.Hide()
                             End If
                         End Using
                     Catch ex As Exception
                         thrown = If(TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing, ex.InnerException, ex)
                     End Try
                     If thrown IsNot Nothing Then failures.Add(t.Name & ": " & thrown.GetType().Name & ": " & thrown.Message & vbLf & thrown.StackTrace)
                 End Sub)
        Next
        OnUI(Sub() RemoveHandler Application.ThreadException, onThrow)
        Return failures
    End Function

End Module
