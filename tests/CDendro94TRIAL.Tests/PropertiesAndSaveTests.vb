Imports CDendro94TRIAL
Imports CDendro94TRIAL.treelib
Imports H = CDendro94TRIAL.Tests.SampleJobsTests

''' <summary>Part 001: properties, headers and comments; saving a sample; saving or exporting a collection.</summary>
Public Class PropertiesAndSaveTests

    ''' <summary>
    ''' Every decadal (.rwl or .fh) write in the TRIAL build must show exactly this text; the tests
    ''' compare whole messages against it.
    ''' </summary>
    Private Const noDecadalWriteMsg As String = "This TRIAL version of CDendro cannot write .rwl or .fh files (decadal files)!"

    ''' <summary>Answers the properties dialog: fills the named fields, then presses the buttons in turn.</summary>
    Private Shared Function answerProperties(ByVal values As Dictionary(Of String, String), ParamArray buttons() As String) As H.DialogAnswer
        ' The answer is tied to the form named "frmEditMemberProperties". Text boxes are found by
        ' their Tag, which holds the property key; First throws when a key has no box, so a wrong
        ' key fails the test. Buttons are pressed in the given order, and unknown names are
        ' ignored.
        Return New H.DialogAnswer("frmEditMemberProperties", Sub(f)
                                                                 ' Only tagged text boxes are property fields;
                                                                 ' untagged boxes are never filled.
                                                                 Dim boxes = H.AllControls(f).OfType(Of TextBox).Where(Function(t) t.Tag IsNot Nothing).ToList()
                                                                 For Each kv In values
                                                                     boxes.First(Function(t) t.Tag.ToString = kv.Key).Text = kv.Value
                                                                 Next
                                                                 ' The cast is needed because the buttons are members
                                                                 ' of the concrete dialog, not of Form.
                                                                 Dim d = CType(f, frmEditMemberProperties)
                                                                 For Each b In buttons
                                                                     Select Case b
                                                                         Case "Copy" : d.cmdCopy.PerformClick()
                                                                         Case "Paste" : d.cmdPaste.PerformClick()
                                                                         Case "OK" : d.cmdOK.PerformClick()
                                                                     End Select
                                                                 Next
                                                             End Sub)
    End Function

    ' ---- Properties ----

    <Fact>
    Public Sub PropertiesCopiedFromOneSamplePasteIntoAnother()
        Dim a As ringChain = H.OpenSample(ProgramHarness.SampleCopy("cdendro", "S02.wid"))
        Dim b As ringChain = H.OpenSample(ProgramHarness.SampleCopy("cdendro", "S01.pos"))
        Try
            ' The order "Copy" then "OK" makes the copy take the values just typed. The Using
            ' block keeps the answer active only while this one edit runs.
            Using answerProperties(New Dictionary(Of String, String) From {{"Location", "Test site"}, {"SpeciesCode", "PISY"}}, "Copy", "OK")
                ProgramHarness.OnUI(Sub() a.frm.txtDecHeader_edit())
            End Using
            Assert.Equal("Test site", a.decHeader("Location", False))
            ' Editing properties marks the sample window unsaved even though nothing was written.
            Assert.True(ProgramHarness.OnUI(Function() a.frm.formInfo.unSaved))
            ' The copied properties go to the clipboard as key=value text.
            Assert.Contains("Location=Test site", ProgramHarness.OnUI(Function() My.Computer.Clipboard.GetText()))
            ' No fields are typed, so after OK the second sample's values come only from the
            ' paste.
            Using answerProperties(New Dictionary(Of String, String), "Paste", "OK")
                ProgramHarness.OnUI(Sub() b.frm.txtDecHeader_edit())
            End Using
            Assert.Equal("Test site", b.decHeader("Location", False))
            ' SpeciesCode arriving too shows that every copied property is pasted, not only the
            ' one checked first.
            Assert.Equal("PISY", b.decHeader("SpeciesCode", False))
            Assert.Contains("Test site", ProgramHarness.OnUI(Function() b.frm.txtDecHeader.Text))
        Finally
            H.CloseWindows(a, b)
        End Try
    End Sub

    <Fact>
    Public Sub PasteRefusesAClipboardWithoutCopiedProperties()
        Dim b As ringChain = H.OpenSample(ProgramHarness.SampleCopy("cdendro", "S01.pos"))
        Try
            ' The text looks like a property line but was not put there by Copy, so the paste
            ' refuses it.
            ProgramHarness.OnUI(Sub() My.Computer.Clipboard.SetText("Location=elsewhere"))
            Dim msgs As List(Of String)
            Using answerProperties(New Dictionary(Of String, String), "Paste", "OK")
                msgs = ProgramHarness.MessagesDuring(Sub() b.frm.txtDecHeader_edit())
            End Using
            Assert.Contains("The clipboard holds no CDendro properties!", msgs)
            ' decHeader gives "" for a property that was never set, which shows the refused paste
            ' left nothing behind.
            Assert.Equal("", b.decHeader("Location", False))
        Finally
            H.CloseWindows(b)
        End Try
    End Sub

    <Fact>
    Public Sub EditingACollectionMemberMovesItAndKeepsItsNewProperty()
        Dim coll As frmCollection = H.OpenCollection(ProgramHarness.SampleCopy("cdendro", "COLL.rwl"))
        Try
            ' The row is found by member ID; its Tag holds the memberFile object, which is checked
            ' directly below.
            Dim item = ProgramHarness.OnUI(Function() coll.LstVSamples.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "TST001"))
            Dim member As memberFile = item.Tag
            ' Two answers are active at once because the properties dialog is opened from inside
            ' the member dialog, through cmdEditProperties, before OK closes it.
            Using props = answerProperties(New Dictionary(Of String, String) From {{"Location", "Stand 4"}}, "OK"),
                  edit = New H.DialogAnswer("frmEditMember", Sub(f)
                                                          Dim d = CType(f, frmEditMember)
                                                          d.cmdEditProperties.PerformClick()
                                                          d.txtOffset.Text = "7"
                                                          d.cmdOK.PerformClick()
                                                      End Sub)
                ProgramHarness.OnUI(Sub()
                                        coll.LstVSamples.FocusedItem = item
                                        ' FocusedItem chooses the member to edit, and H.Handler
                                        ' calls the form's cmdEdit_Click handler by name.
                                        H.Handler(coll, "cmdEdit_Click")
                                    End Sub)
            End Using
            Assert.Equal(7, member.offset)
            Assert.Equal("Stand 4", member.decHeader("Location", False))
            ' TST001 ends in 2005 with offset 5 in the test data, so raising the offset to 7 moves
            ' its end year two years earlier, to 2003.
            Assert.Equal("2003", ProgramHarness.OnUI(Function() item.SubItems(collectionColumn.eCOLEndYear - 1).Text))
            Assert.True(ProgramHarness.OnUI(Function() coll.formInfo.unSaved))
        Finally
            H.CloseCollection(coll)
        End Try
    End Sub

    <Fact>
    Public Sub TheRwlHeaderOfACollectionIsEditedInItsHeaderDialog()
        Dim coll As frmCollection = H.OpenCollection(ProgramHarness.SampleCopy("cdendro", "COLL.rwl"))
        Try
            ' The site name comes from the header of the sample COLL.rwl, so the starting value is
            ' known.
            Assert.Equal("Synthetic test site", coll.myCollection.decHeader.siteName)
            Using New H.DialogAnswer("frmEditHdInfo", Sub(f)
                                                          Dim d = CType(f, frmEditHdInfo)
                                                          d.txtSiteName.Text = "Stand 4 on the hill"
                                                          ' A seven-digit elevation is typed so that the cut
                                                          ' to the field width shows below: "1234567" is kept
                                                          ' as "12345".
                                                          d.txtElevation.Text = "1234567"
                                                          d.cmdOK.PerformClick()
                                                      End Sub)
                ' The header dialog is opened by the header box's mouse-down handler, as a click
                ' on the box would open it.
                ProgramHarness.OnUI(Sub() coll.txtDecHeader_MouseDown())
            End Using
            Assert.Equal("Stand 4 on the hill", coll.myCollection.decHeader.siteName)
            ' Fields are cut to their .rwl header widths.
            Assert.Equal("12345", coll.myCollection.decHeader.elevation)
            Assert.True(ProgramHarness.OnUI(Function() coll.formInfo.unSaved))
        Finally
            H.CloseCollection(coll)
        End Try
    End Sub

    <Fact>
    Public Sub ACommentInsertedGoesToEveryCheckedMember()
        Dim coll As frmCollection = H.OpenCollection(ProgramHarness.SampleCopy("cdendro", "COLL.rwl"))
        Try
            Dim items = ProgramHarness.OnUI(Function() coll.LstVSamples.Items.Cast(Of ListViewItem).ToList())
            ' Unchecking TST003 makes it the one member that must not receive the comment.
            ProgramHarness.OnUI(Sub() items.First(Function(i) i.Text = "TST003").Checked = False)
            Using New H.DialogAnswer("frmInputComment", Sub(f)
                                                            ' The dialog's controls are found by type and by the
                                                            ' button's text, because the test does not use the
                                                            ' dialog's own fields.
                                                            H.AllControls(f).OfType(Of TextBox).First().Text = "remeasured"
                                                            H.AllControls(f).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                                        End Sub)
                ProgramHarness.OnUI(Sub()
                                        ' Activate makes this collection the active child window,
                                        ' which the main menu's comment command acts on.
                                        coll.Activate()
                                        Program.Main().mnuCommentInsert_Click(Nothing, EventArgs.Empty)
                                    End Sub)
            End Using
            For Each i In items
                Dim m As memberFile = i.Tag
                ' Each member must carry "remeasured" exactly when it is not TST003; a member with
                ' no header counts as not carrying it.
                Assert.Equal(i.Text <> "TST003", m.decHeader IsNot Nothing AndAlso m.decHeader.comment(False).Contains("remeasured"))
            Next
            Assert.True(ProgramHarness.OnUI(Function() coll.formInfo.unSaved))
        Finally
            H.CloseCollection(coll)
        End Try
    End Sub

    ' ---- Saving a sample ----

    <Fact>
    Public Sub SavingAPosSampleWritesItsInsertedZeroRingBack()
        Dim path As String = ProgramHarness.SampleCopy("cdendro", "S01.pos")
        Dim smp As ringChain = H.OpenSample(path)
        Dim again As ringChain = Nothing
        Try
            Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                         ' A zero-width ring is inserted; the reload below
                                                         ' must find 61 rings, with exactly one of width 0.
                                                         smp.insertOrRemoveZERO_Ring(1, 20)
                                                         ' The unsaved flag is set by hand, and the assert
                                                         ' after the save checks that saving clears it.
                                                         smp.frm.formInfo.unSaved = True
                                                         smp.frm.Activate()
                                                         ' Saving as .pos writes back to the sample's own
                                                         ' path without a file dialog, which is why the path
                                                         ' is expected in the "saved!" message.
                                                         Program.Main().mnuWritePos_Click(Nothing, EventArgs.Empty)
                                                     End Sub)
            Assert.Contains(path & " saved!", msgs)
            Assert.False(ProgramHarness.OnUI(Function() smp.frm.formInfo.unSaved))
            Dim text As String = IO.File.ReadAllText(path)
            Assert.StartsWith("#DENDRO", text)
            ' Upper-casing lets the check find the zero-ring marker whatever its case in the file.
            Assert.Contains("#ZERO", text.ToUpperInvariant())
            ' The window is closed first, so the reopen reads the written file into a new window.
            H.CloseWindows(smp)
            again = H.OpenSample(path)
            Assert.Equal(61, again.rings)
            ' Ring widths are indexed from 1 to rings, hence the range starts at 1.
            Assert.Equal(1, Enumerable.Range(1, again.rings).Count(Function(i) again.Rwidth(i) = 0))
        Finally
            H.CloseWindows(smp, again)
        End Try
    End Sub

    <Fact>
    Public Sub SavingRingWidthsAsWidWritesWhatReadsBackTheSame()
        Dim smp As ringChain = H.OpenSample(ProgramHarness.SampleCopy("cdendro", "S01.pos"))
        Dim again As ringChain = Nothing
        ' The new name sits beside the copied sample, so the test folder holds both files.
        Dim path As String = IO.Path.Combine(IO.Path.GetDirectoryName(smp.fullFileName), "S01saved.wid")
        Try
            Dim msgs As List(Of String)
            ' The save dialog of the command run inside this block is answered with the new path.
            Using H.DialogAnswer.FileDialog(path)
                msgs = ProgramHarness.MessagesDuring(Sub()
                                                         smp.frm.Activate()
                                                         Program.Main().mnuWriteWidthAs_Click(Nothing, EventArgs.Empty)
                                                     End Sub)
            End Using
            Assert.Contains(path & " saved!", msgs)
            ' After Save As, the open sample takes on the new file name.
            Assert.Equal(path, smp.fullFileName)
            again = H.OpenSample(path)
            Assert.Equal(smp.rings, again.rings)
            For i As Integer = 1 To smp.rings
                ' Widths are compared to 3 decimals, the precision the written .wid file keeps.
                Assert.Equal(smp.Rwidth(i), again.Rwidth(i), 3)
            Next
        Finally
            H.CloseWindows(smp, again)
        End Try
    End Sub

    <Fact>
    Public Sub SavingNormalizedDataWritesTheNormalizedFileBesideTheSample()
        Dim path As String = ProgramHarness.SampleCopy("cdendro", "S02.wid")
        Dim smp As ringChain = H.OpenSample(path)
        Dim again As ringChain = Nothing
        ' The normalized file has the sample's name with the .d12 extension, in the same folder.
        Dim d12 As String = IO.Path.ChangeExtension(path, ".d12")
        Try
            Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                         smp.frm.Activate()
                                                         ' No file dialog is answered, because this save
                                                         ' chooses the .d12 path itself.
                                                         Program.Main().mnuSaveNorm_Click(Nothing, EventArgs.Empty)
                                                     End Sub)
            Assert.Contains(d12 & " saved!", msgs)
            again = H.OpenSample(d12)
            ' The count of normalized values and each value, compared to 2 decimals, must survive
            ' the round trip.
            Assert.Equal(smp.dWn, again.dWn)
            For i As Integer = 1 To smp.dWn
                Assert.Equal(smp.isDW(i), again.isDW(i), 2)
            Next
        Finally
            H.CloseWindows(smp, again)
        End Try
    End Sub

    <Fact>
    Public Sub DecadalSaveOfASampleShowsTheTrialMessageAndWritesNothing()
        Dim path As String = ProgramHarness.SampleCopy("cdendro", "S02.wid")
        Dim smp As ringChain = H.OpenSample(path)
        Try
            Dim main As mdiDendro = Program.Main()
            Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                         smp.frm.Activate()
                                                         main.mnuWriteDec1_Click(Nothing, EventArgs.Empty)
                                                         ' These handlers are called through H.Handler by
                                                         ' name, because they are not reached as public
                                                         ' members like mnuWriteDec1_Click.
                                                         H.Handler(main, "mnuSaveSampleInHeidelberg_Click", Nothing, EventArgs.Empty)
                                                         H.Handler(main, "mnuSaveSampleInChronology_Click", Nothing, EventArgs.Empty)
                                                     End Sub)
            ' Exactly three messages in this order: one per decadal command, and none of them
            ' prompted for anything else.
            Assert.Equal({noDecadalWriteMsg, noDecadalWriteMsg, noDecadalWriteMsg}, msgs.ToArray())
            ' The folder still holds only the copied S02.wid, so none of the three commands wrote
            ' a file.
            Assert.Equal({"S02.wid"}, IO.Directory.GetFiles(IO.Path.GetDirectoryName(path)).Select(Function(f) IO.Path.GetFileName(f)).ToArray())
        Finally
            H.CloseWindows(smp)
        End Try
    End Sub

    ' ---- Saving or exporting a collection ----

    <Fact>
    Public Sub SavingACollectionAsFilListsItsMembersWithTheirOffsets()
        Dim rwl As String = ProgramHarness.SampleCopy("cdendro", "COLL.rwl")
        ' The list is saved beside COLL.rwl, so its members are written with names relative to it.
        Dim fil As String = IO.Path.Combine(IO.Path.GetDirectoryName(rwl), "COLL.fil")
        Dim coll As frmCollection = H.OpenCollection(rwl)
        Try
            Dim msgs As List(Of String)
            Using H.DialogAnswer.FileDialog(fil)
                msgs = ProgramHarness.MessagesDuring(Sub()
                                                         coll.Activate()
                                                         Program.Main().mnuWriteAsFil_format_Click(Nothing, EventArgs.Empty)
                                                     End Sub)
            End Using
            ' StartsWith is used because the saved message may go on after the file name.
            Assert.Contains(msgs, Function(m) m.StartsWith(fil & " saved!"))
            Dim lines = IO.File.ReadAllLines(fil)
            Assert.StartsWith("#DENDRO", lines(0))
            ' The collection's dating year, 2010, is kept in the .fil as a comment line.
            Assert.Contains("#C DATED 2010", lines)
            ' Members beside the .fil are named relative to it.
            Assert.Contains(lines, Function(l) l.StartsWith("COLL.rwl:TST001  5 - 109  #C#"))
            ' TST003 is listed with its own offset, 10, which differs from TST001's 5.
            Assert.Contains(lines, Function(l) l.StartsWith("COLL.rwl:TST003  10 - 69  #C#"))
            ' Closing before reopening makes the collection load from the .fil rather than reuse
            ' the open window.
            H.CloseCollection(coll)
            ' The list opens again as the same collection.
            coll = H.OpenCollection(fil)
            ' All three members come back, because none was unchecked before the save.
            Assert.Equal(3, coll.myCollection.actualMembers)
            Assert.Equal(2010, coll.myCollection.yearDated)
            ' TST001 still ends in 2005, so its offset of 5 was kept through the .fil.
            Assert.Equal("2005", ProgramHarness.OnUI(Function() coll.LstVSamples.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "TST001").SubItems(collectionColumn.eCOLEndYear - 1).Text))
        Finally
            H.CloseCollection(coll)
        End Try
    End Sub

    <Fact>
    Public Sub AFilSavedInAnotherFolderThanItsMembersOpensWithAllOfThem()
        Dim rwl As String = ProgramHarness.SampleCopy("cdendro", "COLL.rwl")
        ' CreateDirectory returns the new "lists" folder, so the .fil lands in a different folder
        ' from COLL.rwl.
        Dim fil As String = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetDirectoryName(rwl), "lists")).FullName, "COLL.fil")
        Dim coll As frmCollection = H.OpenCollection(rwl)
        Try
            Using H.DialogAnswer.FileDialog(fil)
                ProgramHarness.MessagesDuring(Sub()
                                                  coll.Activate()
                                                  Program.Main().mnuWriteAsFil_format_Click(Nothing, EventArgs.Empty)
                                              End Sub)
            End Using
            ' Members in another folder are named by their full path, which begins with "/" here.
            Assert.Contains(IO.File.ReadAllLines(fil), Function(l) l.StartsWith(rwl & ":TST001  5 - 109  #C#"))
            H.CloseCollection(coll)
            ' No messages while opening means every member named by its full path was found.
            Dim msgs = ProgramHarness.MessagesDuring(Sub() coll = H.OpenCollection(fil))
            Assert.Empty(msgs)
            Assert.Equal(3, coll.myCollection.actualMembers)
        Finally
            H.CloseCollection(coll)
        End Try
    End Sub

    <Fact>
    Public Sub UncheckedMembersAreLeftOutOfTheFilWhenTheUserSaysSo()
        Dim rwl As String = ProgramHarness.SampleCopy("cdendro", "COLL.rwl")
        Dim fil As String = IO.Path.Combine(IO.Path.GetDirectoryName(rwl), "CHECKED.fil")
        Dim coll As frmCollection = H.OpenCollection(rwl)
        Try
            ' TST003 is unchecked, so the save asks whether unchecked members are to be included.
            ProgramHarness.OnUI(Sub() coll.LstVSamples.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "TST003").Checked = False)
            Dim msgs As List(Of String)
            Using H.DialogAnswer.FileDialog(fil)
                ' No to the question (the other boxes on the way have only an OK button, which No closes too).
                SyncLock ProgramHarness.Answers
                    ' Five No answers are more than the boxes this save shows; the ones left over
                    ' are cleared afterwards, so a later test does not pick them up.
                    For i As Integer = 1 To 5
                        ProgramHarness.Answers.Enqueue(DialogResult.No)
                    Next
                End SyncLock
                msgs = ProgramHarness.MessagesDuring(Sub()
                                                         coll.Activate()
                                                         Program.Main().mnuWriteAsFil_format_Click(Nothing, EventArgs.Empty)
                                                     End Sub)
                SyncLock ProgramHarness.Answers
                    ProgramHarness.Answers.Clear()
                End SyncLock
            End Using
            ' The question text is checked, which shows the No answer reached that question and
            ' not only an OK box.
            Assert.Contains("Do you want to include unchecked members:", msgs)
            Dim lines = IO.File.ReadAllLines(fil)
            Assert.Contains(lines, Function(l) l.Contains(":TST001 "))
            Assert.DoesNotContain(lines, Function(l) l.Contains(":TST003 "))
        Finally
            H.CloseCollection(coll)
        End Try
    End Sub

    <Fact>
    Public Sub MemberInfoGoesToTheClipboardAndDecadalWritesShowTheTrialMessage()
        Dim rwl As String = ProgramHarness.SampleCopy("cdendro", "COLL.rwl")
        Dim coll As frmCollection = H.OpenCollection(rwl)
        Try
            Dim main As mdiDendro = Program.Main()
            ' The clipboard is read in the same call that fills it, so nothing in between can
            ' change it.
            Dim clip As String = ProgramHarness.OnUI(Function()
                                                         coll.Activate()
                                                         H.Handler(main, "mnuCopyMemberInfoToClipboard_Click", Nothing, EventArgs.Empty)
                                                         Return My.Computer.Clipboard.GetText()
                                                     End Function)
            Assert.Contains("MemberID", clip)
            ' Lines are split on both CRLF and LF. TST001's line must show its first year 1901,
            ' last year 2005 and its 105 rings (1901 to 2005 inclusive).
            Assert.Contains(clip.Split({vbCrLf, vbLf}, StringSplitOptions.None), Function(l) l.StartsWith("TST001") AndAlso l.Contains("1901") AndAlso l.Contains("2005") AndAlso l.Contains("105"))
            Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                         main.mnuWriteTucsonWithComments_Click(Nothing, EventArgs.Empty)
                                                         H.Handler(main, "mnuWriteHeidelbergFormat_Click", Nothing, EventArgs.Empty)
                                                         main.mnuWriteCollectionInTabularFormat_Click(Nothing, EventArgs.Empty)
                                                     End Sub)
            ' The two decadal formats give the decadal message, while the tabular export gives a
            ' different TRIAL message.
            Assert.Equal({noDecadalWriteMsg, noDecadalWriteMsg, "This function is not available within the TRIAL version of CDendro!"}, msgs.ToArray())
            ' Only the copied COLL.rwl remains in the folder, so none of the three exports wrote
            ' anything.
            Assert.Single(IO.Directory.GetFiles(IO.Path.GetDirectoryName(rwl)))
        Finally
            H.CloseCollection(coll)
        End Try
    End Sub

End Class
