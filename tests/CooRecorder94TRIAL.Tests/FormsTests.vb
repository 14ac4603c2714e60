Imports System.Reflection
Imports System.Threading
Imports CooRecorder94TRIAL

''' <summary>Issue 6: every form of the part can be created and shown within the running program.</summary>
Public Class FormsTests

    ' Created only: frmSetupBlue's Load reads the radio buttons that doSettings makes just before it shows the form
    ' modally (the program opens it no other way).
    Private Shared ReadOnly createOnly As Type() = {GetType(frmSetupBlue)}

    <Fact>
    Public Sub EveryFormCanBeCreatedShownAndDisposed()
        Dim main As frmMain = Program.Main()
        Dim failures As New List(Of String)
        Dim thrown As Exception = Nothing
        ' Mono hands an exception of a form's Load to Application.ThreadException (else it ends the program).
        Dim onThrow As ThreadExceptionEventHandler = Sub(s, e) thrown = e.Exception
        ProgramHarness.OnUI(Sub() AddHandler Application.ThreadException, onThrow)
        For Each t As Type In GetType(frmMain).Assembly.GetTypes().Where(Function(x) GetType(Form).IsAssignableFrom(x) AndAlso Not x.IsAbstract)
            ' The main form is already created and shown by the program's start.
            If t Is GetType(frmMain) Then Continue For
            Dim ctor As ConstructorInfo = t.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, Type.EmptyTypes, Nothing)
            If ctor Is Nothing Then Continue For
            ProgramHarness.OnUI(Sub()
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
        ProgramHarness.OnUI(Sub() RemoveHandler Application.ThreadException, onThrow)
        Assert.True(failures.Count = 0, String.Join(vbLf & vbLf, failures))
    End Sub

End Class
