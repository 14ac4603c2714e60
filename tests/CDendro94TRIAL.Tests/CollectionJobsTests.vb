Imports System.Reflection
Imports CDendro94TRIAL

''' <summary>Helpers for the collection job tests: open a collection as the program's command line does, run a
''' handler, answer one of the program's own modal dialogs or a file dialog the way a user would.</summary>
Friend Module CollectionTestHelpers

    ''' <summary>
    ''' Each read calls Program.Main again and returns what it gives back, so nothing is cached here
    ''' and every helper and test reaches the main window through this one call.
    ''' </summary>
    Friend ReadOnly Property MainForm As mdiDendro
        Get
            Return Program.Main()
        End Get
    End Property

    ''' <summary>Opens file as a collection through mdiDendro.openCollectionFiles (what the start command runs).</summary>
    Friend Function OpenCollection(ByVal file As String) As frmCollection
        ' The main window is fetched before the work is handed to ProgramHarness.OnUI; only the
        ' reflection call and the read of the active child happen inside the lambda.
        Dim m As mdiDendro = MainForm
        Return ProgramHarness.OnUI(Function()
                                       ' The name array has an empty slot at index 0 and the
                                       ' collection file at index 1; the 1 passed next to it in
                                       ' the Invoke call matches that second slot.
                                       Dim names() As String = {Nothing, file}
                                       ' openCollectionFiles isn't public, so it is found by
                                       ' reflection; if the name were wrong GetMethod would return
                                       ' Nothing and Invoke would fail, and any exception the
                                       ' method throws comes back wrapped in a
                                       ' TargetInvocationException.
                                       GetType(mdiDendro).GetMethod("openCollectionFiles", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m, New Object() {names, 1})
                                       ' The newly opened collection is expected to be the active
                                       ' MDI child; if another kind of window were in front, the
                                       ' CType would throw an InvalidCastException.
                                       Return CType(m.ActiveMdiChild, frmCollection)
                                   End Function)
    End Function

    ''' <summary>Calls the (maybe private) method name of o with args.</summary>
    Friend Function Run(ByVal o As Object, ByVal name As String, ParamArray args() As Object) As Object
        ' The method is picked by name and parameter count only, the first that GetMethods lists;
        ' two overloads with the same count could not be told apart, and First throws when nothing
        ' fits. For example, Run(f, "cmdNormalize_MouseDown", f.cmdNormalize, args) finds the
        ' two-parameter mouse handler.
        Dim m As MethodInfo = o.GetType().GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Return m.Invoke(o, args)
    End Function

    ''' <summary>The report text of a collection window.</summary>
    Friend Function Report(ByVal f As frmCollection) As String
        ' txtBody is a non-public field, read by reflection and converted with CStr; tests search
        ' this text for report lines and HTML fragments.
        Return CStr(GetType(frmCollection).GetField("txtBody", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
    End Function

    ''' <summary>Runs answer on the first visible form that fits, once, within 10 seconds. Call on the UI thread.</summary>
    Private Sub WhenShown(ByVal fits As Func(Of Form, Boolean), ByVal answer As Action(Of Form))
        ' The deadline uses the local clock; after ten seconds without a fitting form the helper
        ' gives up quietly, and the test then fails on its own assertions.
        Dim until As Date = Now.AddSeconds(10)
        ' A timer with a Tick event keeps firing while a modal dialog runs its own message loop,
        ' which is why the answer can be found after the caller has started the call that blocks
        ' on the dialog.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' On the last tick the timer is stopped first, so the Enabled check
                               ' below fails and a form that shows up after the deadline is never
                               ' answered.
                               If Now > until Then t.Stop()
                               Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso fits(x))
                               ' Stopping the timer before answer runs means a tick raised while
                               ' answer pumps messages, such as a nested dialog, cannot answer a
                               ' second time.
                               If f IsNot Nothing AndAlso t.Enabled Then
                                   t.Stop()
                                   answer(f)
                               End If
                           End Sub
        ' Starting the timer returns at once, so the caller registers the answer first and then
        ' triggers the dialog; the other order would block before the answer existed.
        t.Start()
    End Sub

    ''' <summary>When the program's modal form named formName shows, runs setup on it and presses its button btn.</summary>
    Friend Sub AnswerDialog(ByVal formName As String, ByVal btn As String, Optional ByVal setup As Action(Of Form) = Nothing)
        ' Only forms shown modally whose type name matches, in any case, are answered; windows
        ' opened with Show are passed over even when their name fits.
        WhenShown(Function(f) f.Modal AndAlso String.Equals(f.GetType().Name, formName, StringComparison.OrdinalIgnoreCase),
                  Sub(f)
                      If setup IsNot Nothing Then setup(f)
                      ' Find searches nested containers too; if no control has the name btn,
                      ' indexing the empty result throws, and what the click does to the dialog
                      ' depends on that button.
                      CType(f.Controls.Find(btn, True)(0), Button).PerformClick()
                  End Sub)
    End Sub

    ''' <summary>Answers the next open or save file dialog with the file name path.</summary>
    Friend Sub AnswerFileDialog(ByVal path As String)
        ' The open or save dialog is recognised by its form type name DialogForm, so this helper
        ' only answers file dialogs that are managed forms of that type.
        WhenShown(Function(f) f.GetType().Name = "DialogForm",
                  Sub(f)
                      ' The file name goes into the box whose type is exactly ComboBox and whose
                      ' text holds no "*", which passes over a box that shows a filter pattern.
                      f.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("*")).Text = path
                      ' The first button labelled Save or Open is pressed, whichever kind of file
                      ' dialog this is.
                      f.Controls.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                  End Sub)
    End Sub

    ''' <summary>Answers the next input box with text.</summary>
    Friend Sub AnswerInputBox(ByVal text As String)
        ' An input box is told apart from the program's own dialogs because its type is Form
        ' itself, not a subclass, and it holds a text box.
        WhenShown(Function(f) f.Modal AndAlso f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox).Any(),
                  Sub(f)
                      f.Controls.OfType(Of TextBox).First().Text = text
                      ' The first text box gets the answer and the button labelled OK confirms it;
                      ' a box with no such button makes First throw.
                      f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                  End Sub)
    End Sub

    ''' <summary>Checked state of each member row, as "ID:True".</summary>
    Friend Function Checks(ByVal f As frmCollection) As String
        ' Concatenating a Boolean writes True or False, so three members with only the second
        ' ticked give "TST001:False,TST002:True,TST003:False".
        Return String.Join(",", f.LstVSamples.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ":" & i.Checked))
    End Function

    ''' <summary>A copy of the sample files in a new temporary folder, that folder.</summary>
    Friend Function Dir(ParamArray names() As String) As String
        ' SampleCopy returns the path of a copied file; only its folder is kept, and tests combine
        ' that folder with each sample name.
        Return IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("cdendro", names))
    End Function

End Module

''' <summary>
''' Test parallelization is switched off for the assembly, so these tests run one after another and
''' share the one main window that MainForm returns.
''' </summary>
Public Class CollectionJobsTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with all windows closed,
    ''' even if an earlier test failed before its own cleanup.
    ''' </summary>
    Public Sub New()
        CloseAllWindows(MainForm)
    End Sub

    ''' <summary>
    ''' The sample is loaded with format NOTYPE, and its window's cmdSetRef_Click makes it the
    ''' reference; the chain is returned so a test can check the reference afterwards.
    ''' </summary>
    Private Shared Function SetReference(ByVal file As String) As ringChain
        Dim m As mdiDendro = MainForm
        Return ProgramHarness.OnUI(Function()
                                       Dim ft As treelib.fileTypeT = treelib.fileTypeT.NOTYPE
                                       Dim canc As Boolean
                                       Dim ref As ringChain = m.loadSampleDataFile(file, ft, canc)
                                       ref.frm.cmdSetRef_Click(False)
                                       Return ref
                                   End Function)
    End Function

    <Fact>
    Public Sub MembersAreCheckedDeletedOpenedAndCopiedToTheTarget()
        Dim d As String = Dir("COLL.rwl")
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        Dim m As mdiDendro = MainForm
        Try
            Dim msgs = ProgramHarness.MessagesDuring(
                Sub()
                    ' With nothing checked, ticking row 0 and inverting leaves it unticked and
                    ' ticks the other two; checking all then gives 3.
                    f.cmdUncheckAll.PerformClick()
                    Assert.Equal(0, f.checkedMembers)
                    f.LstVSamples.Items(0).Checked = True
                    f.cmdInvertCheck.PerformClick()
                    Assert.Equal("TST001:False,TST002:True,TST003:True", Checks(f))
                    f.cmdCheckAll.PerformClick()
                    Assert.Equal(3, f.checkedMembers)

                    ' Selecting and focusing row 1 makes TST002 the member that
                    ' openSelectedMembers opens; its window title then shows the member name and
                    ' its dating, 1915 to 2010.
                    f.LstVSamples.Items(1).Selected = True
                    f.LstVSamples.Items(1).Focused = True
                    f.openSelectedMembers()
                    Assert.Contains("TST002 of", m.ActiveMdiChild.Text)
                    Assert.Contains("Dated to 1915 - 2010", m.ActiveMdiChild.Text)
                    ' The opened sample window took the front, so the collection is activated
                    ' again before the delete button removes the selected TST002 row.
                    f.Activate()
                    f.cmdDelMember.PerformClick()
                    Assert.Equal("TST001:True,TST003:True", Checks(f))

                    ' Making the new collection takes the front, so COLL is activated again; the
                    ' copy is run from that window to the new target.
                    Dim target As dendroCollection = m.mnuNewCollection_Click("Target")
                    f.Activate()
                    ' The offset dialog is modal and blocks the menu call, so its answer is
                    ' registered first; rdb2 and chkDateTarget are ticked before OK is pressed.
                    AnswerDialog("frmOffset", "cmdOk", Sub(o)
                                                           CType(o.Controls.Find("rdb2", True)(0), RadioButton).Checked = True
                                                           CType(o.Controls.Find("chkDateTarget", True)(0), CheckBox).Checked = True
                                                       End Sub)
                    m.mnuCopyMembersToTarget_Click(Nothing, EventArgs.Empty)
                    Assert.True(target.dated)
                    ' The target is dated to the youngest year of the copied members: TST001 ends
                    ' 2005 (offset 0) and TST003, 60 rings at offset 5, ends 2000, giving the
                    ' offsets checked next.
                    Assert.Equal(2005, target.yearDated)
                    Assert.Equal("TST001:    0 -  104,TST003:    5 -   64", String.Join(",", target.frm.LstVSamples.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ":" & i.SubItems(2).Text)))
                End Sub)
            ' The messages shown while the action ran are gathered and checked after it returns,
            ' here for the count of copied members.
            Assert.Contains("2 samples copied.", msgs)
        Finally
            ' Closing everything in Finally keeps a failed assertion from leaving windows open,
            ' even though the next constructor closes them as well.
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub UncheckTooLowOverlapAsksTheLimitAndTestsAgainstTheReference()
        Dim d As String = Dir("COLL.rwl", "REF01.wid")
        SetReference(IO.Path.Combine(d, "REF01.wid"))
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        Dim m As mdiDendro = MainForm
        Try
            ProgramHarness.OnUI(Sub()
                                    ' The input box asks for the smallest overlap; with 90 rings
                                    ' asked, TST001 and TST002 stay ticked and only TST003 is
                                    ' unticked.
                                    AnswerInputBox("90")
                                    m.mnuUncheckTooLowOverlap_Click(Nothing, EventArgs.Empty)
                                    ' TST003 overlaps the reference by 59 rings only
                                    Assert.Equal("TST001:True,TST002:True,TST003:False", Checks(f))
                                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub MeanValueSampleBecomesTheReferenceAndAllMembersArePlotted()
        Dim d As String = Dir("COLL.rwl")
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        Dim m As mdiDendro = MainForm
        Try
            ProgramHarness.OnUI(
                Sub()
                    ' The mouse handler isn't public, so it is called through Run; the left button
                    ' builds the mean value sample, 110 years ending 2010, which spans TST001
                    ' (1901 to 2005) and TST002 (1915 to 2010), and makes it the reference.
                    Run(f, "cmdNormalize_MouseDown", f.cmdNormalize, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                    Dim mean As ringChain = f.myCollection.myRingchain
                    Assert.Equal(110, mean.years)
                    Assert.Equal(2010, mean.yearDated)
                    Assert.Same(mean, m.refChain)

                    f.Activate()
                    ' Plotting the members in parallel keeps the same mean sample and sets its
                    ' flag for plotting collection members.
                    f.cmdPlotParallel.PerformClick()
                    Assert.Same(mean, f.myCollection.myRingchain)
                    Assert.True(mean.plotCollectionMembers)

                    ' right click: a new mean value sample window, named in the alias dialog
                    f.Activate()
                    ' The alias dialog is modal, so its answer, the name NewMean, is registered
                    ' before the right-button press that opens it.
                    AnswerDialog("frmSet2AliasName", "cmdOK", Sub(a) CType(a.Controls.Find("txtNewName", True)(0), TextBox).Text = "NewMean")
                    Run(f, "cmdNormalize_MouseDown", f.cmdNormalize, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                    ' The collection now holds a new mean sample, while the earlier one keeps its
                    ' window.
                    Assert.NotSame(mean, f.myCollection.myRingchain)
                    Assert.NotNull(mean.frm)
                    Assert.Contains("NewMean", f.myCollection.myRingchain.frm.Text)
                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub ReferenceCurveFromABigDecadalFile()
        ' a .rwc (rwl with latewood) file: the menu gives no format, the extension names it
        Dim d As String = Dir("COLL.rwc")
        Dim m As mdiDendro = MainForm
        Try
            ProgramHarness.OnUI(Sub()
                                    ' The file dialog opens inside the menu handler, so the answer
                                    ' with the .rwc path is registered before the handler is
                                    ' called.
                                    AnswerFileDialog(IO.Path.Combine(d, "COLL.rwc"))
                                    m.mnuCreateRefofDec_Click(Nothing, EventArgs.Empty)
                                    Assert.NotNull(m.refChain)
                                    Assert.Equal(110, m.refChain.years)
                                    Assert.Equal(2010, m.refChain.yearDated)
                                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub EveryMemberIsTestedTowardsTheReference()
        Dim d As String = Dir("COLL.rwl", "REF01.wid")
        ' The reference chain is kept so the test can check that it is dated to 2010 again after
        ' the test against an undated reference.
        Dim ref As ringChain = SetReference(IO.Path.Combine(d, "REF01.wid"))
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        Try
            ProgramHarness.OnUI(
                Sub()
                    f.chkWithCondensedReport.Checked = True
                    Run(f, "cmdTowRef_MouseDown", f.cmdTowRef, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                    Dim rep As String = Report(f)
                    ' In the condensed report a member's row has fixed columns; here TST001 shows
                    ' 105 rings, offset 5, overlap 104, CC 0.95 and T 31.3.
                    Assert.Contains("TST001   105      5  104   0.95  31.3", rep)
                    Assert.Contains("All member offsets are at points of best match!", rep)
                    Assert.Contains("based on 3 members", rep)
                    ' Row 2 is TST003; sub-items 8 to 10 hold CC, T and overlap, so its 59-ring
                    ' overlap shows here as well.
                    Dim row As ListViewItem = f.LstVSamples.Items(2)
                    Assert.Equal("TST003|0.95|24.1|59", row.Text & "|" & row.SubItems(8).Text & "|" & row.SubItems(9).Text & "|" & row.SubItems(10).Text)

                    ' "...undated ref.": the reference is undated for that test only
                    f.clearReport()
                    ' The report is cleared first, so the heading found next can only come from
                    ' this second run.
                    Run(f, "cmdTowUndatedRef_MouseDown", f.cmdTowUndatedRef, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                    Assert.Contains("BASED ON MEMBER OFFSET RELATIVE TO BEST MATCH", Report(f))
                    Assert.True(ref.dated)
                    Assert.Equal(2010, ref.yearDated)
                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub BlockCheckingReportsTheLowestScoreOfTheBestMatchesOnly()
        Dim d As String = Dir("COLL.rwl", "REF01.wid")
        SetReference(IO.Path.Combine(d, "REF01.wid"))
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        ' The sort setting and block length are shared globals, so they are saved here and put
        ' back in Finally for the tests that follow.
        Dim byTTest As Boolean = selectorsGlobal(p_sortBy).doSortByTTest, blockLng As Integer = parameters.p_collec_BlockLng
        Try
            ProgramHarness.OnUI(
                Sub()
                    ' sorted by correlation (not T-test), blocks of 20 rings
                    selectorsGlobal(p_sortBy).doSortByTTest = False
                    parameters.p_collec_BlockLng = 20
                    f.chkBlockCheck.Checked = True
                    Run(f, "cmdTowRef_MouseDown", f.cmdTowRef, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                    ' The report is cut at the block-match heading and split at LF; each row still
                    ' ends in a CR, which the split inside cells removes.
                    Dim rows() As String = Report(f).Substring(Report(f).IndexOf("Number of matches grouped")).Split(CChar(vbLf))
                    ' The first 18 characters of a row are its label; the rest splits into one
                    ' cell per column, so row 2 holds match counts and rows 5 and 7 the scores
                    ' compared below.
                    Dim cells = Function(ix As Integer) rows(ix).Substring(18).Split({" "c, ChrW(13)}, StringSplitOptions.RemoveEmptyEntries)
                    ' a gap column with a single best match has its score as both highest and lowest
                    Dim ones = Enumerable.Range(0, 13).Where(Function(c) cells(2)(c) = "1").ToList()
                    Assert.NotEmpty(ones)
                    ' Assert.Equal compares the two sequences item by item, column by column.
                    Assert.Equal(ones.Select(Function(c) cells(5)(c)), ones.Select(Function(c) cells(7)(c)))
                End Sub)
        Finally
            selectorsGlobal(p_sortBy).doSortByTTest = byTTest
            parameters.p_collec_BlockLng = blockLng
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub BadMatchingMembersAreUncheckedAndCancelRestoresThem()
        Dim d As String = Dir("COLL.rwl", "REF01.wid")
        SetReference(IO.Path.Combine(d, "REF01.wid"))
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        Try
            ProgramHarness.OnUI(
                Sub()
                    f.btnSelectMembers.PerformClick()
                    Assert.True(f.panSelectBestMembers.Visible)
                    ' Opening the panel fills in the reference's last year, 2010, as the year to
                    ' test against.
                    Assert.Equal("2010", f.txtYear.Text)
                    f.txtMinOverlap.Text = "90"
                    f.cmdSelectNow.PerformClick()
                    Assert.Equal("TST001:True,TST002:True,TST003:False", Checks(f))
                    ' tested as if the reference ended a year later, nothing matches
                    f.txtMinOverlap.Text = "50"
                    ' Moving the year to 2011 shifts every member one year off its match, so even
                    ' with a 50-ring overlap none is kept.
                    f.txtYear.Text = "2011"
                    f.cmdSelectNow.PerformClick()
                    Assert.Equal("TST001:False,TST002:False,TST003:False", Checks(f))
                    ' Cancel puts back the ticks as they were before the panel opened and hides
                    ' the panel.
                    f.cmdCancel.PerformClick()
                    Assert.Equal("TST001:True,TST002:True,TST003:True", Checks(f))
                    Assert.False(f.panSelectBestMembers.Visible)
                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub EachMemberIsTestedTowardsTheRest()
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(Dir("COLL.rwl"), "COLL.rwl"))
        Try
            ProgramHarness.OnUI(Sub()
                                    f.cmdTowRest.PerformClick()
                                    Dim rep As String = Report(f)
                                    Assert.Contains("and the rest of the checked members of that collection", rep)
                                    ' Tested against the rest of the members, TST003 shows 60
                                    ' rings, offset 10, overlap 59, CC 0.97 and T 27.9.
                                    Assert.Contains("TST003    60     10   59   0.97  27.9", rep)
                                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub CrossCorrelationMatricesOfMembersAndToTargetMembers()
        Dim d As String = Dir("COLL.rwl", "REF01.wid", "MYCOLL.fil")
        ' MYCOLL is opened and set as target before COLL is opened, so COLL is the active window
        ' when its buttons are pressed.
        Dim t As frmCollection = OpenCollection(IO.Path.Combine(d, "MYCOLL.fil"))
        ProgramHarness.OnUI(Sub() t.cmdSetTarget_Click())
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        Try
            ProgramHarness.OnUI(
                Sub()
                    ' The cross-correlation dialog is accepted with its defaults; the report is
                    ' HTML, so the test looks for table cells and non-breaking spaces.
                    AnswerDialog("frmCCSpec", "cmdOK")
                    f.cmdShowCrossCorr.PerformClick()
                    ' TST001 against TST002: corr 0.94, T 25.5, overlap 90
                    Assert.Contains("<tr><td>TST001</td><td  align=""right"">105</td>", Report(f))
                    Assert.Contains("&nbsp;&nbsp;0.94&nbsp;25.5&nbsp;&nbsp;&nbsp;90", Report(f))
                    f.clearReport()
                    ' A separate dialog is answered for the comparison to the target's members,
                    ' after the report is cleared.
                    AnswerDialog("frmCCToTarget", "cmdOK")
                    f.cmdShowCorrToTargetMembers.PerformClick()
                    Assert.Contains("COLL compared to MYCOLL", Report(f))
                    Assert.Contains("<td>REF01</td><td nowrap bgcolor=""#693122"" align=""right""><font color=""#C0C0C0"">&nbsp;&nbsp;0.95&nbsp;31.3&nbsp;&nbsp;104&nbsp;2005T", Report(f))
                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    Private Shared Function SeedTarget(ByVal d As String) As frmCollection
        ' The seed target holds REF01 at offsets 0 to 119 and is dated 2010; offsets count back
        ' from that year, so TST001 ending 2005 lands at 5 and TST002 ending 2010 at 0.
        IO.File.WriteAllText(IO.Path.Combine(d, "SEED.fil"), "#DENDRO" & vbCrLf & "#C DATED 2010" & vbCrLf & "REF01.wid  0 - 119  #C#" & vbCrLf)
        Dim t As frmCollection = OpenCollection(IO.Path.Combine(d, "SEED.fil"))
        ' Setting the new collection as target is what makes the add and copy jobs write into it.
        ProgramHarness.OnUI(Sub() t.cmdSetTarget_Click())
        Return t
    End Function

    Private Shared Function Offsets(ByVal f As frmCollection) As String
        ' Only the ends of the offset column are trimmed, so inner padding stays, as in "TST001:5
        ' -  109".
        Return String.Join(",", f.LstVSamples.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ":" & i.SubItems(2).Text.Trim()))
    End Function

    <Fact>
    Public Sub BestMembersAreAddedToTheTargetAtTheirMatch()
        Dim d As String = Dir("COLL.rwl", "REF01.wid")
        Dim t As frmCollection = SeedTarget(d)
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        Try
            ProgramHarness.OnUI(
                Sub()
                    ' With chkStop off the candidates are added in one run without stopping;
                    ' chkExtendedMg is ticked as well.
                    AnswerDialog("frmAddSpec", "cmdOK", Sub(a)
                                                            CType(a.Controls.Find("chkStop", True)(0), CheckBox).Checked = False
                                                            CType(a.Controls.Find("chkExtendedMg", True)(0), CheckBox).Checked = True
                                                        End Sub)
                    f.cmdTryAddMembers.PerformClick()
                    Assert.Equal("REF01:0 -  119,TST001:5 -  109,TST002:0 -   95", Offsets(t))
                    ' Added members are unticked in the source; TST003 stays ticked because it
                    ' wasn't added.
                    Assert.Equal("TST001:False,TST002:False,TST003:True", Checks(f))
                    Assert.Matches("TST002 +96 rings added at   0  dated  1915 to  2010", Report(f))
                    ' TST003 overlaps by 59 rings, below the 70 asked for
                    Assert.Matches("TST003 +not added: Olap", Report(f))
                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub AnEmptyBlockwiseLengthLeftUntickedDoesNotStopTheRun()
        Dim d As String = Dir("COLL.rwl", "REF01.wid")
        Dim t As frmCollection = SeedTarget(d)
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        Try
            ProgramHarness.OnUI(
                Sub()
                    ' The block length is emptied while blockwise matching is on and then
                    ' unticked; the run must still add the same two members as without blockwise
                    ' matching.
                    AnswerDialog("frmAddSpec", "cmdOK", Sub(a)
                                                            CType(a.Controls.Find("chkStop", True)(0), CheckBox).Checked = False
                                                            Dim blockwise = CType(a.Controls.Find("chkBlockwiseMatching", True)(0), CheckBox)
                                                            blockwise.Checked = True
                                                            a.Controls.Find("txtBlockwiseLength", True)(0).Text = ""
                                                            blockwise.Checked = False
                                                        End Sub)
                    f.cmdTryAddMembers.PerformClick()
                    Assert.Equal("REF01:0 -  119,TST001:5 -  109,TST002:0 -   95", Offsets(t))
                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    ''' <summary>Answers the program's file format question once per button in btns, in order.</summary>
    Private Shared Sub AnswerFormats(ParamArray btns() As String)
        ' Each answer's setup registers the answer for the next button before its own button is
        ' pressed, so four buttons answer four questions in turn; an empty list registers nothing.
        If btns.Length > 0 Then AnswerDialog("frmOpenAsFileType", btns(0), Sub(a) AnswerFormats(btns.Skip(1).ToArray()))
    End Sub

    <Fact>
    Public Sub ABlockIsMatchedWhenTheFormatQuestionOfItsReloadIsCancelled()
        Dim d As String = Dir("COLL.rwl", "REF01.wid")
        Dim t As frmCollection = SeedTarget(d)
        ' TST001 (1901-2005) with its 25 oldest rings reversed, in a file whose format the program asks at each load:
        ' opening, matching, reloading for the block (cancelled) and adding
        Dim w = IO.File.ReadAllLines(IO.Path.Combine(d, "COLL.rwl")).Where(Function(l) l.StartsWith("TST001")).SelectMany(Function(l) l.Split(" "c).Where(Function(x) x <> "").Skip(2)).Where(Function(x) x <> "999")
        ' S07.raw gets three header lines and then 105 values, the first 25 in reverse order, so
        ' only the rest still fit the reference.
        IO.File.WriteAllLines(IO.Path.Combine(d, "S07.raw"), {"SITE A", "TREE 07", "105"}.Concat(w.Take(25).Reverse()).Concat(w.Skip(25)))
        IO.File.WriteAllText(IO.Path.Combine(d, "CAND.fil"), "#DENDRO" & vbCrLf & "S07.raw  0 - 104  #C#" & vbCrLf)
        ' The answers are registered before the collection opens, because the first format
        ' question comes while it loads.
        ProgramHarness.OnUI(Sub() AnswerFormats("cmdOK", "cmdOK", "cmdCancel", "cmdOK"))
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "CAND.fil"))
        Try
            ProgramHarness.OnUI(
                Sub()
                    AnswerDialog("frmAddSpec", "cmdOK", Sub(a)
                                                            CType(a.Controls.Find("chkStop", True)(0), CheckBox).Checked = False
                                                            ' Blockwise matching uses blocks of 80 rings and
                                                            ' asks for CC 0.9 at least.
                                                            CType(a.Controls.Find("chkBlockwiseMatching", True)(0), CheckBox).Checked = True
                                                            a.Controls.Find("txtBlockwiseLength", True)(0).Text = "80"
                                                            a.Controls.Find("txtBestCorr", True)(0).Text = "0.9"
                                                        End Sub)
                    f.cmdTryAddMembers.PerformClick()
                    ' the whole sample misses CC 0.9; its youngest 80 rings, tested as the block, match at offset 5
                    Assert.Equal("REF01:0 -  119,S07:5 -  109", Offsets(t))
                    ' The block matches at offset 5, so the whole sample is added and dated 1901
                    ' to 2005.
                    Assert.Contains("added at   5  dated  1901 to  2005  with CC=0.95 T=26.8", Report(f))
                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub IncrementalModeOpensEachCandidateAndContinuesAfterAdding()
        Dim d As String = Dir("COLL.rwl", "REF01.wid")
        Dim t As frmCollection = SeedTarget(d)
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        Dim m As mdiDendro = MainForm
        Try
            ProgramHarness.OnUI(
                Sub()
                    ' the target's mean value sample is the reference the candidates are matched to
                    Run(t, "cmdNormalize_MouseDown", t.cmdNormalize, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                    Assert.Same(t.myCollection.myRingchain, m.refChain)
                    f.Activate()
                    ' With chkStop ticked each candidate is opened in its own sample window and
                    ' the run waits there.
                    AnswerDialog("frmAddSpec", "cmdOK", Sub(a) CType(a.Controls.Find("chkStop", True)(0), CheckBox).Checked = True)
                    f.cmdTryAddMembers.PerformClick()
                    Assert.Contains("TST001 of COLL.rwl", m.ActiveMdiChild.Text)
                    Assert.Contains("NEXT CANDIDATE FOR ADDITION  TTest=31.3 at offset 5", m.ActiveMdiChild.Text)
                    ' The offset dialog comes up after the add button is pressed, so its answer,
                    ' add and get next, is registered first.
                    AnswerDialog("frmOffset", "cmdAddAndGetNext")
                    CType(m.ActiveMdiChild, frmSample).cmdAddToCollection2.PerformClick()
                    ' After TST001 is added at offset 5, the next candidate, TST002, opens with
                    ' its best match at offset 0.
                    Assert.Equal("REF01:0 -  119,TST001:5 -  109", Offsets(t))
                    Assert.Contains("TST002 of COLL.rwl", m.ActiveMdiChild.Text)
                    Assert.Contains("NEXT CANDIDATE FOR ADDITION  TTest=33.2 at offset 0", m.ActiveMdiChild.Text)
                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

End Class
