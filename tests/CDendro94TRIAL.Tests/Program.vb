Imports CDendro94TRIAL

''' <summary>Starts the program once for all tests, through its own Main, behind the licence agreement.</summary>
Friend Module Program

    Public Function Main() As mdiDendro
        ' The user's own setting in cdendro5.par turns the automatic news check off, so no test reaches outside the
        ' machine (the news job points the program at a local news file).
        Static newsCheckOff As Boolean
        If Not newsCheckOff Then
            Dim par As String = IO.Path.Combine(Application.UserAppDataPath, "cdendro5.par")
            Dim lines As New List(Of String)
            If IO.File.Exists(par) Then lines.AddRange(IO.File.ReadAllLines(par).Where(Function(l) Not l.StartsWith("ENABLEAUTOMATICNEWSDISPLAY")))
            lines.Add("ENABLEAUTOMATICNEWSDISPLAY F")
            IO.File.WriteAllLines(par, lines)
            newsCheckOff = True
        End If
        ProgramHarness.StartProgram(Sub() CDendro94TRIAL.My.MyApplication.Main(New String() {}),
                                    Function() CooRecorder94TRIAL.My.MyProject.Forms.frmRegister.inRunMode)
        Return ProgramHarness.OnUI(Function() CDendro94TRIAL.My.MyProject.Forms.mdiDendro)
    End Function

End Module
