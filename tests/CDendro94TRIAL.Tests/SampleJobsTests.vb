Imports System.Reflection
Imports CDendro94TRIAL
Imports CDendro94TRIAL.treelib

''' <summary>Part 001 in a sample window: cross-dating, curves, quality functions, skeleton,
''' detrending, dating and ring edits. S01.pos holds the years 1941-2000 of the signal REF01.wid (dated 2010) holds.</summary>
Public Class SampleJobsTests

    ''' <summary>Answers one of the program's own modal dialogs (the harness answers message boxes only): while a form
    ''' of that type is shown, act runs on it on the UI thread.</summary>
    Friend Class DialogAnswer
        Implements IDisposable
        ''' <summary>
        ''' Polls every 300 ms, starting 300 ms after construction, for a showing of the dialog; the
        ''' polling lasts until Dispose, so a Using block bounds how long the answer stays armed.
        ''' </summary>
        Private ReadOnly timer As Threading.Timer
        ''' <summary>
        ''' Read and written only inside the delegate queued with BeginInvoke, so every access
        ''' happens on the UI thread and needs no lock. It belongs to this instance only, so a
        ''' second DialogAnswer alive at the same time can still answer a nested dialog of its own
        ''' type.
        ''' </summary>
        Private busy As Boolean
        ''' <summary>
        ''' typeName is compared with the short runtime type name, not the full name. Because
        ''' polling starts here, the answer must be created before the call that shows the modal
        ''' dialog; that call blocks the UI thread until the dialog closes.
        ''' </summary>
        Public Sub New(ByVal typeName As String, ByVal act As Action(Of Form))
            ' The callback runs on a thread-pool thread, where forms must not be touched, so it
            ' only finds a form to marshal through and queues the real work onto the UI thread.
            timer = New Threading.Timer(Sub(state)
                                            Dim host As Form = Nothing
                                            Try
                                                ' Any open form will do, since it only supplies a
                                                ' handle for BeginInvoke. With no form open, the
                                                ' index throws, host stays Nothing, and this tick is
                                                ' skipped.
                                                host = Application.OpenForms(0)
                                            Catch ex As Exception
                                            End Try
                                            ' BeginInvoke needs a created window handle. Without
                                            ' one, this tick does nothing and the next tick, 300
                                            ' ms later, tries again.
                                            If host Is Nothing OrElse Not host.IsHandleCreated Then Return
                                            ' BeginInvoke rather than Invoke: the timer thread
                                            ' never waits on a UI thread that sits in a modal
                                            ' loop. The queued delegate runs in that modal
                                            ' dialog's message loop, because ShowDialog keeps
                                            ' pumping messages while it blocks the caller.
                                            host.BeginInvoke(New Action(Sub()
                                                                            ' A snapshot is taken because act may close this
                                                                            ' form or open others, and either would change
                                                                            ' Application.OpenForms during the loop.
                                                                            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                                                                ' Forms that exist but are not visible, such as a
                                                                                ' default instance created but not yet shown or one
                                                                                ' already hidden, are passed over until they show.
                                                                                If Not busy AndAlso f.Visible AndAlso f.GetType().Name = typeName Then
                                                                                    ' A dialog the answer opens in turn runs this loop again: answer each showing once.
                                                                                    busy = True
                                                                                    Try
                                                                                        ' act runs synchronously on the UI thread. If it
                                                                                        ' opens another modal dialog, this call does not
                                                                                        ' return until that dialog closes; meanwhile later
                                                                                        ' ticks of this instance find busy set and skip.
                                                                                        act(f)
                                                                                    Catch ex As Exception
                                                                                        ' A failed answer must not leave the dialog open: the test then fails on what it finds.
                                                                                        Console.WriteLine(typeName & ": " & ex.Message)
                                                                                        ' Closing after a failure keeps the modal call in
                                                                                        ' the test from blocking forever; the assertions
                                                                                        ' then report what state the dialog left behind.
                                                                                        f.Close()
                                                                                    Finally
                                                                                        ' Cleared in Finally so that a later showing of the
                                                                                        ' same dialog type, within the same Using block, is
                                                                                        ' answered again.
                                                                                        busy = False
                                                                                    End Try
                                                                                    ' At most one form is handled per tick, since act
                                                                                    ' may already have changed the set of open forms.
                                                                                    Exit For
                                                                                End If
                                                                            Next
                                                                        End Sub))
                                        End Sub, Nothing, 300, 300)
        End Sub
        ''' <summary>Answers the file dialog (Save or Open) with this full path.</summary>
        Public Shared Function FileDialog(ByVal path As String) As DialogAnswer
            ' The path goes into the combo box whose style is DropDown and whose runtime type is
            ' exactly ComboBox, which leaves out derived combo types and fixed drop-down lists.
            ' The dialog is then confirmed with whichever of Save or Open it shows.
            Return New DialogAnswer("DialogForm", Sub(f)
                                                      ' Gathered once, so both searches below look in the
                                                      ' same depth-first order of controls.
                                                      Dim all = AllControls(f)
                                                      ' First throws when no such combo exists; the
                                                      ' constructor's Catch then prints the message and
                                                      ' closes the dialog.
                                                      all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox)).Text = path
                                                      all.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                                                  End Sub)
        End Function
        ''' <summary>
        ''' Stops new ticks. A delegate already queued with BeginInvoke may still run once after
        ''' this.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            timer.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Collects controls depth-first: each child comes before its own descendants, in the order of
    ''' the parent's Controls collection. Searches that take First, such as the first TextBox or
    ''' CheckBox of a dialog, depend on this order. A control without children gives an empty list.
    ''' </summary>
    Friend Shared Function AllControls(ByVal c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each x As Control In c.Controls
            l.Add(x)
            l.AddRange(AllControls(x))
        Next
        Return l
    End Function

    ''' <summary>
    ''' Loads a data file through the main window's own loader on the UI thread and returns the ring
    ''' chain it gives back. The file type starts as NOTYPE, and the cancelled flag is never looked
    ''' at, so a cancelled load simply returns whatever the loader returns.
    ''' </summary>
    Friend Shared Function OpenSample(ByVal path As String) As ringChain
        Dim main As mdiDendro = Program.Main()
        Return ProgramHarness.OnUI(Function()
                                       Dim fType As fileTypeT = fileTypeT.NOTYPE
                                       Dim cancelled As Boolean
                                       Return main.loadSampleDataFile(path, fType, cancelled)
                                   End Function)
    End Function

    ''' <summary>Opens a collection file as Collections > Open does and returns its window.</summary>
    Friend Shared Function OpenCollection(ByVal path As String) As frmCollection
        Dim main As mdiDendro = Program.Main()
        Return ProgramHarness.OnUI(Function()
                                       ' args becomes {the String array, 1}, two parameters, so
                                       ' Handler looks for an openCollectionFiles that takes
                                       ' exactly two.
                                       Handler(main, "openCollectionFiles", New String() {"", path}, 1)
                                       ' Last picks the most recently opened window for that path,
                                       ' in case an earlier one is still open. It throws if the
                                       ' open did not produce a window with a matching
                                       ' fullFileName.
                                       Return Application.OpenForms.OfType(Of frmCollection).Last(Function(f) f.myCollection IsNot Nothing AndAlso f.myCollection.fullFileName = path)
                                   End Function)
    End Function

    ''' <summary>
    ''' Does nothing for Nothing or for a window already disposed. The unsaved flag is cleared and
    ''' the window activated before Close, so the window closes as a saved one whatever the test
    ''' changed in it.
    ''' </summary>
    Friend Shared Sub CloseCollection(ByVal frm As frmCollection)
        If frm Is Nothing Then Return
        ProgramHarness.OnUI(Sub()
                                If frm.IsDisposed Then Return
                                frm.formInfo.unSaved = False
                                frm.Activate()
                                frm.Close()
                            End Sub)
    End Sub

    ''' <summary>Runs a handler the form joins to one of its controls, as the control's event does.</summary>
    Friend Shared Function Handler(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        ' Finds the first instance method, public or not, with this name and exactly args.Length
        ' parameters; with two overloads of the same length, the first one found wins. Parameter
        ' types are not checked here, so a wrong argument type fails inside Invoke.
        Dim m As MethodInfo = target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        ' The args array itself goes to Invoke, which writes ByRef results back into it. So a
        ' caller passing its own Object array, as XAtRingIndex's caller does, can read the result
        ' back. Separate arguments get a fresh array, and their ByRef results are lost.
        Return m.Invoke(target, args)
    End Function

    ''' <summary>
    ''' One left click at (10,10) with wheel delta 0, shared by every test that presses a button
    ''' through its MouseDown handler.
    ''' </summary>
    Private Shared ReadOnly LeftClick As New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)

    ''' <summary>REF01.wid as the reference and S01.pos as the sample.</summary>
    Private Shared Sub withRefAndSample(ByVal test As Action(Of ringChain, ringChain))
        ' The reference is opened from Sample, while the sample the tests date, edit or save is
        ' opened from SampleCopy.
        Dim ref As ringChain = OpenSample(ProgramHarness.Sample("cdendro", "REF01.wid"))
        Dim smp As ringChain = OpenSample(ProgramHarness.SampleCopy("cdendro", "S01.pos"))
        Try
            ' Sets the reference before the test body runs; CloseWindows clears mdiDendro.refChain
            ' again afterwards.
            ProgramHarness.OnUI(Sub() ref.frm.cmdSetRef_Click(False))
            test(ref, smp)
        Finally
            ' Runs even when an assertion fails. This way the next test starts with neither window
            ' open and no reference, which the test that expects a request for a reference relies
            ' on.
            CloseWindows(smp, ref)
        End Try
    End Sub

    ''' <summary>
    ''' Skips chains that are Nothing, have no form, or whose form is already disposed. Each window
    ''' is marked saved and activated before Close. The main window's reference is cleared at the
    ''' end whether or not the reference was among the chains passed.
    ''' </summary>
    Friend Shared Sub CloseWindows(ByVal ParamArray chains() As ringChain)
        ProgramHarness.OnUI(Sub()
                                For Each c In chains
                                    If c IsNot Nothing AndAlso c.frm IsNot Nothing AndAlso Not c.frm.IsDisposed Then
                                        c.frm.formInfo.unSaved = False
                                        c.frm.Activate()
                                        c.frm.Close()
                                    End If
                                Next
                                ' Cleared even when no chain was closed, so no test inherits a
                                ' reference from the one before.
                                CDendro94TRIAL.My.MyProject.Forms.mdiDendro.refChain = Nothing
                            End Sub)
    End Sub

    ''' <summary>Counts the pixels of the sample's plot on the screen, in every second column, that are of the colour asked.</summary>
    Private Shared Function PlotPixels(ByVal smp As ringChain, ByVal colour As Func(Of Color, Boolean)) As Integer
        ' Waits on the test thread, not the UI thread, so the UI can finish repainting before the
        ' screen is read.
        Threading.Thread.Sleep(500)
        Return ProgramHarness.OnUI(Function()
                                       ' The picture box's client area in screen coordinates.
                                       ' CopyFromScreen reads what is on the screen there, so the
                                       ' window must be visible and uncovered for the count to
                                       ' reflect the plot.
                                       Dim r As Rectangle = smp.frm.pBox.RectangleToScreen(smp.frm.pBox.ClientRectangle)
                                       Dim n As Integer = 0
                                       Using bmp As New Bitmap(r.Width, r.Height), g As Graphics = Graphics.FromImage(bmp)
                                           g.CopyFromScreen(r.Location, Point.Empty, r.Size)
                                           ' Only even columns are read, which halves the work. A
                                           ' plot 600 pixels wide is scanned in 300 columns, so
                                           ' counts only make sense compared with each other or
                                           ' with a threshold.
                                           For x As Integer = 0 To bmp.Width - 1 Step 2
                                               For y As Integer = 0 To bmp.Height - 1
                                                   If colour(bmp.GetPixel(x, y)) Then n += 1
                                               Next
                                           Next
                                       End Using
                                       Return n
                                   End Function)
    End Function

    ' ---- Cross-dating against the reference ----

    <Fact>
    Public Sub CrossDatingPlacesTheYoungestRingOfS01At2000()
        withRefAndSample(Sub(ref, smp)
                             Dim report As String = ProgramHarness.OnUI(Function()
                                                                            ' Runs the same handler a left click on the
                                                                            ' correlation button runs; the report text is read
                                                                            ' in the same UI call, after the handler returns.
                                                                            Handler(smp.frm, "cmdDoKorr_MouseDown", smp.frm.cmdDoKorr, LeftClick)
                                                                            Return smp.frm.txtReport.Text
                                                                        End Function)
                             Dim rows = report.Split({vbCrLf, vbLf}, StringSplitOptions.None)
                             ' Takes the first row that starts with three spaces, holds a "(" and
                             ' starts with a digit once trimmed; the assertions treat that first
                             ' row as the best match.
                             Dim best As String = rows.First(Function(r) r.StartsWith("   ") AndAlso r.Contains("(") AndAlso Char.IsDigit(r.Trim()(0)))
                             ' Offset 10 follows from the dating: the reference ends in 2010 and
                             ' S01 ends in 2000, so 2010 - 2000 = 10. The match lies there with
                             ' correlation 0.91.
                             Assert.StartsWith("   10   59    0.91", best)
                             Assert.EndsWith("(2000)", best)
                             Assert.Contains("Dated to 2010", report)
                             ' The offset box is left at the best match, the same 10 as in the
                             ' report.
                             Assert.Equal("10", ProgramHarness.OnUI(Function() smp.frm.txtOffset.Text))
                         End Sub)
    End Sub

    <Fact>
    Public Sub BlockCorrelationFindsTheSameYearForEveryBlock()
        withRefAndSample(Sub(ref, smp)
                             Dim report As String = ProgramHarness.OnUI(Function()
                                                                            ' The block length is typed before the button
                                                                            ' handler runs, so the block correlation reads 30.
                                                                            smp.frm.txtBlockLng.Text = "30"
                                                                            Handler(smp.frm, "cmdDoBlock_MouseDown", smp.frm.cmdDoBlock, LeftClick)
                                                                            Return smp.frm.txtReport.Text
                                                                        End Function)
                             Assert.Contains("Block length: 30", report)
                             ' Line endings are made uniform before the search. Replacing LF with
                             ' CRLF turns a CRLF into CR CR LF, and the second Replace brings that
                             ' back to CRLF; a lone LF ends up as CRLF.
                             Assert.Contains("Most recurrent years: " & vbCrLf & " 2000(3)", report.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
                         End Sub)
    End Sub

    <Fact>
    Public Sub ALimitedSearchKeepsTheMatchInsideTheGivenYears()
        withRefAndSample(Sub(ref, smp)
                             Dim report As String
                             ' Armed before the right click, since the right click is what shows
                             ' the limit dialog and blocks until it is answered.
                             Using New DialogAnswer("frmLimitSearch", Sub(f)
                                                                          CType(f, frmLimitSearch).txtFirstYear.Text = "1960"
                                                                          CType(f, frmLimitSearch).txtEndYear.Text = "1990"
                                                                          CType(f, frmLimitSearch).btnOk.PerformClick()
                                                                      End Sub)
                                 report = ProgramHarness.OnUI(Function()
                                                                  ' The right mouse button, unlike the left click of
                                                                  ' the plain search, leads to the limited search.
                                                                  Handler(smp.frm, "cmdDoKorr_MouseDown", smp.frm.cmdDoKorr, New MouseEventArgs(MouseButtons.Right, 1, 10, 10, 0))
                                                                  Return smp.frm.txtReport.Text
                                                              End Function)
                             End Using
                             Assert.Contains("The search was LIMITED to give the sample its endYear within the year interval 1960 to 1990", report)
                             ' With Multiline, $ matches before each LF, and \s* takes up a
                             ' preceding CR. So every report line that ends in a four-digit year
                             ' in parentheses yields that year.
                             Dim years = Text.RegularExpressions.Regex.Matches(report, "\((\d{4})\)\s*$", Text.RegularExpressions.RegexOptions.Multiline).
                                 Cast(Of Text.RegularExpressions.Match).Select(Function(m) CInt(m.Groups(1).Value)).ToList()
                             ' Without this, an empty list would pass Assert.All with nothing
                             ' checked.
                             Assert.NotEmpty(years)
                             Assert.All(years, Sub(y) Assert.InRange(y, 1960, 1990))
                             ' The limits hold for that one search only.
                             Assert.False(selectorDef.limitedSearch())
                         End Sub)
    End Sub

    <Fact>
    Public Sub CorrelationWithoutAReferenceAsksForOne()
        ' No reference is set here, and the earlier tests clear theirs in CloseWindows.
        Dim smp As ringChain = OpenSample(ProgramHarness.Sample("cdendro", "S02.wid"))
        Try
            ' MessagesDuring collects the texts of the message boxes shown while the action runs.
            Dim msgs = ProgramHarness.MessagesDuring(Sub() Handler(smp.frm, "cmdDoKorr_MouseDown", smp.frm.cmdDoKorr, LeftClick))
            Assert.Contains("Please, first select a reference", msgs)
            ' The report stays empty because the correlation stops at the request.
            Assert.Equal("", ProgramHarness.OnUI(Function() smp.frm.txtReport.Text))
        Finally
            CloseWindows(smp)
        End Try
    End Sub

    ' ---- Curve display ----

    <Fact>
    Public Sub CurveDisplayAlignsToATypedYearAndPlotsTheCurves()
        withRefAndSample(Sub(ref, smp)
                             ProgramHarness.OnUI(Sub()
                                                     ' Tab 1 holds the curve display, which the offset
                                                     ' box and plot below belong to.
                                                     smp.frm.SSTab1.SelectedIndex = 1
                                                     ' A leading "y" types a year instead of an offset.
                                                     ' Enter turns 2000 into offset 10 against the
                                                     ' reference dated 2010.
                                                     smp.frm.txtOffset.Text = "y2000"
                                                     Handler(smp.frm, "txtOffset_KeyDown", smp.frm.txtOffset, New KeyEventArgs(Keys.Enter))
                                                 End Sub)
                             Assert.Equal("10", ProgramHarness.OnUI(Function() smp.frm.txtOffset.Text))
                             Assert.StartsWith("0.91", ProgramHarness.OnUI(Function() smp.frm.lblCorrCoff.Text))
                             ' Shows the offset together with the year the sample's youngest ring
                             ' then falls on.
                             Assert.StartsWith("10  (2000)", ProgramHarness.OnUI(Function() smp.frm.lbl_isOffset.Text))
                             ' What the plot shows on the screen: the red sample curve among the rest.
                             Dim red As Integer = PlotPixels(smp, Function(c) c.R > 200 AndAlso c.G < 80 AndAlso c.B < 80)
                             ' Over 100 red pixels in the scanned columns counts as the sample
                             ' curve being drawn.
                             Assert.True(red > 100, "red pixels in the plot: " & red)
                         End Sub)
    End Sub

    <Fact>
    Public Sub ArrowKeysZoomAndMathWorkOnTheCurveDisplay()
        withRefAndSample(Sub(ref, smp)
                             Dim scale As String = ProgramHarness.OnUI(Function()
                                                                           smp.frm.SSTab1.SelectedIndex = 1
                                                                           smp.frm.txtOffset.Text = "10"
                                                                           Dim cancel As Boolean
                                                                           ' The Boolean is copied into the new argument array,
                                                                           ' so any value the handler writes back into cancel
                                                                           ' is lost here.
                                                                           Handler(smp.frm, "pBox_LeftOrRightKeyPressed", Keys.Right, cancel)
                                                                           Handler(smp.frm, "pBox_KeyUp", smp.frm.pBox, New KeyEventArgs(Keys.Right))
                                                                           Return smp.frm.lblScaleInfo.Text
                                                                       End Function)
                             ' One Right step moves the offset by one ring from 10; whether it
                             ' rises or falls depends on which way the plot runs.
                             Assert.Equal(If(parameters.p_plotOldestToRight, "11", "9"), ProgramHarness.OnUI(Function() smp.frm.txtOffset.Text))
                             Dim zoomed As String = ProgramHarness.OnUI(Function()
                                                                            ' The first time-scale button changes the relative
                                                                            ' scale, so its label must differ from the one read
                                                                            ' before.
                                                                            Handler(smp.frm, "cmdTimeScale0_MouseDown", smp.frm.cmdTimeScale0, LeftClick)
                                                                            Return smp.frm.lblScaleInfo.Text
                                                                        End Function)
                             Assert.StartsWith("Relative time scale 1:", zoomed)
                             Assert.NotEqual(scale, zoomed)
                             ' A right click at (1,1) on the math button copies the calculations;
                             ' exactly one message box is expected, checked by Single.
                             Dim msgs = ProgramHarness.MessagesDuring(Sub() Handler(smp.frm, "btnMath_MouseDown", smp.frm.btnMath, New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0)))
                             Assert.StartsWith("The calculations have been copied to the clipboard.", msgs.Single())
                             ' Read on the UI thread, since the clipboard needs the STA thread the
                             ' forms run on.
                             Assert.StartsWith("Some math parameters", ProgramHarness.OnUI(Function() My.Computer.Clipboard.GetText()))
                         End Sub)
    End Sub

    <Fact>
    Public Sub ZoomingInFromJustAboveTheFirstStepLandsOnIt()
        Dim smp As ringChain = OpenSample(ProgramHarness.SampleCopy("cdendro", "S01.pos"))
        Try
            Dim zoomed As String = ProgramHarness.OnUI(Function()
                                                           smp.frm.SSTab1.SelectedIndex = 1
                                                           ' Years per length is set to 1.3, just above 1,
                                                           ' before one zoom-in step, which must stop at
                                                           ' exactly 1:1.
                                                           Handler(smp.frm, "setYearsPerLng", 1.3F)
                                                           Handler(smp.frm, "cmdTimeScale0_MouseDown", smp.frm.cmdTimeScale0, LeftClick)
                                                           Return smp.frm.lblScaleInfo.Text
                                                       End Function)
            Assert.Equal("Relative time scale 1:1", zoomed)
        Finally
            CloseWindows(smp)
        End Try
    End Sub

    ' ---- Crossdating quality functions ----

    <Fact>
    Public Sub QualityFunctionsShowCalculateAndSaveTheCorrelationOverAllOffsets()
        Dim main As mdiDendro = Program.Main()
        ' The copy of S02.wid is made only to get its folder; the correlation data is written
        ' there as corrData.txt.
        Dim outFile As String = IO.Path.Combine(IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("cdendro", "S02.wid")), "corrData.txt")
        ' The menu handler is called once to show the functions and once more in Finally, both
        ' only when they were off at the start, so the setting ends as it began.
        Dim wasEnabled As Boolean = parameters.p_EnableCrossDatingQualityFunctions
        withRefAndSample(Sub(ref, smp)
                             ProgramHarness.OnUI(Sub()
                                                     If Not wasEnabled Then main.mnuEnableCrossDatingQualityFunctions_Click(Nothing, EventArgs.Empty)
                                                     smp.frm.SSTab1.SelectedIndex = 1
                                                 End Sub)
                             Try
                                 ' The frame shows only with the functions enabled and the curve
                                 ' tab selected.
                                 Assert.True(ProgramHarness.OnUI(Function() smp.frm.fraCrossFunc.Visible))
                                 ' The first click opens the panel and turns the button's text
                                 ' into "Close"; the Finally clicks it again.
                                 ProgramHarness.OnUI(Sub() Handler(smp.frm, "cmdShowCorr_Click", smp.frm.cmdShowCorr, EventArgs.Empty))
                                 Assert.Equal("Close", ProgramHarness.OnUI(Function() smp.frm.cmdShowCorr.Text))
                                 ' Armed before cmdCalcNew, which asks for the block length in
                                 ' this dialog.
                                 Using New DialogAnswer("frmGetBlockLngQ", Sub(f)
                                                                               CType(f, frmGetBlockLngQ).txtBlockLng.Text = "30"
                                                                               CType(f, frmGetBlockLngQ).cmdOK.PerformClick()
                                                                           End Sub)
                                     ProgramHarness.OnUI(Sub() Handler(smp.frm, "cmdCalcNew_Click", smp.frm.cmdCalcNew, EventArgs.Empty))
                                 End Using
                                 ' A block length given in the dialog leaves the blockwise option
                                 ' selected.
                                 Assert.True(ProgramHarness.OnUI(Function() smp.frm.optBlockwise.Checked))
                                 Dim msgs As List(Of String)
                                 ' The save dialog gets the full path, so the file lands where the
                                 ' test reads it back.
                                 Using DialogAnswer.FileDialog(outFile)
                                     msgs = ProgramHarness.MessagesDuring(Sub() Handler(smp.frm, "btnSaveCorr_Click", smp.frm.btnSaveCorr, EventArgs.Empty))
                                 End Using
                                 Assert.Contains("Correlation data saved in " & outFile, msgs)
                                 Dim text As String = IO.File.ReadAllText(outFile)
                                 Assert.Contains("Reference name: " & ref.fullCoreIdent & " dated to 2010", text)
                                 Assert.Contains("Std deviations:", text)
                                 ' One row per tested position; the one for the youngest ring at 2000 holds the best correlation.
                                 Dim row2000 As String = IO.File.ReadAllLines(outFile).First(Function(l) l.StartsWith(" 2000 "))
                                 Assert.Contains(" 0.91 ", row2000)
                             Finally
                                 ProgramHarness.OnUI(Sub()
                                                         ' Closes the panel again even if an assertion
                                                         ' failed, before the enable setting is put back.
                                                         Handler(smp.frm, "cmdShowCorr_Click", smp.frm.cmdShowCorr, EventArgs.Empty)
                                                         If Not wasEnabled Then main.mnuEnableCrossDatingQualityFunctions_Click(Nothing, EventArgs.Empty)
                                                     End Sub)
                             End Try
                         End Sub)
    End Sub

    <Fact>
    Public Sub ABlockDistanceTooLongForANumberBecomesZero()
        Dim smp As ringChain = OpenSample(ProgramHarness.SampleCopy("cdendro", "S01.pos"))
        Try
            Dim shown As String = ProgramHarness.OnUI(Function()
                                                          ' Eleven digits exceed Integer.MaxValue, 2147483647,
                                                          ' which has ten. The box reads "0" right after the
                                                          ' assignment, once the text-change handling has run.
                                                          smp.frm.txtBlockDist.Text = "99999999999"
                                                          Return smp.frm.txtBlockDist.Text
                                                      End Function)
            Assert.Equal("0", shown)
        Finally
            CloseWindows(smp)
        End Try
    End Sub

    ' ---- Skeleton plot and its settings ----

    <Fact>
    Public Sub SkeletonPlotTakesItsParametersFromTheSampleFrameAndTheSettings()
        ' Starts the program before its parameters are read and changed.
        Program.Main()
        Dim oldWidth As Integer = parameters.p_skeletonFilterWidth
        ' Set before the sample opens, so its skeleton is built with width 17, as the frame shows
        ' below.
        parameters.p_skeletonFilterWidth = 17
        Dim smp As ringChain = OpenSample(ProgramHarness.Sample("cdendro", "S02.wid"))
        Dim smp2 As ringChain = Nothing
        Try
            Dim before As Single() = ProgramHarness.OnUI(Function()
                                                             smp.frm.SSTab1.SelectedIndex = 1
                                                             smp.frm.chkSkeletonPlot.CheckState = CheckState.Checked ' as a click sets it
                                                             Dim v As Single
                                                             ' Called before the data is read; the length written
                                                             ' to v is not used.
                                                             smp.mySkeleton.skeletonLength(1, v)
                                                             ' Copied, because the skeleton may refill the same
                                                             ' array on update; the comparison with the later
                                                             ' data would otherwise compare an array with itself.
                                                             Return CType(smp.mySkeleton.skeletonData.Clone(), Single())
                                                         End Function)
            ' The sample's frame shows the settings the skeleton was made with.
            Assert.Equal("17", ProgramHarness.OnUI(Function() smp.frm.txtSkeletonFilterFrameWidth.Text))
            Dim after As Single() = ProgramHarness.OnUI(Function()
                                                            ' A new width typed in the frame takes effect only
                                                            ' through the update button's handler.
                                                            smp.frm.txtSkeletonFilterFrameWidth.Text = "7"
                                                            Handler(smp.frm, "btnSkeletonUpdate_Click", smp.frm.btnSkeletonUpdate, EventArgs.Empty)
                                                            Dim v As Single
                                                            smp.mySkeleton.skeletonLength(1, v)
                                                            Return smp.mySkeleton.skeletonData
                                                        End Function)
            Assert.Equal(7, ProgramHarness.OnUI(Function() smp.mySkeleton.skeletonFilterWidth))
            Assert.NotEqual(before, after)
            ' Settings > Skeleton plot default settings: the defaults every new sample starts with.
            Using New DialogAnswer("frmSkeletonSettings", Sub(f)
                                                              CType(f, frmSkeletonSettings).txtSkeletonFilterFrameWidth.Text = "15"
                                                              CType(f, frmSkeletonSettings).btnOK.PerformClick()
                                                          End Sub)
                ' Called with a Nothing sender as a menu click would not need; the dialog answered
                ' above sets the default width to 15.
                ProgramHarness.OnUI(Sub() Handler(Program.Main(), "mnuSkeletonPlotDefaultSettings_Click", Nothing, EventArgs.Empty))
            End Using
            Assert.Equal(15, parameters.p_skeletonFilterWidth)
            ' A sample opened after the change starts with the new default 15, while the earlier
            ' sample keeps its own 7.
            smp2 = OpenSample(ProgramHarness.Sample("cdendro", "S01.pos"))
            Assert.Equal(15, ProgramHarness.OnUI(Function() smp2.mySkeleton.skeletonFilterWidth))
        Finally
            ' Both the stored setting and the field are put back, because the dialog changed the
            ' default every later sample and test would start with.
            ProgramHarness.OnUI(Sub() parameters.setParameter(parameters.pNameT.eSKELETONFILTERWIDTH, oldWidth.ToString, True))
            parameters.p_skeletonFilterWidth = oldWidth
            CloseWindows(smp, smp2)
        End Try
    End Sub

    ' ---- Detrending ----

    <Fact>
    Public Sub DetrendApplyChangesTheCurveAndTheNormalizationBasis()
        withRefAndSample(Sub(ref, smp)
                             Dim shown As Single() = ProgramHarness.OnUI(Function()
                                                                             ' Applies negative exponential detrending to the
                                                                             ' displayed widths and, through
                                                                             ' sameDeTrendForNormalization, to the normalization
                                                                             ' basis as well.
                                                                             smp.frm.takeCareOfDeTrendApplyCommand(New deTrendingMessage With {
                                                                                 .detrendMethodForRW = eDETRENDED.eEXPDETREND,
                                                                                 .sameDeTrendForNormalization = True,
                                                                                 .detrendMethodForNormalization = eDETRENDED.eEXPDETREND})
                                                                             Return smp.isRWidthDetrended()
                                                                         End Function)
                             ' The ring-width curve is now the raw widths divided by the negative exponential.
                             Assert.NotEqual(smp.Rwidth(5), shown(5))
                             ' The arrays are 1-based, so index 0 is skipped. Widths divided by a
                             ' fitted curve average near 1, and the test accepts 0.8 to 1.2.
                             Assert.InRange(shown.Skip(1).Take(smp.rings).Average(), 0.8F, 1.2F)
                             Assert.StartsWith("NegExp", ProgramHarness.OnUI(Function() smp.frm.lblDetrendingNameRW.Text))
                             Assert.StartsWith("NegExp", ProgramHarness.OnUI(Function() smp.frm.lblDetrendingNameNorm.Text))
                             Dim report As String = ProgramHarness.OnUI(Function()
                                                                            ' Builds the full report so it can be checked that
                                                                            ' the normalization named there is NegExp.
                                                                            smp.frm.doFullCorrelationReport()
                                                                            Return smp.frm.txtReport.Text
                                                                        End Function)
                             Assert.Contains(smp.fullCoreIdent & " using NegExp", report)
                             ' Back to no detrending for the display only: the curve is the raw widths again.
                             Dim raw As Single() = ProgramHarness.OnUI(Function()
                                                                           ' Only the displayed curve is set back to no
                                                                           ' detrending; the normalization keeps NegExp, as the
                                                                           ' last assertion shows.
                                                                           smp.frm.takeCareOfDeTrendApplyCommand(New deTrendingMessage With {.detrendMethodForRW = eDETRENDED.eNODETREND})
                                                                           Return smp.isRWidthDetrended()
                                                                       End Function)
                             Assert.Equal(smp.Rwidth(5), raw(5))
                             Assert.Equal(eDETRENDED.eEXPDETREND, smp.detrendRequestNorm)
                         End Sub)
    End Sub

    <Fact>
    Public Sub TheDetrendButtonOpensTheDialogAndItsChoiceChangesTheCurve()
        Dim smp As ringChain = OpenSample(ProgramHarness.Sample("cdendro", "S02.wid"))
        Try
            Using New DialogAnswer("frmDeTrend", Sub(f)
                                                     ' The method is chosen by the radio's leading text;
                                                     ' the first radio whose text starts with "Polynom"
                                                     ' is taken.
                                                     Dim radio = AllControls(f).OfType(Of RadioButton).First(Function(r) r.Text.StartsWith("Polynom"))
                                                     radio.Checked = True
                                                     CType(f, frmDeTrend).cmdOK.PerformClick()
                                                 End Sub)
                ' The display button's click is what opens the detrending dialog, armed just
                ' above.
                ProgramHarness.OnUI(Sub() smp.frm.btnRWDisplay.PerformClick())
            End Using
            Assert.Equal(eDETRENDED.ePOLYNOMDETREND, smp.detrendRequestRW)
            Assert.StartsWith("Polynom", ProgramHarness.OnUI(Function() smp.frm.lblDetrendingNameRW.Text))
            ' With polynomial detrending, the displayed width at index 5 differs from the raw
            ' width.
            Assert.NotEqual(smp.Rwidth(5), ProgramHarness.OnUI(Function() smp.isRWidthDetrended()(5)))
        Finally
            CloseWindows(smp)
        End Try
    End Sub

    <Fact>
    Public Sub TheDetrendingCurveChosenToShowIsDrawnOverTheRingWidths()
        Dim smp As ringChain = OpenSample(ProgramHarness.Sample("cdendro", "S02.wid"))
        Try
            ' Near-black pixels, each channel below 60, stand for the detrending curve drawn over
            ' the plot.
            Dim isBlack As Func(Of Color, Boolean) = Function(c) c.R < 60 AndAlso c.G < 60 AndAlso c.B < 60
            ' Answers the dialog with the given method, turning on the curve display for anything
            ' but "No detrend", then counts black pixels once the plot has been redrawn.
            Dim black = Function(curve As String) As Integer
                            Using New DialogAnswer("frmDeTrend", Sub(f)
                                                                     CType(f, frmDeTrend).chkShowDetrendingCurve.Checked = curve <> "No detrend"
                                                                     AllControls(f).OfType(Of RadioButton).First(Function(r) r.Text.StartsWith(curve)).Checked = True
                                                                     CType(f, frmDeTrend).cmdOK.PerformClick()
                                                                 End Sub)
                                ProgramHarness.OnUI(Sub() smp.frm.btnRWDisplay.PerformClick())
                            End Using
                            Return PlotPixels(smp, isBlack)
                        End Function
            ' The baseline is taken before any dialog, when no curve is drawn.
            Dim atOpen As Integer = PlotPixels(smp, isBlack)
            Dim withCurve As Integer = black("Polynom")
            ' The widths stay undetrended while the Polynom curve is only drawn, and the label
            ' names both.
            Assert.StartsWith("No detrend" & vbCrLf & "(curve: Polynom", ProgramHarness.OnUI(Function() smp.frm.lblDetrendingNameRW.Text))
            ' The curve is a black line across the plot over the unchanged ring widths; with no curve chosen it is gone.
            Assert.True(withCurve > atOpen + 100, "black pixels with the curve: " & withCurve & ", at open: " & atOpen)
            ' Choosing no detrending again must bring the count back to exactly the baseline.
            Assert.Equal(atOpen, black("No detrend"))
        Finally
            CloseWindows(smp)
        End Try
    End Sub

    <Fact>
    Public Sub ADetrendingOrderChosenForACollectionMemberIsSavedInTheCollection()
        ' A copy is used because the test changes a member, which marks the collection unsaved.
        Dim coll As frmCollection = OpenCollection(ProgramHarness.SampleCopy("cdendro", "COLL.rwl"))
        Dim smp As ringChain = Nothing
        Try
            ' The list item's Tag holds the member it stands for; the member is compared below
            ' with the sample opened from it.
            Dim item = ProgramHarness.OnUI(Function() coll.LstVSamples.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "TST002"))
            Dim member As memberFile = item.Tag
            smp = ProgramHarness.OnUI(Function()
                                          item.Selected = True
                                          ' Opens the selected member; Single requires that it is
                                          ' the only open sample window, which holds because
                                          ' earlier tests close theirs.
                                          coll.openSelectedMembers()
                                          Return Application.OpenForms.OfType(Of frmSample).Single().myRingchain
                                      End Function)
            Assert.Same(member, smp.openedFromMember)
            Assert.Equal(2010, smp.yearDated)
            Using New DialogAnswer("frmDeTrend", Sub(f)
                                                     Dim d = CType(f, frmDeTrend)
                                                     AllControls(f).OfType(Of RadioButton).First(Function(r) r.Text.StartsWith("Polynom")).Checked = True
                                                     ' After Polynom is chosen, one press of cmdUp; the
                                                     ' header then reads "4" in both the sample and the
                                                     ' member.
                                                     d.cmdUp.PerformClick()
                                                     ' With this box checked, the choice is written to
                                                     ' the collection's member as well, not only to the
                                                     ' sample.
                                                     d.chkSaveInParent.Checked = True
                                                     d.cmdOK.PerformClick()
                                                 End Sub)
                ' Opened the way a click on the detrending name label opens it, with that label as
                ' sender.
                ProgramHarness.OnUI(Sub() Handler(smp.frm, "openDeTrendDialog", smp.frm.lblDetrendingNameRW, EventArgs.Empty))
            End Using
            Assert.Equal(eDETRENDED.ePOLYNOMDETREND, smp.detrendRequestRW)
            Assert.Equal("4", smp.decHeader("DeTrend", False))
            Assert.Equal("4", member.decHeader("DeTrend", False))
            ' Writing the member leaves the collection with changes that are not saved.
            Assert.True(ProgramHarness.OnUI(Function() coll.formInfo.unSaved))
        Finally
            ' The sample opened from a member is closed before its collection.
            CloseWindows(smp)
            CloseCollection(coll)
        End Try
    End Sub

    ' ---- Dating ----

    <Fact>
    Public Sub DatingASampleSetsTheYearOfItsYoungestRing()
        Dim smp As ringChain = OpenSample(ProgramHarness.SampleCopy("cdendro", "S01.pos"))
        Try
            Assert.False(smp.dated)
            Using New DialogAnswer("frmDate", Sub(f)
                                                  Dim all = AllControls(f)
                                                  ' Relies on the depth-first order of AllControls:
                                                  ' the dialog's first CheckBox is ticked and its
                                                  ' first TextBox gets the year.
                                                  all.OfType(Of CheckBox).First().Checked = True
                                                  all.OfType(Of TextBox).First().Text = "2000"
                                                  all.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                              End Sub)
                ProgramHarness.OnUI(Sub() Handler(smp.frm, "cmdDate_Click", smp.frm.cmdDate, EventArgs.Empty))
            End Using
            Assert.True(smp.dated)
            Assert.Equal(2000, smp.yearDated)
            Assert.Equal("Dated to 2000", ProgramHarness.OnUI(Function() smp.frm.cmdDate.Text))
            Assert.True(ProgramHarness.OnUI(Function() smp.frm.formInfo.unSaved))
            ' Sixty rings ending in 2000 start in 2000 - 59 = 1941, and the window title shows
            ' that span.
            Assert.Contains("1941 - 2000", ProgramHarness.OnUI(Function() smp.frm.Text))
        Finally
            CloseWindows(smp)
        End Try
    End Sub

    <Fact>
    Public Sub RedatingACollectionMovesTheYearsOfItsMembers()
        Dim coll As frmCollection = OpenCollection(ProgramHarness.SampleCopy("cdendro", "COLL.rwl"))
        Try
            Dim refMember = ProgramHarness.OnUI(Function() coll.LstVSamples.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "TST002"))
            ' SubItems is indexed by the column's enum value less one.
            Assert.Equal("2010", ProgramHarness.OnUI(Function() refMember.SubItems(collectionColumn.eCOLEndYear - 1).Text))
            Using New DialogAnswer("frmDate", Sub(f)
                                                  AllControls(f).OfType(Of TextBox).First().Text = "2012"
                                                  AllControls(f).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                              End Sub)
                ' Dating the collection from 2010 to 2012 shifts every member by 2 years: TST002
                ' ends in 2012, and 1917 is its start year moved by the same 2 years.
                ProgramHarness.OnUI(Sub() Handler(coll, "cmdDate_Click", coll.cmdDate, EventArgs.Empty))
            End Using
            Assert.Equal(2012, coll.myCollection.yearDated)
            Assert.Equal("2012", ProgramHarness.OnUI(Function() refMember.SubItems(collectionColumn.eCOLEndYear - 1).Text))
            Assert.Equal("1917", ProgramHarness.OnUI(Function() refMember.SubItems(collectionColumn.eCOLStartYear - 1).Text))
            Assert.True(ProgramHarness.OnUI(Function() coll.formInfo.unSaved))
        Finally
            CloseCollection(coll)
        End Try
    End Sub

    <Fact>
    Public Sub ALongMatchProposesAYearThatTheDatingDialogOffers()
        ' An undated sample of 80 rings: the years 2000 back to 1921 of the reference.
        Dim refLines = IO.File.ReadAllLines(ProgramHarness.Sample("cdendro", "REF01.wid"))
        ' The new file is written in the folder of the S02.wid copy, not beside the shared sample
        ' files.
        Dim path As String = IO.Path.Combine(IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("cdendro", "S02.wid")), "P80.wid")
        ' Skips one leading line plus the ten rows for 2010 back to 2001, then takes 80 rows, 2000
        ' back to 2000 - 79 = 1921.
        IO.File.WriteAllLines(path, refLines.Skip(1 + 10).Take(80))
        ' The S01 sample opened by the helper is not used; only the reference it sets matters
        ' here.
        withRefAndSample(Sub(ref, ignored)
                             Dim smp As ringChain = OpenSample(path)
                             Try
                                 Dim report As String = ProgramHarness.OnUI(Function()
                                                                                Handler(smp.frm, "cmdDoKorr_MouseDown", smp.frm.cmdDoKorr, LeftClick)
                                                                                Return smp.frm.txtReport.Text
                                                                            End Function)
                                 ' Relative year 10 against the reference dated 2010 gives 2000 as
                                 ' the proposed year.
                                 Assert.Contains("There is a possible match at relative year 10  i.e. at  2000", report)
                                 Assert.Equal("Proposed year 2000", ProgramHarness.OnUI(Function() smp.frm.cmdDate.Text))
                                 Dim offered As String = Nothing
                                 Using New DialogAnswer("frmDate", Sub(f)
                                                                       ' Captured while the dialog is open. cmdDate_Click
                                                                       ' returns only after the dialog has closed, so
                                                                       ' offered is set by the time it is checked.
                                                                       offered = AllControls(f).OfType(Of TextBox).First().Text
                                                                       AllControls(f).OfType(Of CheckBox).First().Checked = True
                                                                       AllControls(f).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                                                   End Sub)
                                     ProgramHarness.OnUI(Sub() Handler(smp.frm, "cmdDate_Click", smp.frm.cmdDate, EventArgs.Empty))
                                 End Using
                                 Assert.Equal("2000", offered)
                                 Assert.True(smp.dated)
                                 Assert.Equal(2000, smp.yearDated)
                             Finally
                                 CloseWindows(smp)
                             End Try
                         End Sub)
    End Sub

    ' ---- Ring edits ----

    <Fact>
    Public Sub RightClickOnTheCurveInsertsAZeroRingThatCanBeRemovedAgain()
        withRefAndSample(Sub(ref, smp)
                             Dim rings As Integer = smp.rings
                             ProgramHarness.OnUI(Sub()
                                                     smp.frm.SSTab1.SelectedIndex = 1
                                                     ' The x of ring 20 on the plot.
                                                     Dim parms As Object() = {20, 0.0F}
                                                     Handler(smp.frm, "XAtRingIndex", parms)
                                                     ' A right click at that x, and y 20, on the plot
                                                     ' inserts a zero ring there.
                                                     Handler(smp.frm, "pBox_MouseDown", smp.frm.pBox, New MouseEventArgs(MouseButtons.Right, 1, CInt(parms(1)), 20, 0))
                                                 End Sub)
                             Assert.Equal(rings + 1, smp.rings)
                             ' Exactly one ring among 1 to rings has width 0 after the insertion.
                             Assert.Equal(1, Enumerable.Range(1, smp.rings).Count(Function(i) smp.Rwidth(i) = 0))
                             Assert.True(ProgramHarness.OnUI(Function() smp.frm.formInfo.unSaved))
                             ' Shift + right-click takes the zero ring out again.
                             Dim zeroAt As Integer = Enumerable.Range(1, smp.rings).First(Function(i) smp.Rwidth(i) = 0)
                             ' The index passed is one less than the ring's array position: a zero
                             ' ring at Rwidth(21) gets 20. The -1 removes that ring.
                             Assert.True(ProgramHarness.OnUI(Function() smp.insertOrRemoveZERO_Ring(-1, zeroAt - 1)))
                             Assert.Equal(rings, smp.rings)
                         End Sub)
    End Sub

    <Fact>
    Public Sub RemovingANonZeroRingAddsItsWidthToTheOlderNeighbour()
        Dim smp As ringChain = OpenSample(ProgramHarness.Sample("cdendro", "S02.wid"))
        Try
            Dim rings As Integer = smp.rings
            ' Ring 10 is at Rwidth(11) and its older neighbour at Rwidth(12); after the removal
            ' that neighbour moves to index 11 holding w10 + w11.
            Dim w10 As Single = smp.Rwidth(11), w11 As Single = smp.Rwidth(12)
            Dim ok As Boolean
            Using New DialogAnswer("frmRemoveNonZeroRing", Sub(f)
                                                               CType(f, frmRemoveNonZeroRing).rdAddToOlder.Checked = True
                                                               CType(f, frmRemoveNonZeroRing).cmdOK.PerformClick()
                                                           End Sub)
                ' Runs on the default instance of the form, which shows the dialog answered above
                ' and returns whether the ring was removed.
                ok = ProgramHarness.OnUI(Function() CDendro94TRIAL.My.MyProject.Forms.frmRemoveNonZeroRing.removeNonZeroRing(smp, 10))
            End Using
            Assert.True(ok)
            Assert.Equal(rings - 1, smp.rings)
            Assert.Equal(w10 + w11, smp.Rwidth(11), 3)
            ' The width is rounded to two decimals with a dot as the separator, so the text does
            ' not depend on the machine's culture.
            Assert.Contains("Ring 10 (width=" & Math.Round(w10, 2).ToString(Globalization.CultureInfo.InvariantCulture) & ") was removed.", smp.decHeader.comment(True))
        Finally
            CloseWindows(smp)
        End Try
    End Sub

    <Fact>
    Public Sub ANonZeroRingOfAPosFileIsLeftToCooRecorder()
        withRefAndSample(Sub(ref, smp)
                             Dim rings As Integer = smp.rings
                             ' What a Shift + right-click on a ring of a .pos sample that is not a zero ring comes to.
                             Assert.False(ProgramHarness.OnUI(Function() smp.insertOrRemoveZERO_Ring(-1, 20)))
                             Assert.Equal(rings, smp.rings)
                         End Sub)
    End Sub

    <Fact>
    Public Sub ACorridorSampleShiftsTheCurveToTheNarrowestWidthAskedFor()
        Dim smp As ringChain = OpenSample(ProgramHarness.Sample("cdendro", "S02.wid"))
        Dim corridor As ringChain = Nothing
        ' The sort order is changed only for the menu call and put back both inside that call and
        ' in Finally.
        Dim sortBy As sortByT = p_sortBy
        Dim diff As Single
        Try
            ' Samples > Make sample from current Corridor data (offered while sorting by Corridor) asks in an input box.
            Using New DialogAnswer("Form", Sub(f)
                                               If Not AllControls(f).OfType(Of Label).Any(Function(l) l.Text.Contains("Set value for narrowest ring width")) Then Return
                                               AllControls(f).OfType(Of TextBox).First().Text = "1.5"
                                               AllControls(f).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                           End Sub)
                corridor = ProgramHarness.OnUI(Function()
                                                   p_sortBy = sortByT.eSORTBYCORRIDOR
                                                   ' The sample is activated before the menu handler
                                                   ' runs; the new window is then read from winOnTop.
                                                   smp.frm.Activate()
                                                   Handler(Program.Main(), "mnuMakeSampleFromCurrentCorridorData_Click", Nothing, EventArgs.Empty)
                                                   ' The gap between the first two display values of
                                                   ' the sample is taken for comparison with the new
                                                   ' sample's first two widths.
                                                   diff = smp.isDW(2) - smp.isDW(1)
                                                   p_sortBy = sortBy
                                                   Return Program.Main().winOnTop.myRingchain
                                               End Function)
            End Using
            Assert.EndsWith("S02_CORRIDOR", corridor.fullFileName)
            Assert.Equal(smp.rings, corridor.rings)
            ' The smallest width of the new sample is the 1.5 typed into the input box, within 3
            ' decimals.
            Assert.Equal(1.5F, Enumerable.Range(1, corridor.rings).Min(Function(i) corridor.Rwidth(i)), 3)
            ' Every ring keeps its difference to the next one.
            Assert.Equal(diff, corridor.Rwidth(2) - corridor.Rwidth(1), 3)
            ' The new sample exists only in its window and is not stored in a file.
            Assert.False(ProgramHarness.OnUI(Function() corridor.frm.storedInFile))
        Finally
            p_sortBy = sortBy
            CloseWindows(corridor, smp)
        End Try
    End Sub

    <Fact>
    Public Sub CreateSampleFromBlockAndReloadTheFile()
        Dim smp As ringChain = OpenSample(ProgramHarness.SampleCopy("cdendro", "S02.wid"))
        Dim block As ringChain = Nothing
        Dim reloaded As ringChain = Nothing
        Try
            Dim rings As Integer = smp.rings
            block = ProgramHarness.OnUI(Function()
                                            smp.frm.SSTab1.SelectedIndex = 1
                                            ' Block 1 runs from position 10 to 29, 29 - 10 + 1 =
                                            ' 20 rings, and starts at Rwidth(11), the array index
                                            ' one above the position.
                                            smp.frm.txt1StartAtYear.Text = "10"
                                            smp.frm.txt1BlockEnd.Text = "29"
                                            smp.frm.txt2StartAtYear.Text = "0"
                                            smp.frm.txt2BlockEnd.Text = "58"
                                            Handler(smp.frm, "cmdCreateSample_MouseDown", smp.frm.cmdCreateSample, LeftClick)
                                            Return Program.Main().winOnTop.myRingchain
                                        End Function)
            Assert.NotSame(smp, block)
            Assert.Equal(20, block.dWn)
            Assert.Equal(smp.Rwidth(11), block.Rwidth(1))
            Assert.EndsWith("S02_C", block.fullFileName)
            Assert.False(ProgramHarness.OnUI(Function() block.frm.storedInFile))
            ' Reload datafile: the sample comes back from its file, with its insertion undone.
            reloaded = ProgramHarness.OnUI(Function()
                                               ' The ring count that was read before is the one the
                                               ' reloaded file must show again.
                                               smp.insertOrRemoveZERO_Ring(1, 20)
                                               ' Marked saved and activated so the reload goes
                                               ' ahead as for a saved window.
                                               smp.frm.formInfo.unSaved = False
                                               smp.frm.Activate()
                                               smp.frm.cmdReload_Click()
                                               ' The reloaded sample is the chain with the same
                                               ' file name that is not the old chain.
                                               Return Application.OpenForms.OfType(Of frmSample).Select(Function(f) f.myRingchain).First(Function(c) c IsNot smp AndAlso c.fullFileName = smp.fullFileName)
                                           End Function)
            Assert.NotSame(smp, reloaded)
            Assert.Equal(smp.fullFileName, reloaded.fullFileName)
            Assert.Equal(rings, reloaded.rings)
            ' Reloading leaves the old chain without a form.
            Assert.Null(smp.frm)
        Finally
            ' CloseWindows skips the old chain, since its form is Nothing after the reload.
            CloseWindows(block, reloaded, smp)
        End Try
    End Sub

End Class
