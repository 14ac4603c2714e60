Imports CooRecorder94TRIAL

Public Class HandOverTests

    ' CDendro posts a .pos name (BuildPostString.PostString, WM_USER 1024) to this program's window; WndProc
    ' builds it byte pair by byte pair and SB_StringOK opens the coordinate file when the zero pair comes.
    <Fact>
    Public Sub PosNamePostedByCDendroIsOpened()
        Dim main As frmMain = Program.Main()
        Dim path As String = ProgramHarness.SampleCopy("coorecorder", "S1.pos", "sample.png")
        Dim h As IntPtr = twinMessages.MainWindowHandle(Process.GetCurrentProcess())
        Assert.NotEqual(IntPtr.Zero, h)
        Call New BuildPostString().PostString(h.ToInt32(), 1024, path)
        ' loadDataFile names the file before it reads it: wait for its points too
        Dim loaded = Function() dataPOSFilename = path AndAlso DataBox.groups() > 0
        Dim until As Date = Now.AddSeconds(10)
        Do Until ProgramHarness.OnUI(loaded) OrElse Now > until
            Threading.Thread.Sleep(100)
        Loop
        Assert.True(ProgramHarness.OnUI(loaded))
    End Sub

End Class
