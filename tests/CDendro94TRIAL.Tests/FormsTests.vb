Imports System.Reflection
Imports System.Threading
Imports CDendro94TRIAL

''' <summary>Issue 6: every form of the part can be created and shown within the running program.</summary>
Public Class FormsTests

    ' Created only: their Load reads what their opener sets up just before it shows them modally (the program opens
    ' them no other way): frmAlgoritm the order of selectors (setUpVerticalOrder at the start, then chgAlgoritms),
    ' frmDeTrend and frmRemoveNonZeroRing the ring chain (getDetrendingData, removeNonZeroRing). frmSample and
    ' frmCollection too: their Load puts the window in the main window's list, which only their FormClosed with a
    ' loaded sample or collection clears (the program shows them only with one, as the job tests do).
    Private Shared ReadOnly createOnly As Type() = {GetType(frmAlgoritm), GetType(frmDeTrend), GetType(frmRemoveNonZeroRing), GetType(frmSample), GetType(frmCollection)}

    <Fact>
    Public Sub EveryFormCanBeCreatedShownAndDisposed()
        Dim main As mdiDendro = Program.Main()
        Dim failures As New List(Of String)
        Dim thrown As Exception = Nothing
        ' Mono hands an exception of a form's Load to Application.ThreadException (else it ends the program).
        Dim onThrow As ThreadExceptionEventHandler = Sub(s, e) thrown = e.Exception
        ProgramHarness.OnUI(Sub() AddHandler Application.ThreadException, onThrow)
        For Each t As Type In GetType(mdiDendro).Assembly.GetTypes().Where(Function(x) GetType(Form).IsAssignableFrom(x) AndAlso Not x.IsAbstract)
            ' The main form is already created and shown by the program's start.
            If t Is GetType(mdiDendro) Then Continue For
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
