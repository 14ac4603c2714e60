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
        Program.Main()
        Dim failures As List(Of String) = ProgramHarness.FormFailures(GetType(mdiDendro), createOnly)
        Assert.True(failures.Count = 0, String.Join(vbLf & vbLf, failures))
    End Sub

End Class
