Imports CDendro94TRIAL
Imports System.Reflection

''' <summary>
''' What a user does in the program's own dialogs, for the tests: types a file name into the next file dialog and presses
''' Open/Save, or works in the next shown dialog of a given type.
''' </summary>
Friend Module UserAtDialogs

    ''' <summary>Runs act on the UI thread on the next visible form that pick finds (polled; given up after 30 s).</summary>
    Private Sub whenShown(ByVal pick As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        ' The first open form is used only as the target of BeginInvoke, so the form work runs on
        ' the UI thread.
        Dim main As Form = Application.OpenForms(0)
        Dim until As Date = Now.AddSeconds(30)
        ' t is declared before the timer is built so that the callback can refer to it and use
        ' Nothing as a "done" flag.
        Dim t As System.Threading.Timer = Nothing
        ' The thread pool timer fires after 250 ms and then every 250 ms. Every tick hands its
        ' work to the UI thread, because the forms may only be touched there.
        t = New System.Threading.Timer(
            Sub()
                main.BeginInvoke(New Action(
                    Sub()
                        ' A tick that was queued before the timer was disposed can still run;
                        ' returning here makes act run at most once.
                        If t Is Nothing Then Exit Sub
                        Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso pick(x))
                        ' The search keeps polling until the deadline passes. After 30 s the timer
                        ' is disposed and act is never run.
                        If f Is Nothing AndAlso Now < until Then Exit Sub
                        t.Dispose() : t = Nothing
                        If f IsNot Nothing Then
                            Try
                                ' An exception from act is only written to the console, so it does
                                ' not escape into the program's message loop. The test then fails
                                ' on its own assertions.
                                act(f)
                            Catch ex As Exception
                                Console.WriteLine("UserAtDialogs: " & ex.ToString())
                            End Try
                        End If
                    End Sub))
            End Sub, Nothing, 250, 250)
    End Sub

    ''' <summary>The next file dialog gets typed as its file name and Open/Save pressed.</summary>
    Public Sub AnswerNextFileDialog(ByVal typed As String)
        ' The form is matched by its type name and not by type, because the tests cannot refer to
        ' that class.
        whenShown(Function(f) f.GetType().Name = "DialogForm",
                  Sub(f)
                      ' The form's private owner field gives the FileDialog, whose private fields
                      ' are the file name box and the Open/Save button.
                      Dim dlg As Object = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                      ' If a field name is not found, GetField returns Nothing and GetValue
                      ' throws. whenShown's catch then logs the exception instead of failing the
                      ' test.
                      Dim part = Function(n As String) GetType(FileDialog).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg)
                      CType(part("fileNameComboBox"), ComboBox).Text = typed
                      CType(part("openSaveButton"), Button).PerformClick()
                  End Sub)
    End Sub

    ''' <summary>The next shown dialog of type T gets act done to it.</summary>
    Public Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        ' TypeOf also matches forms that derive from T.
        whenShown(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>Calls a method of the program that is not visible to the tests (the one a menu handler calls).</summary>
    Public Function CallHidden(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        ' The first instance method with that name and that many arguments is chosen, so overloads
        ' are told apart only by their count. Shared methods are not searched, and First throws if
        ' nothing matches.
        Dim mi As MethodInfo = target.GetType().GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).
            First(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length)
        ' Invoke wraps an exception thrown by the called method in a TargetInvocationException.
        Return mi.Invoke(target, args)
    End Function

    Public Function Collections() As List(Of frmCollection)
        ' OpenForms is read on the UI thread, and disposed forms are left out of the list.
        Return ProgramHarness.OnUI(Function() Application.OpenForms.OfType(Of frmCollection).Where(Function(f) Not f.IsDisposed).ToList())
    End Function

    Public Function Samples() As List(Of frmSample)
        Return ProgramHarness.OnUI(Function() Application.OpenForms.OfType(Of frmSample).Where(Function(f) Not f.IsDisposed).ToList())
    End Function

    ''' <summary>Samples > Close all windows (unsaved windows are let go), so the next test starts clean.</summary>
    Public Sub CloseAllWindows(ByVal main As mdiDendro)
        ProgramHarness.OnUI(Sub() main.mnuCloseAll_Click(Nothing, Nothing))
    End Sub

