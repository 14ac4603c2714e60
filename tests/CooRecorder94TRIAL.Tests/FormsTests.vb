Imports CooRecorder94TRIAL

''' <summary>Issue 6: every form of the part can be created and shown within the running program.</summary>
Public Class FormsTests

    ' Created only: frmSetupBlue's Load reads the radio buttons that doSettings makes just before it shows the form
    ' modally (the program opens it no other way).
    Private Shared ReadOnly createOnly As Type() = {GetType(frmSetupBlue)}

    <Fact>
    Public Sub EveryFormCanBeCreatedShownAndDisposed()
        Program.Main()
        Dim failures As List(Of String) = ProgramHarness.FormFailures(GetType(frmMain), createOnly)
        Assert.True(failures.Count = 0, String.Join(vbLf & vbLf, failures))
    End Sub

End Class
