Imports CooRecorder94TRIAL

''' <summary>Starts the program once for all tests, through its own Main, behind the licence agreement.</summary>
Friend Module Program

    Public Function Main() As frmMain
        ProgramHarness.StartProgram(Sub() CooRecorder94TRIAL.My.MyApplication.Main(New String() {}),
                                    Function() CooRecorder94TRIAL.My.MyProject.Forms.frmRegister.disclaimerReady AndAlso
                                               Application.OpenForms.OfType(Of frmInfo).Count() = 0)
        Return ProgramHarness.OnUI(Function() CooRecorder94TRIAL.My.MyProject.Forms.frmMain)
    End Function

End Module