End Module

Public Class OpenJobsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates one instance per test, so Program.Main runs before each test and Dispose
    ''' closes all windows after it.
    ''' </summary>
    Private ReadOnly main As mdiDendro = Program.Main()

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAllWindows(main)
    End Sub

    Private Function OpenThroughMenu(ByVal item As ToolStripMenuItem, ByVal path As String) As List(Of String)
        ' The file dialog answer must be armed before the click, because the click blocks while
        ' the dialog is shown.
        AnswerNextFileDialog(path)
        Return ProgramHarness.MessagesDuring(Sub() item.PerformClick())
    End Function

    <Theory>
    <InlineData("S01.pos", 60, False, 0, 1.88)>
    <InlineData("S02.wid", 60, False, 0, 1.12)>
    <InlineData("S03.d12", 60, True, 2000, 1.88)>
    <InlineData("S04.datw", 60, False, 0, 1.12)>
    <InlineData("S05.d", 60, True, 1990, 1.12)>
    <InlineData("S06.cat", 60, True, 1990, 1.12)>
    <InlineData("CHR01.crn", 120, True, 2010, 0.29)>
    <InlineData("ONE.rwl", 105, True, 2005, 0.79)>
    <InlineData("ONE.fh", 105, True, 2005, 0.79)>
    Public Sub SamplesOpenEachSingleSampleFormatInASampleWindow(file As String, rings As Integer, dated As Boolean, year As Integer, youngest As Single)
        Dim dir As String = IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("cdendro", "COLL.rwl", "COLL.fh", "CHR01.crn", "S01.pos", "S02.wid", "S03.d12", "S04.datw", "S05.d", "S06.cat"))
        ' single-sample .rwl and .fh: the first sample of the collection files
        IO.File.WriteAllLines(IO.Path.Combine(dir, "ONE.rwl"), IO.File.ReadAllLines(IO.Path.Combine(dir, "COLL.rwl")).Where(Function(l) l.StartsWith("TST001")))
        ' The split by "HEADER:" gives an empty part first and then one part per sample. For
        ' example, "HEADER:a HEADER:b" splits to {"", "a ", "b"}, and (1) is the first sample's
        ' block, which gets its prefix back.
        IO.File.WriteAllText(IO.Path.Combine(dir, "ONE.fh"), "HEADER:" & IO.File.ReadAllText(IO.Path.Combine(dir, "COLL.fh")).Split({"HEADER:"}, StringSplitOptions.None)(1))

        Dim msgs = OpenThroughMenu(main.mnuOpenSingleSampleFiles, IO.Path.Combine(dir, file))

        Assert.Empty(msgs)
        Dim opened As frmSample = Assert.Single(Samples())
        ' The values are read on the UI thread and packed into one array, so a single Assert.Equal
        ' compares all five and shows every difference.
        Dim got = ProgramHarness.OnUI(Function() New Object() {opened.myRingchain.rings, opened.myRingchain.dated, opened.myRingchain.yearDated, opened.myRingchain.Rwidth(1), opened.Visible})
        Assert.Equal(New Object() {rings, dated, year, youngest, True}, got)
    End Sub

    <Fact>
    Public Sub AMultiSampleRwlOpenedAsASampleIsReopenedAsACollection()
        Dim path As String = ProgramHarness.SampleCopy("cdendro", "COLL.rwl")

        Dim msgs = OpenThroughMenu(main.mnuOpenSingleRwlFile, path)

        ' The single-rwl menu detects the several samples, says so, and opens the file as a
        ' collection instead, so no sample window remains.
        Assert.Contains(path & " is a multi sample file! Will be loaded as a collection file.", msgs)
        Assert.Empty(Samples())
        Assert.Equal(3, ProgramHarness.OnUI(Function() Assert.Single(Collections()).myCollection.actualMembers))
    End Sub

    <Fact>
    Public Sub ALastRwlSampleWithoutAnEndMarkerKeepsItsRingsInThousandths()
        ' A new random directory, so that no other file can be found beside NOEND.rwl.
        Dim path As String = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName, "NOEND.rwl")
        ' AAA001 has 2 rings and ends with -9999; BBB001 has 4 rings (1997–2000) and no end
        ' marker. In the Tucson convention, -9999 means thousandths of a millimetre.
        IO.File.WriteAllLines(path, {"AAA001  1999   100", "AAA001  2000   110 -9999", "BBB001  1997   150   130   140", "BBB001  2000   123"})

        Dim msgs = OpenThroughMenu(main.mnuNewCollectionFromDecadal, path)

        Assert.Empty(msgs)
        Dim f As frmCollection = Assert.Single(Collections())
        Dim c As dendroCollection = f.myCollection
        Assert.Equal("AAA001:2 BBB001:4", ProgramHarness.OnUI(Function() String.Join(" ", Enumerable.Range(1, c.actualMembers).Select(Function(i) c.members(i).memberIdent & ":" & c.members(i).years))))
        Dim youngest = ProgramHarness.OnUI(Function()
                                               ' Item 1 is the second row, BBB001.
                                               ' openSelectedMembers opens it as a sample window,
                                               ' which becomes the active MDI child.
                                               f.LstVSamples.Items(1).Selected = True
                                               f.LstVSamples.Items(1).Focused = True
                                               f.openSelectedMembers()
                                               Return CType(main.ActiveMdiChild, frmSample).myRingchain.Rwidth(1)
                                           End Function)
        ' BBB001 keeps the unit set by AAA001's marker: 123 becomes 0.123.
        Assert.Equal(0.123F, youngest)
    End Sub

    <Theory>
    <InlineData("S01.pos", 1, 0)>
    <InlineData("CHR01.crn", 1, 0)>
    <InlineData("COLL.fh", 0, 1)>
    <InlineData("MYCOLL.fil", 0, 1)>
    <InlineData("S04.datw", 0, 0)>
    Public Sub OpenAnyOpensCommonFilesAsSampleOrCollectionByExtension(file As String, sampleWindows As Integer, collectionWindows As Integer)
        Dim dir As String = IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("cdendro", "S01.pos", "CHR01.crn", "COLL.fh", "MYCOLL.fil", "REF01.wid", "COLL.rwl", "S04.datw"))

        Dim msgs = OpenThroughMenu(main.mnuOpenANYCDendroFile, IO.Path.Combine(dir, file))

        Assert.Empty(msgs)
        ' S04.datw opens no window and shows no message through this menu.
        Assert.Equal({sampleWindows, collectionWindows}, {Samples().Count, Collections().Count})
    End Sub

    <Fact>
    Public Sub OpenYoungestOpensTheNewestPosFileOfTheLastPosFolder()
        Dim path As String = ProgramHarness.SampleCopy("cdendro", "S01.pos")
        ' Opening through this menu records the .pos folder that the Open youngest menu searches
        ' later.
        OpenThroughMenu(main.mnuOpenPosFile, path)
        Dim newer As String = IO.Path.Combine(IO.Path.GetDirectoryName(path), "S09.pos")
        IO.File.Copy(path, newer)
        ' File.Copy keeps the source's last write time, so the copy is dated a minute ahead to
        ' make it the newest.
        IO.File.SetLastWriteTime(newer, Now.AddMinutes(1))

        ProgramHarness.OnUI(Sub() main.mnuCoordOpenYoungest.PerformClick())

        Assert.Contains(newer, Samples().Select(Function(f) ProgramHarness.OnUI(Function() f.myRingchain.fullFileName)))
    End Sub

    <Theory>
    <InlineData("COLL.rwl")>
    <InlineData("COLL.fh")>
    <InlineData("COLL.rwc")>
    <InlineData("COLL.datc")>
    <InlineData("COLL_besancon.txt")>
    Public Sub CollectionsOpenEachMultiSampleFormatInACollectionWindow(file As String)
        Dim path As String = ProgramHarness.SampleCopy("cdendro", file)

        Dim msgs = OpenThroughMenu(main.mnuNewCollectionFromDecadal, path)

        Assert.Empty(msgs)
        Dim c As dendroCollection = Assert.Single(Collections()).myCollection
        Dim got = ProgramHarness.OnUI(Function() String.Join(" ", Enumerable.Range(1, c.actualMembers).Select(Function(i) c.members(i).memberIdent & ":" & c.members(i).offset & ":" & c.members(i).years)))
        ' Every format holds the same three members. TST003, for example, starts 10 years into the
        ' collection and has 60 rings.
        Assert.Equal("TST001:5:105 TST002:0:96 TST003:10:60", got)
        Assert.Equal(2010, c.yearDated)
    End Sub

    <Fact>
    Public Sub AFilCollectionTakesItsMembersFromTheFilesBesideIt()
        Dim path As String = ProgramHarness.SampleCopy("cdendro", "MYCOLL.fil", "REF01.wid", "COLL.rwl")

        Dim msgs = OpenThroughMenu(main.mnuNewCollectionFromDecadal, path)

        Assert.Empty(msgs)
        Dim c As dendroCollection = Assert.Single(Collections()).myCollection
        Dim got = ProgramHarness.OnUI(Function() String.Join(" ", Enumerable.Range(1, c.actualMembers).Select(Function(i) c.members(i).memberIdent & ":" & c.members(i).offset & ":" & c.members(i).years & ":" & (Not c.members(i).disConnected))))
        ' REF01 comes from REF01.wid, and TST001 and TST002 come from COLL.rwl. The last field is
        ' Not disConnected, so TST002 is the disconnected member.
        Assert.Equal("REF01:0:120:True TST001:5:105:True TST002:0:96:False", got)
        Assert.Equal("Synthetic site", ProgramHarness.OnUI(Function() c.decHeader("Location")))
    End Sub

    <Fact>
    Public Sub AFilMemberWhoseFileIsMissingIsToldAndLeftOut()
        Dim path As String = ProgramHarness.SampleCopy("cdendro", "MYCOLL.fil", "COLL.rwl")

        Dim msgs = OpenThroughMenu(main.mnuNewCollectionFromDecadal, path)

        ' There is exactly one message, and the members whose files exist are still loaded.
        Assert.Equal({"File " & IO.Path.Combine(IO.Path.GetDirectoryName(path), "REF01.wid") & " not found!"}, msgs)
        Dim c As dendroCollection = Assert.Single(Collections()).myCollection
        Assert.Equal("TST001 TST002", ProgramHarness.OnUI(Function() String.Join(" ", Enumerable.Range(1, c.actualMembers).Select(Function(i) c.members(i).memberIdent))))
    End Sub

    <Fact>
    Public Sub DendroDBIsReadWithThePrefixAndItsFhWriteIsTrialBlocked()
        ' Below the dialogs of the DendroDB open (format, member prefix, .fh name), as openCollectionFiles joins it.
        Dim path As String = ProgramHarness.SampleCopy("cdendro", "COLL_dendrodb.dat")
        Dim c As dendroCollection = Nothing
        Dim msgs = ProgramHarness.MessagesDuring(
            Sub()
                ' The prefix is set on the object that findProperDecadalFile returns for this path
                ' before opening, so the members are named DB_1 to DB_3.
                treelib.findProperDecadalFile(path).memberPrefix = "DB_"
                ' openDecadalCollection is not visible to the tests, so CallHidden reaches it by
                ' name and by its four arguments.
                c = CType(CallHidden(main, "openDecadalCollection", path, treelib.fileTypeT.DENDRODB, False, False), dendroCollection)
                c.writeDecadalCollection(treelib.fileTypeT.HEIDELBERG, IO.Path.ChangeExtension(path, ".fh"), treelib.eCommentWriting.eWRITECOMMENTTODATAFILE,
                                         False, False, False, treelib.seasonWoodTypeT.eFULLRING, Nothing, treelib.eSumByStem.eNO_SUMBYSTEM)
            End Sub)

        Dim got = ProgramHarness.OnUI(Function() String.Join(" ", Enumerable.Range(1, c.actualMembers).Select(Function(i) c.members(i).memberIdent & ":" & c.members(i).offset & ":" & c.members(i).years)))
        Assert.Equal("DB_1:5:105 DB_2:0:96 DB_3:10:60", got)
        ' The trial build refuses the Heidelberg write with this single message, and no file is
        ' created.
        Assert.Equal({"This TRIAL version of CDendro cannot write .rwl or .fh files (decadal files)!"}, msgs)
        Assert.False(IO.File.Exists(IO.Path.ChangeExtension(path, ".fh")))
    End Sub

    <Fact>
    Public Sub AGroupOpensItsCollectionsTellsTheMissingAndIsSavedAgain()
        Dim dir As String = IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("cdendro", "COLL.rwl", "COLL.fh"))
        Dim listed = {IO.Path.Combine(dir, "COLL.rwl"), IO.Path.Combine(dir, "COLL.fh")}
        ' The first line is a comment, and a missing file is listed between the two real ones.
        IO.File.WriteAllLines(IO.Path.Combine(dir, "G.cdendrogrp"), {"# my group", listed(0), IO.Path.Combine(dir, "MISSING.rwl"), listed(1)})

        Dim msgs = OpenThroughMenu(main.OpenAGroupOfCollectionFilesToolStripMenuItem, IO.Path.Combine(dir, "G.cdendrogrp"))
        ' Missing files are reported in one message, and the listed files that exist are still
        ' opened.
        Assert.Equal({"The following file(s) could not be opened:" & vbCrLf & vbCrLf & IO.Path.Combine(dir, "MISSING.rwl")}, msgs)
        Assert.Equal(2, Collections().Count)

        msgs = OpenThroughMenu(main.mnuSaveCollGrp, IO.Path.Combine(dir, "G2.cdendrogrp"))
        Assert.Empty(msgs)
        ' Both sides are sorted, so the order of the saved lines does not matter. The saved group
        ' holds only the two paths, not the comment.
        Assert.Equal(listed.OrderBy(Function(s) s), IO.File.ReadAllLines(IO.Path.Combine(dir, "G2.cdendrogrp")).OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub AGroupIsNotSavedWhileACollectionIsNotInItsOwnFile()
        Dim path As String = ProgramHarness.SampleCopy("cdendro", "COLL.rwl")
        OpenThroughMenu(main.mnuNewCollectionFromDecadal, path)
        ' The new collection lives only in a temporary .fil, so saving the group is refused.
        ProgramHarness.OnUI(Function() main.mnuNewCollection_Click("NEWONE"))

        Dim msgs = ProgramHarness.MessagesDuring(Sub() main.mnuSaveCollGrp.PerformClick())

        Assert.Equal({"You have to first save these collections:" & vbCrLf & "NEWONE.fil (Temp file, cannot be included! Close it!"}, msgs)
    End Sub

    <Fact>
    Public Sub ANewCollectionIsAnEmptyTarget()
        ' A new collection becomes the target that files are added to.
        Dim c As dendroCollection = ProgramHarness.OnUI(Function() main.mnuNewCollection_Click("MYTARGET"))

        Assert.Same(c, ProgramHarness.OnUI(Function() treelib.getTargetCollection()))
        Assert.Equal(New Object() {0, "MYTARGET.fil", treelib.fileTypeT.FILTYPE},
                     ProgramHarness.OnUI(Function() New Object() {c.actualMembers, c.fileNameNoPath, c.frm.formInfo.fileType}))
    End Sub

    <Fact>
    Public Sub AMultiColumnTableBecomesAHeidelbergFile()
        Dim table As String = ProgramHarness.SampleCopy("cdendro", "TABLE_multicolumn.txt")
        Dim fh As String = IO.Path.Combine(IO.Path.GetDirectoryName(table), "Imported.fh")
        ' The answer is armed before the menu click, because the click shows frmTabReader modally
        ' and blocks. Inside act, each file dialog answer is armed before the button that opens
        ' it; the polling timer reaches it through the nested modal loop.
        WhenShown(Of frmTabReader)(
            Sub(f)
                AnswerNextFileDialog(table)
                CType(f.Controls.Find("cmdRead", True)(0), Button).PerformClick()
                CType(f.Controls.Find("chkId_InTopRow", True)(0), CheckBox).Checked = True
                CType(f.Controls.Find("chkEndYearInCol0", True)(0), CheckBox).Checked = True
                CType(f.Controls.Find("cmdAnalyzeData", True)(0), Button).PerformClick()
                AnswerNextFileDialog(fh)
                CType(f.Controls.Find("cmdConvertAllToHdFile", True)(0), Button).PerformClick()
                CType(f.Controls.Find("cmdClose", True)(0), Button).PerformClick()
            End Sub)

        Dim msgs = ProgramHarness.MessagesDuring(Sub() main.mnuImportAMulticolumnTableOfData.PerformClick())

        Dim text As String = IO.File.ReadAllText(fh)
        ' The reported count is two less than the length of the written file.
        Assert.Equal({text.Length - 2 & " characters have been written to " & fh}, msgs)
        ' The first block holds TST001's header, with its end year and length, followed by its
        ' first values.
        Assert.StartsWith("HEADER:" & vbCrLf & "KeyCode=TST001" & vbCrLf & "DateEnd=2005" & vbCrLf & "Length=105" & vbCrLf & "DATA:Tree" & vbCrLf & "   189   205    87", text)
        Assert.Contains("KeyCode=TST002" & vbCrLf & "DateEnd=2010" & vbCrLf & "Length=96", text)
        Assert.Contains("KeyCode=TST003" & vbCrLf & "DateEnd=2000" & vbCrLf & "Length=60", text)
    End Sub

    <Fact>
    Public Sub AColumnOfATableBecomesAWidSampleThatIsOpened()
        Dim csv As String = ProgramHarness.SampleCopy("cdendro", "COLUMN_single.csv")
        Dim wid As String = IO.Path.Combine(IO.Path.GetDirectoryName(csv), "COL2.wid")
        WhenShown(Of frmColumnExtractor)(
            Sub(f)
                AnswerNextFileDialog(csv)
                CType(f.Controls.Find("cmdPasteFromFile", True)(0), Button).PerformClick()
                CType(f.Controls.Find("rdSeparatorComma", True)(0), RadioButton).Checked = True
                f.Controls.Find("txtFirstDataRowNumber", True)(0).Text = "2"
                CType(f.Controls.Find("cmdFindColumnsAndRows", True)(0), Button).PerformClick()
                f.Controls.Find("txtColumnNumber", True)(0).Text = "2"
                f.Controls.Find("txtEndYear", True)(0).Text = "2000"
                CType(f.Controls.Find("rdEndYearAtLastRow", True)(0), RadioButton).Checked = True
                CType(f.Controls.Find("cmdReadInputColumn", True)(0), Button).PerformClick()
                AnswerNextFileDialog(wid)
                CType(f.Controls.Find("cmdConvertAndSave", True)(0), Button).PerformClick()
            End Sub)

        Dim msgs = ProgramHarness.MessagesDuring(Sub() main.mnuImportASingleColumnOfDataFromATable.PerformClick())

        ' The two messages come in this order: the read summary, then the confirmation of the
        ' write.
        Assert.Equal({"60 value strings read." & vbCrLf & "60 values converted.",
                      "A .wid file has been written to" & vbCrLf & wid & vbCrLf & vbCrLf & "Close this window now?"}, msgs)
        Dim lines = IO.File.ReadAllLines(wid)
        ' The first two lines are comments; values start at the third line, which must equal the
        ' sample's Rwidth(1).
        Assert.Equal({"#C DATED 2000", "#C Column 2 from " & csv}, lines.Take(2))
        Dim s As ringChain = Assert.Single(Samples()).myRingchain
        Assert.Equal(New Object() {60, True, 2000, CSng(lines(2))}, ProgramHarness.OnUI(Function() New Object() {s.rings, s.dated, s.yearDated, s.Rwidth(1)}))
    End Sub

    <Fact>
    Public Sub AnEmptyScaleFactorKeepsTheColumnValues()
        Dim csv As String = ProgramHarness.SampleCopy("cdendro", "COLUMN_single.csv")
        Dim wid As String = IO.Path.Combine(IO.Path.GetDirectoryName(csv), "COL2.wid")
        WhenShown(Of frmColumnExtractor)(
            Sub(f)
                AnswerNextFileDialog(csv)
                CType(f.Controls.Find("cmdPasteFromFile", True)(0), Button).PerformClick()
                CType(f.Controls.Find("rdSeparatorComma", True)(0), RadioButton).Checked = True
                f.Controls.Find("txtFirstDataRowNumber", True)(0).Text = "2"
                CType(f.Controls.Find("cmdFindColumnsAndRows", True)(0), Button).PerformClick()
                f.Controls.Find("txtColumnNumber", True)(0).Text = "2"
                CType(f.Controls.Find("cmdReadInputColumn", True)(0), Button).PerformClick()
                ' The factor is emptied after the column is read, and the values are then written
                ' without scaling.
                f.Controls.Find("txtScaleFactor", True)(0).Text = ""
                AnswerNextFileDialog(wid)
                CType(f.Controls.Find("cmdConvertAndSave", True)(0), Button).PerformClick()
            End Sub)
        ProgramHarness.OnUI(Sub() main.mnuImportASingleColumnOfDataFromATable.PerformClick())

        ' The youngest year comes first in the .wid file.
        Dim column = IO.File.ReadAllLines(csv).Skip(1).Select(Function(l) CDbl(Val(l.Split(","c)(1)))).Reverse()
        ' The comment lines starting with "#" are skipped, so only the values are compared.
        Dim written = IO.File.ReadAllLines(wid).Where(Function(l) Not l.StartsWith("#")).Select(Function(l) CDbl(Val(l)))
        Assert.Equal(column, written)
    End Sub

    <Fact>
    Public Sub SampleAndDecadalFilesAreAddedToTheTarget()
        Dim dir As String = IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("cdendro", "REF01.wid", "COLL.rwl"))
        Dim c As dendroCollection = ProgramHarness.OnUI(Function() main.mnuNewCollection_Click("ADDTO"))

        Dim msgs = OpenThroughMenu(main.mnuAddTheseFilesToCollection, IO.Path.Combine(dir, "REF01.wid"))
        Assert.Empty(msgs)
        ' The answer is armed before the second add, because only adding COLL.rwl shows frmOffset
        ' here.
        WhenShown(Of frmOffset)(Sub(f)
                                    CType(f.Controls.Find("rdb3", True)(0), RadioButton).Checked = True
                                    CType(f.Controls.Find("cmdOk", True)(0), Button).PerformClick()
                                End Sub)
        msgs = OpenThroughMenu(main.mnuAddTheseFilesToCollection, IO.Path.Combine(dir, "COLL.rwl"))

        Assert.Equal({"3 samples copied."}, msgs)
        Dim got = ProgramHarness.OnUI(Function() String.Join(" ", Enumerable.Range(1, c.actualMembers).Select(Function(i) c.members(i).memberIdent & ":" & c.members(i).offset & ":" & c.members(i).years)))
        Assert.Equal("REF01:0:120 TST001:5:105 TST002:0:96 TST003:10:60", got)
        ' Adding dated members makes the target dated, ending in 2010.
        Assert.Equal(New Object() {True, 2010}, ProgramHarness.OnUI(Function() New Object() {c.dated, c.yearDated}))
    End Sub

    <Fact>
    Public Sub AddingNeedsATargetCollectionOnTop()
        Dim path As String = ProgramHarness.SampleCopy("cdendro", "REF01.wid")
        OpenThroughMenu(main.mnuOpenWidFile, path)

        ' The active window is a sample, not a collection, so the handler refuses.
        Dim msgs = ProgramHarness.MessagesDuring(Sub() main.mnuAddTheseFilesToCollection.PerformClick())

        Assert.Equal({"Please, first select your target collection window!"}, msgs)
    End Sub

    <Fact>
    Public Sub ReferenceAndSecondaryReferenceAreChosenAndCleared()
        Dim dir As String = IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("cdendro", "REF01.wid", "S02.wid"))
        OpenThroughMenu(main.mnuOpenWidFile, IO.Path.Combine(dir, "REF01.wid"))
        OpenThroughMenu(main.mnuOpenWidFile, IO.Path.Combine(dir, "S02.wid"))
        Dim ref As frmSample = Samples().Single(Function(f) f.myRingchain.fileNameNoPath = "REF01.wid")
        Dim other As frmSample = Samples().Single(Function(f) f.myRingchain.fileNameNoPath = "S02.wid")
        ' The tests cannot reach the mouse-up handler, so it is called directly: a left click sets
        ' the reference and a right click sets the secondary reference.
        Dim click = Sub(f As frmSample, b As MouseButtons) CallHidden(f, "cmdSetRef_MouseUp", f.cmdSetRef, New MouseEventArgs(b, 1, 5, 5, 0))

        ProgramHarness.OnUI(Sub() click(ref, MouseButtons.Left))
        ProgramHarness.OnUI(Sub() click(other, MouseButtons.Right))
        ' Both window titles show their role, and cmdDoKorr is disabled on the reference's own
        ' window.
        Assert.Equal(New Object() {True, True, True, True, False},
                     ProgramHarness.OnUI(Function() New Object() {main.refChain Is ref.myRingchain, main.refChainSecondary Is other.myRingchain,
                                                                  ref.Text.StartsWith("Reference: "), other.Text.StartsWith("Sec.ref: "), ref.cmdDoKorr.Enabled}))

        ' Clearing the secondary reference leaves the main reference in place and removes the
        ' "Sec.ref: " title.
        ProgramHarness.OnUI(Sub() main.SetNoSecondaryReferenceSelectedToolStripMenuItem.PerformClick())
        Assert.Equal(New Object() {True, Nothing, False},
                     ProgramHarness.OnUI(Function() New Object() {main.refChain Is ref.myRingchain, main.refChainSecondary, other.Text.StartsWith("Sec.ref: ")}))
        ' Clearing the reference restores the title and enables cmdDoKorr again.
        ProgramHarness.OnUI(Sub() main.mnuSetNoReference.PerformClick())
        Assert.Equal(New Object() {Nothing, False, True},
                     ProgramHarness.OnUI(Function() New Object() {main.refChain, ref.Text.StartsWith("Reference: "), ref.cmdDoKorr.Enabled}))
    End Sub

End Class
