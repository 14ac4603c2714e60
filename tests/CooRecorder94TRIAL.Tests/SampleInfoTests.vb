Imports CooRecorder94TRIAL

''' <summary>Part 002: distance and years to pith, sample properties and comment, help, About
''' and registration info.</summary>
Public Class SampleInfoTests

    ' Opens a fresh copy of S1.pos (eight rings on sample.png, 1200 dpi) with its image.
    Private Shared Function OpenS1(ByVal main As frmMain) As String
        ' Each call gives a fresh temporary copy of the sample (SampleCopy makes a new folder each
        ' time), so a test may save over it without touching the shared sample or another test's
        ' file.
        CoreLoopTests.Reset(main)
        Dim pos As String = ProgramHarness.SampleCopy("coorecorder", "S1.pos", "sample.png")
        ' openPosFile must run on the UI thread; the assertion there fails the test at once if the
        ' file could not be opened.
        ProgramHarness.OnUI(Sub() Assert.True(main.openPosFile(pos, False)))
        Return pos
    End Function

    ''' <summary>
    ''' Reads one sample header value by its key on the UI thread, so a test can compare what the
    ''' dialogs stored.
    ''' </summary>
    Private Shared Function Header(ByVal key As String) As String
        Return ProgramHarness.OnUI(Function() DataBox.decHeader(key, False))
    End Function

    <Fact>
    Public Sub DistanceToPithByAClickAndYearsToPithFromTheInnerRings()
        Dim main As frmMain = Program.Main()
        Dim pos As String = OpenS1(main)
        ' The distance-to-pith dialog is only accepted with OK here; the value itself is set by
        ' the image click that follows.
        CoreLoopTests.Answering(Sub() main.ts_Btn_DistToPith.PerformClick(), CoreLoopTests.Answer(Of frmDistToPith)(Sub(d) d.btnOK.PerformClick()))
        Dim years As String = Nothing, maxYears As String = Nothing, mean As String = Nothing
        ' 300 pixels at 1200 dpi is 300 / 1200 = 0.25 inch, and 0.25 × 25.4 = 6.35 mm, the
        ' distance expected below.
        CoreLoopTests.Answering(Sub() CoreLoopTests.ClickImage(main, -250, 100),
                                CoreLoopTests.Answer(Of frmYearsToPith)(Sub(d)
                                                                            maxYears = d.txtYearsToPithMax.Text
                                                                            mean = d.txtMean.Text
                                                                            years = d.txtYearsToPith.Text
                                                                            d.cmdOK.PerformClick()
                                                                        End Sub))
        ' 300 pixels beyond the innermost point at 1200 dpi; the five innermost rings are 1.4 mm wide on average.
        Assert.Equal("6.35", Header("DistanceToPith"))
        ' As plain arithmetic, 6.35 mm / 1.4 mm ≈ 4.54, which the expected maximum text 4.5 agrees
        ' with.
        Assert.Equal("1.4", mean)
        Assert.Equal("4.5", maxYears)
        ' The years to pith are whatever the dialog's box held when OK was clicked, so the header
        ' must carry that same text rather than a fixed number.
        Assert.Equal(years, Header("YearsToPith"))
        ' Everything runs in one UI call: the edit must mark the data changed outside the special
        ' mode, then save, close and reopen so the values below come from the file.
        ProgramHarness.OnUI(Sub()
                                Assert.True(DataBox.changedData)
                                Assert.False(DataBox.SpecialMode())
                                readWritePos.coordSave(pos)
                                main.closeDown(False)
                                main.openPosFile(pos, False)
                                Assert.True(DataBox.distanceToPithDefined())
                            End Sub)
        ' After the reload the header must give back the same distance and years as before the
        ' save.
        Assert.Equal("6.35", Header("DistanceToPith"))
        Assert.Equal(years, Header("YearsToPith"))
    End Sub

    <Fact>
    Public Sub DistanceToPithZeroIsWrittenAndReadBack()
        Dim main As frmMain = Program.Main()
        Dim pos As String = OpenS1(main)
        ' The zero button is the only action on the dialog; zero must still count as a defined
        ' distance, not as none.
        CoreLoopTests.Answering(Sub() main.ts_Btn_DistToPith.PerformClick(),
                                CoreLoopTests.Answer(Of frmDistToPith)(Sub(d) d.cmdSetDistanceToPithToZero.PerformClick()))
        ProgramHarness.OnUI(Sub() readWritePos.coordSave(pos))
        ' Zero is written as its own #C line in the saved file, so it is checked there before
        ' reading it back.
        Assert.Contains("#C DISTANCETOPITH 0", IO.File.ReadAllLines(pos))
        ProgramHarness.OnUI(Sub()
                                main.closeDown(False)
                                main.openPosFile(pos, False)
                                Assert.True(DataBox.distanceToPithDefined())
                                ' After reopening, distanceToPithDefined tells a stored zero apart
                                ' from a missing distance.
                                Assert.Equal(0.0, DataBox.decHeader.distanceToPith)
                            End Sub)
    End Sub

    <Fact>
    Public Sub SamplePropertiesAndCommentAreSavedWithTheCoordinates()
        Dim main As frmMain = Program.Main()
        Dim pos As String = OpenS1(main)
        ' Finds the text box whose Tag equals the key, searching nested containers; First throws
        ' if no box has that tag, so a changed tag fails the test.
        Dim box = Function(d As Form, key As String) AllBoxes(d).First(Function(t) CStr(t.Tag) = key)
        CoreLoopTests.Answering(Sub() main.tsBtnComment.PerformClick(),
                                CoreLoopTests.Answer(Of frmEditMemberProperties)(Sub(d)
                                                                                     box(d, "SiteId").Text = "Bjurholm"
                                                                                     box(d, "SpeciesCode").Text = "PISY"
                                                                                     ' The comment spans two lines so the save and reload
                                                                                     ' check that a CRLF inside a value survives.
                                                                                     box(d, "Comment").Text = "North side" & vbCrLf & "resin"
                                                                                     d.cmdOK.PerformClick()
                                                                                 End Sub))
        Assert.Equal("Bjurholm", Header("SiteId"))
        Assert.True(ProgramHarness.OnUI(Function() DataBox.changedData))
        ProgramHarness.OnUI(Sub() readWritePos.coordSave(pos))
        Dim lines As String() = IO.File.ReadAllLines(pos)
        ' Sample properties are saved as key=value text on #C lines.
        Assert.Contains(lines, Function(l) l.StartsWith("#C ") AndAlso l.Contains("SiteId=Bjurholm"))
        ProgramHarness.OnUI(Sub()
                                main.closeDown(False)
                                main.openPosFile(pos, False)
                            End Sub)
        Assert.Equal("Bjurholm", Header("SiteId"))
        Assert.Equal("PISY", Header("SpeciesCode"))
        Assert.Equal("North side" & vbCrLf & "resin", Header("Comment"))
    End Sub

    <Fact>
    Public Sub PropertiesCopiedFromOneSamplePasteIntoAnother()
        Dim main As frmMain = Program.Main()
        OpenS1(main)
        Dim box = Function(d As Form, key As String) AllBoxes(d).First(Function(t) CStr(t.Tag) = key)
        CoreLoopTests.Answering(Sub() main.tsBtnComment.PerformClick(),
                                CoreLoopTests.Answer(Of frmEditMemberProperties)(Sub(d)
                                                                                     box(d, "Location").Text = "Umea"
                                                                                     box(d, "Comment").Text = "core A"
                                                                                     ' Copy then Cancel: the copied values must outlive
                                                                                     ' the cancelled dialog, while the header stays
                                                                                     ' unchanged, which the next assertion checks.
                                                                                     d.cmdCopy.PerformClick()
                                                                                     d.cmdCancel.PerformClick()
                                                                                 End Sub))
        Assert.Equal("", Header("Location"))
        ' A fresh copy of S1 has no location, so any value after Paste can only come from the
        ' earlier copy.
        OpenS1(main)
        Dim pasted As String = Nothing
        CoreLoopTests.Answering(Sub() main.tsBtnComment.PerformClick(),
                                CoreLoopTests.Answer(Of frmEditMemberProperties)(Sub(d)
                                                                                     d.cmdPaste.PerformClick()
                                                                                     pasted = box(d, "Location").Text
                                                                                     d.cmdOK.PerformClick()
                                                                                 End Sub))
        Assert.Equal("Umea", pasted)
        Assert.Equal("Umea", Header("Location"))
        Assert.Equal("core A", Header("Comment"))
    End Sub

    ''' <summary>
    ''' Depth-first over the Controls collections: a text box is returned itself and any other
    ''' control is searched inside.
    ''' </summary>
    Private Shared Function AllBoxes(ByVal c As Control) As IEnumerable(Of TextBox)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) If(TypeOf x Is TextBox, {CType(x, TextBox)}, AllBoxes(x)))
    End Function

    <Fact>
    Public Sub AboutShowsTheTrialAndRegistrationNeedsNone()
        Dim main As frmMain = Program.Main()
        Dim banner As String = Nothing, version As String = Nothing
        CoreLoopTests.Answering(Sub() main.mnuAbout.PerformClick(),
                                CoreLoopTests.Answer(Of frmAbout)(Sub(d)
                                                                      banner = d.lblRegisteredTo.Text
                                                                      version = d.Text2.Text
                                                                      d.cmdOK.PerformClick()
                                                                  End Sub))
        ' The About box of this build shows the trial banner in place of a registered name.
        Assert.Equal(">>>Limited TRIAL Version of CooRecorder<<<", banner)
        Assert.Contains("Version: 9.4", version)
        ' The registration menu item is disabled, so doRegister is called directly; it must answer
        ' with the trial message through a message box.
        Assert.False(ProgramHarness.OnUI(Function() main.mnuEnterReg.Enabled))
        Assert.Contains(ProgramHarness.MessagesDuring(Sub() CooRecorder94TRIAL.My.MyProject.Forms.frmRegister.doRegister()),
                        Function(m) m.StartsWith("This is the 30 days TRIAL version with limited functionality."))
    End Sub

    ' The program names its folder's files with "\" (as everywhere): run with MONO_IOMAP=all, as tests/run.sh does.
    <Fact>
    Public Sub LocalHelpIsFoundThroughTheHelppathFile()
        Dim main As frmMain = Program.Main()
        ' The help path file is placed in the program's own folder and overwritten if it exists;
        ' the finally block removes it and the help folder so later tests start without them.
        Dim dir As String = ProgramHarness.OnUI(Function() CooRecorder94TRIAL.My.MyProject.Application.Info.DirectoryPath)
        Dim helppath As String = IO.Path.Combine(dir, "helppath")
        Dim index As String = IO.Path.Combine(dir, "help", "index.htm")
        IO.File.Copy(ProgramHarness.Sample("coorecorder", "helppath"), helppath, True)
        Try
            Dim found As String = ""
            ' MessagesDuring runs its action on the UI thread, so this assertion runs there too;
            ' without help/index.htm the lookup must fail and say so.
            Dim msgs = ProgramHarness.MessagesDuring(Sub() Assert.False(main.helpPathExist(found)))
            Assert.Contains(msgs, Function(m) m.Contains("That file does not exist! - HELP files not yet installed!?"))
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(index))
            IO.File.WriteAllText(index, "<html></html>")
            ' Once help/index.htm exists, the same lookup succeeds and returns the path it found.
            Assert.True(ProgramHarness.OnUI(Function() main.helpPathExist(found)))
            Assert.True(IO.File.Exists(found))
            ' The returned path is built with "\" separators, so they are turned into "/" before
            ' both paths are made full and compared.
            Assert.Equal(IO.Path.GetFullPath(index), IO.Path.GetFullPath(found.Replace("\", "/")))
        Finally
            IO.File.Delete(helppath)
            If IO.Directory.Exists(IO.Path.GetDirectoryName(index)) Then IO.Directory.Delete(IO.Path.GetDirectoryName(index), True)
        End Try
    End Sub

    <Fact>
    Public Sub WebHelpWithoutABrowserIsReportedAndTheProgramGoesOn()
        Dim main As frmMain = Program.Main()
        ' Help > Open SyreniaWebHelp on CooRecorder in new browser window: nothing here opens a web address
        Assert.Contains(ProgramHarness.MessagesDuring(Sub() main.mnuOpenSyreniaHelp.PerformClick()),
                        Function(m) m.StartsWith("Could not start your browser" & vbCrLf))
        ' The browser failure only shows a message; the main form must still be visible
        ' afterwards.
        Assert.True(ProgramHarness.OnUI(Function() main.Visible))
    End Sub

    <Fact>
    Public Sub TheCurveConverterProgramIsLookedForBesideTheProgram()
        Dim main As frmMain = Program.Main()
        ' The message must end with the converter's file name, since it names the file the program
        ' looked for.
        Assert.Contains(ProgramHarness.MessagesDuring(Sub() main.StartRingWidthCurveConverterProgramToolStripMenuItem.PerformClick()),
                        Function(m) m.StartsWith("Could not find the program") AndAlso m.EndsWith("RWCurveConvert.exe"))
    End Sub

End Class
