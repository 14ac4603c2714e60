Imports CDendro94TRIAL

Public Class StartTests

    <Fact>
    Public Sub ProgramStartsToMainWindowBehindTheLicenceAgreement()
        Dim main As mdiDendro = Program.Main()
        Assert.True(ProgramHarness.OnUI(Function() main.Visible AndAlso main.IsMdiContainer))
        ' Starting the program must have shown the licence and disclaimer text as a message; null
        ' entries among the recorded messages are skipped so Contains cannot fail on them.
        Assert.Contains(ProgramHarness.Messages, Function(m) m IsNot Nothing AndAlso m.Contains("User license and Disclaimer"))
    End Sub

End Class
