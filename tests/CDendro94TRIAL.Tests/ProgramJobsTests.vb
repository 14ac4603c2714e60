Imports CDendro94TRIAL

''' <summary>
''' Drives the running CDendro TRIAL program through its main window's menus and checks what a user
''' would see: dialogs, message texts, windows, parameter values and files on disk. Each test
''' instance gets the main window from Program.Main when the instance is built. Dialog answers are
''' set up before the click that opens the dialog, so they are in place when it appears. Messages
''' raised during an action are collected with ProgramHarness.MessagesDuring and compared as whole
''' texts. Dispose closes the windows a test opened, so the next test starts from an empty main
''' window.
''' </summary>
Public Class ProgramJobsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so Program.Main runs once per test; its Static
    ''' flag means cdendro5.par is rewritten only on the first call.
    ''' </summary>
    Private ReadOnly main As mdiDendro = Program.Main()

    ''' <summary>
    ''' xUnit calls this after every test, including failed ones, so windows left open by an assert
    ''' failure do not leak into the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAllWindows(main)
    End Sub

    ''' <summary>
    ''' Loads through the main window's own loader with fileTypeT.NOTYPE and returns the window
    ''' created for the file, not the loaded data.
    ''' </summary>
    Private Function OpenSample(ByVal path As String) As frmSample
        Return ProgramHarness.OnUI(Function() main.loadSampleDataFile(path, treelib.fileTypeT.NOTYPE, False).frm)
    End Function

    <Fact>
    Public Sub NewsOfTheConfiguredNewsFileAreShownOnceAndRemembered()
        ' Only the folder of the sample copy is used here: it serves as the "web server" that the
        ' news file is placed in.
        Dim dir As String = IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("cdendro", "REF01.wid"))
        ' The #DATE value 20240101 is the date later expected in p_LastNewsdateSeen, and the #LINK
        ' line is why btnOpenLink is expected to be visible.
        IO.File.WriteAllLines(IO.Path.Combine(dir, "news.txt"), {"#DATE 20240101", "#LINK /forfun/dendro/", "<html><body><p>Test news item</p>", "</body></html>"})
        ' Settings > Technical settings: the web server and news file a user points at this machine
        WhenShown(Of frmTechSettings)(
            Sub(f)
                f.txtWebServer.Text = "file://" & dir
                f.txtNewsFileName.Text = "news.txt"
                f.cmdOK.PerformClick()
            End Sub)
        ProgramHarness.OnUI(Sub() main.TechnicalSettingsToolStripMenuItem.PerformClick())
        ' The default form instance is taken so the asserts below look at the same window that
        ' displaySyreniaNews shows.
        Dim news As frmNewsBrowser = ProgramHarness.OnUI(Function() CDendro94TRIAL.My.MyProject.Forms.frmNewsBrowser)
        Try
            ' Help > Syrenia News items > Show all / Show only unread
            Dim msgs = ProgramHarness.MessagesDuring(Sub() news.displaySyreniaNews(True, True))

            ' An empty list means the news was read and shown without any error box.
            Assert.Empty(msgs)
            ' All four values are checked in one Equal so a failure shows them together; the next
            ' news day must match what Mathlib.compactNextWeek returns at test time.
            Assert.Equal(New Object() {True, True, "20240101", Mathlib.compactNextWeek()},
                         ProgramHarness.OnUI(Function() New Object() {news.Visible, news.btnOpenLink.Visible, parameters.p_LastNewsdateSeen, parameters.p_nextNewsDay}))
            ' The seen date must also reach the parameter file, so it survives a restart of the
            ' program.
            Assert.Contains("LASTNEWSDATESEEN 20240101", IO.File.ReadAllLines(ProgramHarness.OnUI(Function() CooRecorder94TRIAL.paramFileAdmin.fullParamFilename())))
            ' the item is seen now: asking for unread news shows nothing
            ProgramHarness.OnUI(Sub() news.Visible = False)
            ' With the first argument False only unread items are shown; the 20240101 item was
            ' marked seen above, so nothing is shown and no message appears.
            Assert.Empty(ProgramHarness.MessagesDuring(Sub() news.displaySyreniaNews(False, True)))
            Assert.False(ProgramHarness.OnUI(Function() news.Visible))
        Finally
            ' Runs even when an assert fails: the technical settings go back to their defaults so
            ' later tests do not fetch news from this test's folder, and the news window is
            ' hidden.
            ProgramHarness.OnUI(Sub()
                                    CDendro94TRIAL.My.MyProject.Forms.frmTechSettings.set_Defaults()
                                    news.Visible = False
                                End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheTrialAndLicenceAndRegistrationIsNotNeeded()
        ' The texts are captured inside the answer because the About form is closed by its OK
        ' button before the click returns.
        Dim shown As String() = Nothing
        WhenShown(Of frmAbout)(
            Sub(f)
                shown = {f.lblRegisteredTo.Text, f.txtlicense.Text}
                f.cmdOK.PerformClick()
            End Sub)

        ProgramHarness.OnUI(Sub() main.mnuAbout.PerformClick())
        ' In the TRIAL build, entering a registration only shows an information message; it is the
        ' only message expected.
        Dim msgs = ProgramHarness.MessagesDuring(Sub() main.mnuEnterReg.PerformClick())

        Assert.Equal(">>>Limited 30 day TRIAL Version of CDendro<<<", shown(0))
        Assert.StartsWith("User license and Disclaimer:" & vbCrLf & "The CDendro program is supplied ""as-is"".", shown(1))
        Assert.Equal({"This is the 30 days TRIAL version with limited functionality." & vbCrLf & "This version does not require any registration!"}, msgs)
    End Sub

    <Fact>
    Public Sub WebHelpWithoutABrowserIsReportedAndTheProgramGoesOn()
        ' Help > Open SyreniaWebHelp: this machine has nothing that opens a web address
        Dim msgs = ProgramHarness.MessagesDuring(Sub() main.mnuSyreniaWebHelp.PerformClick())

        ' StartsWith is used because the message goes on after the line break; the check on
        ' Visible below shows the failure is reported without ending the program.
        Assert.Contains(msgs, Function(m) m.StartsWith("Could not start your browser" & vbCrLf))
        Assert.True(ProgramHarness.OnUI(Function() main.Visible))
    End Sub

    <Fact>
    Public Sub AnOptionIsWrittenToTheParameterFileAndAnOldParameterFileIsReadBack()
        ' Settings > Options for matching and normalization: least overlap 30, OK
        WhenShown(Of frmAlgoritm)(
            Sub(f)
                ' Focus moves into the box and then to OK as a user's typing and tabbing would, so
                ' any handler tied to leaving the box runs before OK is clicked.
                f.txtOverlap.Focus()
                f.txtOverlap.Text = "30"
                f.cmdOK.Focus()
                f.cmdOK.PerformClick()
            End Sub)
        ProgramHarness.OnUI(Sub() main.mnuNMethod.PerformClick())

        ' This is the cdendro5.par file that Program.Main edited, and the file the program reads
        ' at start.
        Dim par As String = ProgramHarness.OnUI(Function() CooRecorder94TRIAL.paramFileAdmin.fullParamFilename())
        Assert.Equal(30, ProgramHarness.OnUI(Function() parameters.p_minOverlap))
        Assert.Contains("MINOVERLAP 30", IO.File.ReadAllLines(par))

        ' cdendro5.par read as the program does at its start
        IO.File.WriteAllLines(par, IO.File.ReadAllLines(par).Select(Function(l) If(l = "MINOVERLAP 30", "MINOVERLAP 40", l)))
        ' Rereading the file after the test replaced 30 with 40 shows that the value is taken from
        ' the file and not kept from the dialog.
        ProgramHarness.OnUI(Sub() parameters.readParameters())
        Assert.Equal(40, ProgramHarness.OnUI(Function() parameters.p_minOverlap))

        ' Settings > Try retrieve settings from an old parameter file, its name on the clipboard
        Dim old As String = IO.Path.Combine(IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("cdendro", "REF01.wid")), "old.par")
        ' Only MINOVERLAP is counted as retrieved: the WRITTEN_WHEN line and the unknown NOSUCHKEY
        ' are not, which gives the "1 settings" message below.
        IO.File.WriteAllLines(old, {"WRITTEN_WHEN: 2024-01-01 12:00:00", "MINOVERLAP 50", "NOSUCHKEY 1"})
        ' The command takes the old file's name from the clipboard, so the path is placed there
        ' first.
        ProgramHarness.OnUI(Sub() Clipboard.SetText(old))
        ' The queued Yes answers the "Try to use that file?" question, which is the first of the
        ' two messages expected.
        ProgramHarness.Answers.Enqueue(DialogResult.Yes)
        Dim msgs = ProgramHarness.MessagesDuring(Sub() main.TryRetrieveOldParametersFromAnOldCDendroVersionParameterFile.PerformClick())

        Assert.Equal({"The clipboard contains the filename" & vbCrLf & old & vbCrLf & "Try to use that file?",
                      "Ok, 1 settings from that old parameter file have been retrieved!"}, msgs)
        Assert.Equal(50, ProgramHarness.OnUI(Function() parameters.p_minOverlap))
    End Sub

    <Fact>
    Public Sub TheWindowsListShowsOpenWindowsAndTheCloseCommandsCloseThem()
        ' The three files are copied together, so the folder of the returned path also holds the
        ' other two.
        Dim dir As String = IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("cdendro", "REF01.wid", "S02.wid", "COLL.rwl"))
        OpenSample(IO.Path.Combine(dir, "REF01.wid"))
        OpenSample(IO.Path.Combine(dir, "S02.wid"))
        ' The open-file dialog of the next command is answered with the decadal collection file.
        AnswerNextFileDialog(IO.Path.Combine(dir, "COLL.rwl"))
        ProgramHarness.OnUI(Sub() main.mnuNewCollectionFromDecadal.PerformClick())
        Dim list As frmWindows = ProgramHarness.OnUI(Function() CDendro94TRIAL.My.MyProject.Forms.frmWindows)
        ' Only rows tagged with a formInfoClass are counted. Names are trimmed, sorted and joined
        ' with spaces, so the result does not depend on the order of opening, and it is "" when no
        ' window is listed.
        Dim listed = Function() ProgramHarness.OnUI(Function() String.Join(" ", list.lstWindows.Items.Cast(Of ListViewItem).Where(Function(i) TypeOf i.Tag Is formInfoClass).Select(Function(i) i.Text.Trim()).OrderBy(Function(s) s)))

        ProgramHarness.OnUI(Sub() main.WindowsListToolStripMenuItem.PerformClick())
        Assert.True(ProgramHarness.OnUI(Function() list.Visible))
        Assert.Equal("COLL.rwl REF01.wid S02.wid", listed())
        ' the second sample window is placed below the first (cascade)
        Dim tops = Samples().Select(Function(f) ProgramHarness.OnUI(Function() f.Top)).ToList()
        ' Different Top values are the only sign of cascading checked here; the exact offset
        ' between windows is not.
        Assert.NotEqual(tops(0), tops(1))

        ProgramHarness.OnUI(Sub() main.mnuCloseAllSamples.PerformClick())
        ' Closing all samples removes both sample windows but leaves the collection open and
        ' listed.
        Assert.Equal(New Object() {0, 1, "COLL.rwl"}, New Object() {Samples().Count, Collections().Count, listed()})

        ProgramHarness.OnUI(Sub() main.mnuCloseAll.PerformClick())
        Assert.Equal(New Object() {0, ""}, New Object() {Collections().Count, listed()})
        ProgramHarness.OnUI(Sub() list.Visible = False)
    End Sub

    <Fact>
    Public Sub TheWindowMenuListsTheOpenWindowsByTheirCaptions()
        Dim a As frmSample = OpenSample(ProgramHarness.SampleCopy("cdendro", "S01.pos"))
        Dim b As frmSample = OpenSample(ProgramHarness.SampleCopy("cdendro", "S02.wid"))

        ' Window: the menu opens and lists each open window as "&<number> <caption>"
        ProgramHarness.OnUI(Sub() main.mnuWindows.ShowDropDown())
        ' Each menu text has the form "&<number> <caption>", so cutting after the first space
        ' leaves the caption, for example "&2 S02.wid" becomes "S02.wid"; a text without a space
        ' is kept whole, because IndexOf returns -1.
        Dim listed = ProgramHarness.OnUI(Function() main.mnuWindows.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text.Substring(i.Text.IndexOf(" ") + 1)).ToList())
        ProgramHarness.OnUI(Sub() main.mnuWindows.HideDropDown())

        ' The order is compared too: the window opened first must be listed first.
        Assert.Equal(ProgramHarness.OnUI(Function() {a.Text, b.Text}), listed)
    End Sub

    <Theory>
    <InlineData(Keys.Left)>
    <InlineData(Keys.Right)>
    Public Sub Issue5_ALeftOrRightKeyOnTheCurveShiftsTheOffsetAndIsSwallowed(key As Keys)
        Dim s As frmSample = OpenSample(ProgramHarness.SampleCopy("cdendro", "S02.wid"))
        ' Val reads the leading number of the offset box, and gives 0 if there is none.
        Dim before As Double = ProgramHarness.OnUI(Function() Val(s.txtOffset.Text))

        ' the key-down message as the message loop hands it to the focused curve box
        Dim swallowed As Boolean = ProgramHarness.OnUI(Function()
                                                           ' &H100 is the Windows WM_KEYDOWN message, and its
                                                           ' wParam carries the key code, as the message loop
                                                           ' would pass a pressed arrow key.
                                                           Dim m As Message = Message.Create(s.pBox.Handle, &H100, New IntPtr(key), IntPtr.Zero)
                                                           ' PreProcessMessage returns True when the control
                                                           ' consumes the key itself, so it is not passed on
                                                           ' for normal handling.
                                                           Return s.pBox.PreProcessMessage(m)
                                                       End Function)

        ' The step depends on the plot direction: Left with p_plotOldestToRight True gives -1,
        ' Left with False gives +1, Right with True gives +1, and Right with False gives -1.
        Dim stepTo As Integer = If((key = Keys.Left) = ProgramHarness.OnUI(Function() parameters.p_plotOldestToRight), -1, 1)
        Assert.True(swallowed)
        Assert.Equal(before + stepTo, ProgramHarness.OnUI(Function() Val(s.txtOffset.Text)))
    End Sub

End Class
