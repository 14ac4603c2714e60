Imports CDendro94TRIAL

''' <summary>
''' Drives the collection window's report pane, its time lines diagram and the list of members of
''' all open collections through the running program, as a user would. Each test opens collections
''' from sample files in the directory that Dir returns, then presses buttons or calls menu
''' handlers. Any answer to a dialog is queued with AnswerDialog, AnswerFileDialog or
''' ProgramHarness.Answers before the action that shows that dialog. MessagesDuring collects the
''' message boxes shown inside its block so they can be asserted afterwards. The constructor and
''' every Finally close all windows, because several assertions count open forms.
''' </summary>
Public Class CollectionReportsTests

    Public Sub New()
        ' xUnit builds a new instance for each test, so this clears windows that an earlier test
        ' left open before anything is opened.
        CloseAllWindows(MainForm)
    End Sub

    ''' <summary>True when the image holds the grey of the trial text.</summary>
    Private Shared Function HasTrialGrey(ByVal img As Bitmap) As Boolean
        ' Scans every pixel and returns on the first exact match; a bitmap without that grey is
        ' scanned to the end and gives False.
        For x As Integer = 0 To img.Width - 1
            For y As Integer = 0 To img.Height - 1
                ' Comparing ToArgb integers also compares alpha, so only a fully opaque
                ' 180,180,180 pixel counts; nearby anti-aliased shades do not.
                If img.GetPixel(x, y).ToArgb() = Color.FromArgb(255, 180, 180, 180).ToArgb() Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub NoteIsAddedSavedAsTextClearedAndTheReportClosedAndOpened()
        Dim d As String = Dir("COLL.rwl")
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        Dim m As mdiDendro = MainForm
        Try
            Dim msgs = ProgramHarness.MessagesDuring(
                Sub()
                    ' The answer is registered before the click that shows frmGetNote: it fills
                    ' txtMsg and then presses cmdOK.
                    AnswerDialog("frmGetNote", "cmdOK", Sub(n) CType(n.Controls.Find("txtMsg", True)(0), TextBox).Text = "My note")
                    f.btnAddNote.PerformClick()
                    Assert.Equal("<pre>My note</pre>", Report(f))
                    ' The note must reach the report's .htm file as well as the pane.
                    Assert.Contains("My note", IO.File.ReadAllText(f.reportHtmFilename()))
                    AnswerFileDialog(IO.Path.Combine(d, "rep.txt"))
                    ' The handler is called directly with no sender, and it takes the file name
                    ' from the answer queued just above.
                    m.mnuCollecReportSaveAs_Click(Nothing, EventArgs.Empty)
                    Assert.Equal("<pre>My note</pre>", IO.File.ReadAllText(IO.Path.Combine(d, "rep.txt")).TrimEnd())

                    ' The same button toggles between three states: closing the report hides the
                    ' web pane and relabels it "Open report", the next click reopens the report,
                    ' and the click after that clears it to empty.
                    f.btnCancelOrCloseReport.PerformClick()
                    Assert.Equal("Open report", f.btnClearOrOpenReport.Text)
                    Assert.False(f.web.Visible)
                    f.btnClearOrOpenReport.PerformClick()
                    Assert.True(f.web.Visible)
                    Assert.Equal("Clear report", f.btnClearOrOpenReport.Text)
                    f.btnClearOrOpenReport.PerformClick()
                    Assert.Equal("", Report(f))
                End Sub)
            ' Checked after the block, because MessagesDuring returns the messages only when the
            ' block ends.
            Assert.Contains(IO.Path.Combine(d, "rep.txt") & " written!", msgs)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub TimeLinesDiagramOnScreenToFileAndClipboardWithTheTrialText()
        ' MYCOLL.fil takes its members from COLL.rwl and REF01.wid beside it, so all three must be
        ' copied.
        Dim d As String = Dir("COLL.rwl", "REF01.wid", "MYCOLL.fil")
        Dim other As frmCollection = OpenCollection(IO.Path.Combine(d, "MYCOLL.fil"))
        ' COLL.rwl is opened last, and the assertions read its request, so the menu is expected to
        ' act on this window rather than on other.
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        Dim m As mdiDendro = MainForm
        Try
            ProgramHarness.OnUI(
                Sub()
                    Run(m, "mnuPlotTimeLinesDiagram_Click", Nothing, EventArgs.Empty)
                    Dim tl As frmTimeLine = Application.OpenForms.OfType(Of frmTimeLine).Single()
                    Assert.Equal(3, f._timeLinesRequest.sampleCollection.Count)
                    ' Same means the diagram window shows the request's own bitmap object, not a
                    ' copy of it.
                    Assert.Same(f._timeLinesRequest.imageBitmap, tl.pBox.Image)
                    Assert.True(HasTrialGrey(f._timeLinesRequest.imageBitmap))

                    AnswerFileDialog(IO.Path.Combine(d, "tl.png"))
                    tl.btnSave.PerformClick()
                    ' Using disposes the Bitmap, which otherwise keeps the .png file locked.
                    Using saved As New Bitmap(IO.Path.Combine(d, "tl.png"))
                        Assert.Equal(f._timeLinesRequest.imageBitmap.Size, saved.Size)
                        Assert.True(HasTrialGrey(saved))
                    End Using
                    ' Clearing first means ContainsImage can only be true because of the copy
                    ' button.
                    Clipboard.Clear()
                    tl.btnCopyToClipboard.PerformClick()
                    Assert.True(Clipboard.ContainsImage())

                    tl.txtLineWidth.Text = "6"
                    ' Distributing pushes the line width typed here into the request of the other
                    ' open collection as well.
                    tl.btnDistributeSettings.PerformClick()
                    Assert.Equal(6, other._timeLinesRequest.lineThick)
                    tl.Close()
                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub UndatedCollectionHasNoTimeLinesDiagram()
        Dim m As mdiDendro = MainForm
        Try
            ' A new collection has no members and is undated, so timeLinesDiagram shows a refusal
            ' instead of a diagram.
            Dim msgs = ProgramHarness.MessagesDuring(Sub() m.mnuNewCollection_Click("Empty").frm.timeLinesDiagram())
            Assert.Contains("A time lines diagram can only be created for a DATED collection!", msgs)
            Assert.Empty(ProgramHarness.OnUI(Function() Application.OpenForms.OfType(Of frmTimeLine).ToList()))
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub ListOfMembersOfAllOpenCollectionsWithDiagrams()
        Dim d As String = Dir("COLL.rwl", "REF01.wid", "MYCOLL.fil")
        OpenCollection(IO.Path.Combine(d, "MYCOLL.fil"))
        OpenCollection(IO.Path.Combine(d, "COLL.rwl"))
        Dim m As mdiDendro = MainForm
        Try
            Dim msgs = ProgramHarness.MessagesDuring(
                Sub()
                    ' Three answers are queued in the order the handler needs them: the header
                    ' dialog, then the .htm file name, then Cancel.
                    AnswerDialog("frmCreateListOfMembers", "btnOK", Sub(l) CType(l.Controls.Find("txtHeader", True)(0), TextBox).Text = "My header")
                    AnswerFileDialog(IO.Path.Combine(d, "index.htm"))
                    ProgramHarness.Answers.Enqueue(DialogResult.Cancel) ' don't open a browser
                    Run(m, "mnuCreateListOfMembers_Click", Nothing, EventArgs.Empty)
                End Sub)
            Assert.Contains("Html data file in " & IO.Path.Combine(d, "index.htm"), msgs)
            Dim html As String = IO.File.ReadAllText(IO.Path.Combine(d, "index.htm"))
            Assert.Contains("<h2>My header</h2>", html)
            ' There is one summary line per open collection, so both collections appear in the one
            ' file.
            Assert.Contains("3 checked members. Collection dated to 1901 - 2010.", html)
            Assert.Contains("2 checked members. Collection dated to 1891 - 2010.", html)
            ' TST003 has 60 rings ending in 2000, so it starts in 2000 − 60 + 1 = 1941.
            Assert.Contains("<tr><td>TST003</td><td align=""right"">60</td><td align=""center"">1941</td><td align=""center"">2000</td></tr>", html)
            ' A .GIF diagram is written beside index.htm for each collection, named after its
            ' file.
            Assert.True(IO.File.Exists(IO.Path.Combine(d, "COLL.GIF")))
            Assert.True(IO.File.Exists(IO.Path.Combine(d, "MYCOLL.GIF")))
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub UnsavedCollectionsAreRefused()
        Dim m As mdiDendro = MainForm
        Try
            Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                         m.mnuNewCollection_Click("Unsaved").frm.formInfo.unSaved = True
                                                         Run(m, "mnuCreateListOfMembers_Click", Nothing, EventArgs.Empty)
                                                     End Sub)
            ' StartsWith is used because the message goes on after the collection name.
            Assert.Contains(msgs, Function(s) s.StartsWith("You first have to save Unsaved"))
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

    <Fact>
    Public Sub AlignByRingAgeObeysYearsToPith()
        Dim d As String = Dir("COLL.rwl")
        ' A .fil collection dated 2010 with two members taken from COLL.rwl and a YearsToPith
        ' line; it must be written before OpenCollection reads it.
        IO.File.WriteAllText(IO.Path.Combine(d, "PITH.fil"), "#DENDRO" & vbCrLf & "#C DATED 2010" & vbCrLf & "COLL.rwl:TST001  5 - 109  #C#" & vbCrLf &
                             "COLL.rwl:TST003  10 - 69  #C#" & vbCrLf & "## YearsToPith=30" & vbCrLf)
        Dim f As frmCollection = OpenCollection(IO.Path.Combine(d, "PITH.fil"))
        Dim m As mdiDendro = MainForm
        Try
            Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                         ' Yes answers the handler's question and makes it
                                                         ' obey YearsToPith; the second run answers No.
                                                         ProgramHarness.Answers.Enqueue(DialogResult.Yes)
                                                         Run(m, "mnuAlignTheHeartsOfAllMembers_Click", Nothing, EventArgs.Empty)
                                                     End Sub)
            Assert.Contains("Years to pith obeyed for 1 members.", msgs)
            ProgramHarness.OnUI(Sub()
                                    ' the pith of TST003 lies 30 rings inside its first ring: 60 + 30 = 90 against 105
                                    Assert.Equal(105, f.myCollection.yearDated)
                                    ' SubItems(2) is the range column, and Trim drops its padding.
                                    Assert.Equal("TST001:0 -  104,TST003:15 -   74", String.Join(",", f.LstVSamples.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ":" & i.SubItems(2).Text.Trim())))
                                End Sub)
            ' without YearsToPith every member starts at year 1
            ProgramHarness.OnUI(Sub()
                                    ProgramHarness.Answers.Enqueue(DialogResult.No)
                                    Run(m, "mnuAlignTheHeartsOfAllMembers_Click", Nothing, EventArgs.Empty)
                                    ' Without pith, TST003's 60 rings end with TST001's at 104:
                                    ' 104 − 60 + 1 = 45. The earlier result is exactly 30 years
                                    ' before this: 45 − 30 = 15 and 104 − 30 = 74.
                                    Assert.Equal("TST001:0 -  104,TST003:45 -  104", String.Join(",", f.LstVSamples.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ":" & i.SubItems(2).Text.Trim())))
                                End Sub)
        Finally
            CloseAllWindows(MainForm)
        End Try
    End Sub

End Class
