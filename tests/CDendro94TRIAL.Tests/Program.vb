Imports CDendro94TRIAL

''' <summary>Starts the program once for all tests, through its own Main, behind the licence agreement.</summary>
Friend Module Program

    Public Function Main() As mdiDendro
        ProgramHarness.StartProgram(Sub() CDendro94TRIAL.My.MyApplication.Main(New String() {}),
                                    Function() CooRecorder94TRIAL.My.MyProject.Forms.frmRegister.inRunMode)
        Return ProgramHarness.OnUI(Function() CDendro94TRIAL.My.MyProject.Forms.mdiDendro)
    End Function

End Module
