Imports CooRecorder94TRIAL

''' <summary>
''' Starting through the program's own Main must reach a visible main form with menu items, after a
''' message mentioning TRIAL.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub ProgramStartsToMainFormBehindTheLicenceAgreement()
        Dim main As frmMain = Program.Main()
        Assert.True(ProgramHarness.OnUI(Function() main.Visible AndAlso main.MainMenu1.Items.Count > 0))
        Assert.Contains(ProgramHarness.Messages, Function(m) m IsNot Nothing AndAlso m.Contains("TRIAL"))
    End Sub

End Class
