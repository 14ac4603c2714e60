Imports CDendro94TRIAL

Public Class HandOverTests

    ' CooRecorder posts a .pos name (its own BuildPostString.PostString, WM_USER 1024) to this program's window;
    ' WndProc builds it byte pair by byte pair and SB_StringOK opens the file as a sample window when the zero pair comes.
    <Fact>
    Public Sub PosNamePostedByCooRecorderOpensASampleWindow()
        Dim main As mdiDendro = Program.Main()
        Dim path As String = ProgramHarness.SampleCopy("coorecorder", "S1.pos", "sample.png")
        Dim h As IntPtr = twinMessages.MainWindowHandle(Process.GetCurrentProcess())
        Assert.NotEqual(IntPtr.Zero, h)
        Dim sampleOf = Function() main.MdiChildren.OfType(Of frmSample)().FirstOrDefault(Function(s) s.myRingchain.fullFileName = path)
        Call New CooRecorder94TRIAL.BuildPostString().PostString(h.ToInt32(), 1024, path)
        Dim until As Date = Now.AddSeconds(10)
        Dim opened As frmSample = Nothing
        Do While opened Is Nothing AndAlso Now < until
            Threading.Thread.Sleep(100)
            opened = ProgramHarness.OnUI(sampleOf)
        Loop
        Assert.NotNull(opened)
        ProgramHarness.OnUI(Sub() opened.Close())
    End Sub

    ' The receiving rule: nothing is reported before the zero pair; a pair with one zero byte (U+0100, U+4E00) is part of
    ' the name, not its end; the next name starts empty.
    <Fact>
    Public Sub BuildStringReportsTheWholeNameOnlyAtTheZeroPair()
        Dim bs As New BuildPostString()
        Dim got As New List(Of String)
        AddHandler bs.StringOK, Sub(r) got.Add(r)
        For Each name As String In {"C:\d\" & ChrW(&H100) & ChrW(&H4E00) & ".pos", "b.wid"}
            Dim b() As Byte = Text.Encoding.Unicode.GetBytes(name)
            Dim before As Integer = got.Count
            For i As Integer = 0 To b.Length - 1 Step 2
                bs.BuildString(b(i), b(i + 1))
            Next
            Assert.Equal(before, got.Count)
            bs.BuildString(0, 0)
            Assert.Equal(name, got.Last())
        Next
    End Sub

End Class
