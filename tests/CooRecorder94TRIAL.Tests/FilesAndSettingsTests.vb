Imports System.Reflection
Imports CooRecorder94TRIAL

' What a user does that the shared harness doesn't: answer the program's own modal windows and Mono's file dialogs,
' in the order queued, and click or press on controls that have no PerformClick.
Friend Module UserActions

    ' Each answer: the type name of the window and what to do with it; True when done with it.
    Private ReadOnly answers As New Queue(Of KeyValuePair(Of String, Func(Of Form, Boolean)))
    ''' <summary>
    ''' Forms already seen visible on an earlier tick. A form is only answered once it is in this
    ''' set, so each window stays up for at least one full tick before anything acts on it.
    ''' </summary>
    Private ReadOnly seen As New HashSet(Of Form)
    ''' <summary>
    ''' Fires every 150 ms on a thread-pool thread. It is created on the first enqueue and is not
    ''' stopped anywhere in this module, so it keeps polling for the rest of the run.
    ''' </summary>
    Private watcher As Threading.Timer
    ''' <summary>
    ''' The form returned by Program.Main. It is only used to post work from the timer thread onto
    ''' the UI thread with BeginInvoke.
    ''' </summary>
    Private ui As Form

    ' The next window of this type name, once shown, gets act run on it (on the UI thread).
    Public Sub OnForm(ByVal typeName As String, ByVal act As Action(Of Form))
        ' Wraps the action so that it always reports done after one run. The answer is therefore
        ' dequeued after its first invocation, even if the window stays open.
        enqueue(typeName, Function(f)
                              act(f)
                              Return True
                          End Function)
    End Sub

    ' The next open/save file dialog gets this name typed in and confirmed (again, until the dialog is gone).
    Public Sub FileName(ByVal name As String)
        ' The window is matched by the type name "DialogForm". The FileDialog behind it is reached
        ' through the form's private "owner" field, and its name box and open/save button through
        ' FileDialog's private fields.
        enqueue("DialogForm", Function(f)
                                  Dim dlg As Object = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                                  Dim field = Function(n As String) GetType(FileDialog).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg)
                                  CType(field("fileNameComboBox"), ComboBox).Text = name
                                  CType(field("openSaveButton"), Button).PerformClick()
                                  ' DialogResult stays None while the dialog is still open. False
                                  ' then keeps this answer at the head of the queue, and the same
                                  ' name is typed and confirmed again on a later tick.
                                  Return f.DialogResult <> DialogResult.None
                              End Function)
    End Sub

    ''' <summary>
    ''' The queue is locked because tick reads it from the timer thread while tests enqueue from
    ''' their own thread.
    ''' </summary>
    Private Sub enqueue(ByVal typeName As String, ByVal act As Func(Of Form, Boolean))
        SyncLock answers
            answers.Enqueue(New KeyValuePair(Of String, Func(Of Form, Boolean))(typeName, act))
        End SyncLock
        ' The first queued answer starts the watcher. Later calls only add to the queue.
        If watcher Is Nothing Then
            ui = Program.Main()
            watcher = New Threading.Timer(AddressOf tick, Nothing, 150, 150)
        End If
    End Sub

    ' Closes the open coordinate file, dropping unsaved changes, and forgets answers a failed test left unused.
    Public Sub CloseData()
        ' Both answer queues are emptied before the close. Otherwise answers left over by a failed
        ' test would act on the next test's windows.
        Dim main As frmMain = Program.Main()
        SyncLock answers
            answers.Clear()
        End SyncLock
        SyncLock ProgramHarness.Answers
            ProgramHarness.Answers.Clear()
        End SyncLock
        ' Clearing changedData just before the close menu click makes the close drop the data
        ' rather than treat it as unsaved.
        ProgramHarness.MessagesDuring(Sub()
                                          DataBox.changedData = False
                                          main.mnuCloseCoord.PerformClick()
                                      End Sub)
    End Sub

    ''' <summary>
    ''' Raises Click through the protected OnClick, for controls such as ListView or TextBox that
    ''' lack PerformClick. The handlers run on the calling thread, and every caller here calls it
    ''' from inside MessagesDuring.
    ''' </summary>
    Public Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' A single left-button press with no wheel delta. The point is in c's client coordinates,
    ''' which callers get from pointConvert.
    ''' </summary>
    Public Sub MouseDown(ByVal c As Control, ByVal at As Point)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0)})
    End Sub

    ' The colour shown on the screen at p of control c.
    Public Function ScreenPixel(ByVal c As Control, ByVal p As Point) As Color
        ' Copies one real screen pixel into a 1×1 bitmap. The result is what is actually painted
        ' there, so the control must be shown and not covered by another window.
        Using bmp As New Bitmap(1, 1)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(c.PointToScreen(p), Point.Empty, New Size(1, 1))
            End Using
            Return bmp.GetPixel(0, 0)
        End Using
    End Function

    ''' <summary>
    ''' Runs on the timer thread. With nothing queued it returns without posting anything to the UI.
    ''' </summary>
    Private Sub tick(ByVal state As Object)
        SyncLock answers
            If answers.Count = 0 Then Exit Sub
        End SyncLock
        ' BeginInvoke does not wait, so the timer thread never blocks. While a modal window is up,
        ' that window's own message loop runs the posted call.
        ui.BeginInvoke(New Action(AddressOf answerOnUI))
    End Sub

    ' A window is answered from the tick after the one that first saw it shown; not again while an answer is still
    ' running (a message box it opened runs the ticks inside it).
    Private Sub answerOnUI()
        ' Static, so it is shared by all calls. A message box opened by an answer pumps messages
        ' and can run answerOnUI again inside itself. The flag makes that nested call do nothing
        ' instead of answering a second window or the same one twice.
        Static busy As Boolean
        If busy Then Exit Sub
        busy = True
        Try
            answerFirst()
        Finally
            busy = False
        End Try
    End Sub

    Private Sub answerFirst()
        ' Walks a snapshot of OpenForms, because an answer may close or open forms and change the
        ' collection while the loop runs.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Dim answer As KeyValuePair(Of String, Func(Of Form, Boolean))
            ' The queue head is read again for every form. After a dequeue in this pass, the next
            ' answer can already match a later form in the same pass.
            SyncLock answers
                If answers.Count = 0 Then Exit Sub
                answer = answers.Peek()
            End SyncLock
            ' Hidden forms and forms of another short type name are passed over. The namespace is
            ' not compared.
            If Not f.Visible OrElse f.GetType().Name <> answer.Key Then Continue For
            ' First sighting is only recorded. For example, a dialog seen at tick 1 is answered at
            ' tick 2, about 150 ms later. The handler removes a form when it is hidden, so the
            ' same instance shown again is waited for again.
            If seen.Add(f) Then
                AddHandler f.VisibleChanged, Sub() If Not f.Visible Then seen.Remove(f)
                Continue For
            End If
            ' Only an answer that reports True is dequeued. A False answer stays at the head and
            ' runs again at the next tick, with no further wait because the form is already in
            ' seen.
            If answer.Value.Invoke(f) Then
                SyncLock answers
                    answers.Dequeue()
                End SyncLock
            End If
        Next
    End Sub

End Module

''' <summary>
''' Tests that drive the single main form, its file and project dialogs, parameter files, the
''' reference curve and display colours, answering windows through UserActions and ProgramHarness.
''' </summary>
Public Class FilesAndSettingsTests

    ' Each test starts with no coordinate file open (a test that failed half-way may have left one changed).
    Public Sub New()
        ' xUnit makes a new instance for every test, so this runs before each one.
        UserActions.CloseData()
    End Sub

    ' An XML coordinate file opens as raw grouped data on its image; writing XML keeps the TRIAL message.
    <Fact>
    Public Sub XmlCoordinatesOpenAsGroupsAndXmlWritingShowsTheTrialMessage()
        Dim main As frmMain = Program.Main()
        Dim xml As String = ProgramHarness.SampleCopy("coorecorder", "X1_coords.xml", "sample.png")
        Dim dir As String = IO.Path.GetDirectoryName(xml)
        Dim opened As Boolean
        ' openPosFile's result is captured inside the call, and the messages shown are joined into
        ' the assertion text so that a failure shows them.
        Dim msgs = ProgramHarness.MessagesDuring(Sub() opened = main.openPosFile(xml, False))
        Assert.True(opened, String.Join(" | ", msgs))
        Assert.Equal(IO.Path.Combine(dir, "sample.png"), ProgramHarness.OnUI(Function() CooRparameters.imgFilename))
        ' Precision 3 compares to three decimal places.
        Assert.Equal(25.4, ProgramHarness.OnUI(Function() CooRparameters.dpivalue), 3)
        Assert.Equal(dir, ProgramHarness.OnUI(Function() CooRparameters.p_lastPath))

        msgs = ProgramHarness.MessagesDuring(Sub() readWritePos.coordSave(IO.Path.Combine(dir, "X1.pos")))
        Dim lines() As String = IO.File.ReadAllLines(IO.Path.Combine(dir, "X1.pos"))
        ' Points are written space-separated with two spaces between x,y pairs, followed by the
        ' group name after #.
        Assert.Contains("100 50  140 60  180 55 #wing1", lines)
        Assert.Contains("300 60  340 70 #wing2", lines)

        ' The name is queued before doSaveAs because the save dialog opens inside that call. The
        ' file must still not exist afterwards.
        UserActions.FileName(IO.Path.Combine(dir, "X1_out.xml"))
        msgs = ProgramHarness.MessagesDuring(Sub() main.doSaveAs(True, False, ""))
        Assert.Contains("XML writing is not available within the TRIAL version of CooRecorder", msgs)
        Assert.False(IO.File.Exists(IO.Path.Combine(dir, "X1_out.xml")))
        ProgramHarness.OnUI(Sub() main.mnuCloseCoord.PerformClick())
    End Sub

    ' Save of data read from an XML file asks for a .pos name and writes there.
    <Fact>
    Public Sub SaveAfterOpeningXmlAsksForANameAndWritesThere()
        Dim main As frmMain = Program.Main()
        Dim xml As String = ProgramHarness.SampleCopy("coorecorder", "X1_coords.xml", "sample.png")
        Dim pos As String = IO.Path.Combine(IO.Path.GetDirectoryName(xml), "X1_saved.pos")
        ' Data read from XML has no .pos name yet, so mnuSave opens a save dialog. The answer must
        ' be queued before the click.
        UserActions.FileName(pos)
        ProgramHarness.MessagesDuring(Sub()
                                          main.openPosFile(xml, False)
                                          ' The key and click sequence ends with the group's
                                          ' middle point moved from 140,60 to 150,60. The saved
                                          ' line checks exactly that.
                                          CoreLoopTests.Key(main, Keys.S)
                                          CoreLoopTests.ClickImage(main, 140, 60)
                                          CoreLoopTests.Key(main, Keys.R)
                                          CoreLoopTests.ClickImage(main, 150, 60)
                                          main.mnuSave.PerformClick()
                                      End Sub)
        Assert.True(IO.File.Exists(pos))
        Assert.Contains("100 50  150 60  180 55 #wing1", IO.File.ReadAllLines(pos))
        ' After the save, the new .pos becomes the current data file name.
        Assert.Equal(pos, ProgramHarness.OnUI(Function() CooRparameters.dataPOSFilename))
        ProgramHarness.OnUI(Sub() main.mnuCloseCoord.PerformClick())
    End Sub

    ' A 60-year reference dated 2019 and a .pos of 35 rings on sample.png whose widths (pixels) are the reference's
    ' rings 11..45, so the sample's outermost ring is 10 years older than the reference's.
    Private Shared Function crossDatingFiles(ByRef refFile As String) As String
        Dim posFile As String = ProgramHarness.SampleCopy("coorecorder", "S1.pos", "sample.png")
        ' Seed 7 makes the 60 widths the same on every run. Next(4, 15) gives widths of 4 to 14
        ' pixels.
        Dim rnd As New Random(7)
        Dim w(59) As Integer
        Dim ref As New List(Of String) From {"#C DATED 2019"}
        For i As Integer = 0 To 59
            w(i) = rnd.Next(4, 15)
            ref.Add(w(i).ToString())
        Next
        refFile = IO.Path.Combine(IO.Path.GetDirectoryName(posFile), "REF60.wid")
        IO.File.WriteAllLines(refFile, ref)
        ' The points start at x = 590 and step left by each width. With 35 widths of at most 14,
        ' the last x is at least 590 − 490 = 100, so it stays on the image.
        Dim x As Integer = 590
        ' A DPI of 25.4 means one pixel per millimetre.
        Dim pos As New List(Of String) From {"#DENDRO", "#Imagefile sample.png", "#DPI 25.4", x & ",100"}
        ' Indices 10 to 44 are zero-based, so they are the reference's values 11 to 45. The 36
        ' points give 35 rings.
        For i As Integer = 10 To 44
            x -= w(i)
            pos.Add(x & ",100")
        Next
        IO.File.WriteAllLines(posFile, pos)
        Return posFile
    End Function

    ' Curve display on with this reference, as a SETREF: request does it (File > Enable ring width curve display and
    ' Select Reference .wid- or .pos-file without their file dialog).
    Private Shared Sub enableCurveDisplay(ByVal main As frmMain, ByVal refFile As String)
        ' The Click handler overload taking (Boolean, String) is found by its exact parameter
        ' types and invoked by reflection because it is not public.
        GetType(frmMain).GetMethod("mnuEnableRingWidthCurveDisplay_Click", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing,
                                   {GetType(Boolean), GetType(String)}, Nothing).Invoke(main, New Object() {True, refFile})
        main.selectWidOrPosFileAsReference(refFile)
    End Sub

    ' With a .wid reference the best correlation places and dates the measured sample.
    <Fact>
    Public Sub WidReferenceCrossDatesTheMeasuredSample()
        Dim main As frmMain = Program.Main()
        Dim ref As String = Nothing
        Dim pos As String = crossDatingFiles(ref)
        Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                     main.openPosFile(pos, False)
                                                     enableCurveDisplay(main, ref)
                                                     main.cmdCorr_Click()
                                                 End Sub)
        ' No message window may appear during open, reference selection or correlation.
        Assert.Empty(msgs)
        Assert.Equal(35, ProgramHarness.OnUI(Function() main.sampleTree.years))
        Assert.Equal(10, ProgramHarness.OnUI(Function() main.offset))
        ' The whole button text is compared.
        Assert.Equal("1.00/99.9/34", ProgramHarness.OnUI(Function() main.cmdCorr.Text))
        Assert.Equal(2009, ProgramHarness.OnUI(Function() DataBox.yearDated()))
        Assert.Contains("Reference: REF60.wid dated to 2019", ProgramHarness.OnUI(Function() main.lblFileInfo.Text))
        ' The cleanup removes the reference, clicks the curve display menu again and clears
        ' changedData before closing, so that the next test starts from no reference and no open
        ' file.
        ProgramHarness.OnUI(Sub()
                                main.mnuRemoveReference.PerformClick()
                                main.mnuEnableRingWidthCurveDisplay.PerformClick()
                                DataBox.changedData = False
                                main.mnuCloseCoord.PerformClick()
                            End Sub)
    End Sub

    ' A dendro .pos as reference is read into ring widths (the sample against itself matches at offset 0).
    <Fact>
    Public Sub PosFileAsReferenceGivesItsRingWidths()
        Dim main As frmMain = Program.Main()
        Dim ref As String = Nothing
        Dim pos As String = crossDatingFiles(ref)
        ProgramHarness.MessagesDuring(Sub()
                                          main.openPosFile(pos, False)
                                          ' The measured file itself is the reference. The
                                          ' identical series must line up at offset 0 with the
                                          ' same 35 years.
                                          enableCurveDisplay(main, pos)
                                          main.cmdCorr_Click()
                                      End Sub)
        Assert.Equal(35, ProgramHarness.OnUI(Function() main.refTree.years))
        Assert.Equal(0, ProgramHarness.OnUI(Function() main.offset))
        ' Only the start of the button text is compared here.
        Assert.StartsWith("1.00/99.9/", ProgramHarness.OnUI(Function() main.cmdCorr.Text))
        ProgramHarness.OnUI(Sub()
                                main.mnuRemoveReference.PerformClick()
                                main.mnuEnableRingWidthCurveDisplay.PerformClick()
                                main.mnuCloseCoord.PerformClick()
                            End Sub)
    End Sub

    ' The project search lists the images with their .pos files and the unmeasured ones; a listed .pos opens.
    <Fact>
    Public Sub ProjectSearchFindsPosFilesAndUnmeasuredImages()
        Dim main As frmMain = Program.Main()
        Dim root As String = IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("coorecorder", "S1.pos"))
        ' A trailing "/" is appended because the report lists paths exactly as directory plus file
        ' name. The assertions below build them the same way.
        Dim imgDir As String = IO.Path.Combine(root, "images") & "/"
        Dim posDir As String = IO.Path.Combine(root, "pos") & "/"
        IO.Directory.CreateDirectory(imgDir)
        IO.Directory.CreateDirectory(posDir)
        ' Two copies of one image: sample.png gets S1.pos, found by its name, and unmeasured.png
        ' has none.
        IO.File.Copy(ProgramHarness.Sample("coorecorder", "sample.png"), imgDir & "sample.png")
        IO.File.Copy(ProgramHarness.Sample("coorecorder", "sample.png"), imgDir & "unmeasured.png")
        ' S1.pos is moved out of the image folder into the separate pos tree.
        IO.File.Move(IO.Path.Combine(root, "S1.pos"), posDir & "S1.pos")
        Dim report As String = Nothing
        ProgramHarness.MessagesDuring(Sub()
                                          main.mnuOpenProject.PerformClick()
                                          Dim f As frmProjects = CooRecorder94TRIAL.My.MyProject.Forms.frmProjects
                                          f.txtImageFilesDirectories.Text = imgDir
                                          f.txtPosFilesDirectories.Text = posDir
                                          f.rdInBothTrees.Checked = True
                                          f.cmdStartSearchPosFiles.PerformClick()
                                          report = String.Join(vbLf, f.lstFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                          ' The S1.pos row is focused and then clicked, which
                                          ' opens that file. The result is checked through
                                          ' dataPOSFilename and its 8 groups.
                                          f.lstFiles.FocusedItem = f.lstFiles.Items.Cast(Of ListViewItem).First(Function(i) i.Text.EndsWith("S1.pos"))
                                          UserActions.Click(f.lstFiles)
                                      End Sub)
        Assert.Contains("1 .pos files found", report)
        ' In the report, an image's .pos file follows it on the next line, indented by two spaces.
        Assert.Contains(imgDir & "sample.png" & vbLf & "  " & posDir & "S1.pos", report)
        Assert.Contains(imgDir & "unmeasured.png", report)
        Assert.Equal(posDir & "S1.pos", ProgramHarness.OnUI(Function() CooRparameters.dataPOSFilename))
        Assert.Equal(8, ProgramHarness.OnUI(Function() DataBox.groups()))
        ProgramHarness.MessagesDuring(Sub()
                                          Dim f As frmProjects = CooRecorder94TRIAL.My.MyProject.Forms.frmProjects
                                          ' Default settings plus OK put the project paths back,
                                          ' so later tests do not search these folders.
                                          f.cmdDefaultSettings.PerformClick()
                                          f.cmdOK.PerformClick()
                                          main.mnuCloseCoord.PerformClick()
                                      End Sub)
    End Sub

    ' The project paths saved as a project file come back when it is opened.
    <Fact>
    Public Sub ProjectFileSavesAndRestoresTheProjectPaths()
        Dim main As frmMain = Program.Main()
        Dim root As String = IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("coorecorder", "Demo.CooRproj"))
        Dim imgDir As String = IO.Path.Combine(root, "img") & "/"
        Dim posDir As String = IO.Path.Combine(root, "pos") & "/"
        IO.Directory.CreateDirectory(imgDir)
        IO.Directory.CreateDirectory(posDir)
        ' The two names answer the next two file dialogs in the order they open.
        UserActions.FileName(IO.Path.Combine(root, "Mine.txt"))
        UserActions.FileName(IO.Path.Combine(root, "Mine.CooRproj"))
        Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                     main.mnuOpenProject.PerformClick()
                                                     Dim f As frmProjects = CooRecorder94TRIAL.My.MyProject.Forms.frmProjects
                                                     f.txtProjectName.Text = "Mine"
                                                     f.txtImageFilesDirectories.Text = imgDir
                                                     f.txtPosFilesDirectories.Text = posDir
                                                     f.cmdSave.PerformClick()
                                                     f.cmdSaveAsProjectFile.PerformClick()
                                                     ' The fields are reset to defaults before the
                                                     ' project file is opened. The paths asserted
                                                     ' afterwards can then only come from the file.
                                                     f.cmdDefaultSettings.PerformClick()
                                                     f.cmdOpenProjectFile.PerformClick()
                                                 End Sub)
        Assert.Contains("Project path data written to " & IO.Path.Combine(root, "Mine.CooRproj"), msgs)
        ' The exact file content: a header line, then one keyword line each for the name, the
        ' image tree and the pos tree.
        Assert.Equal({"#Syrenia CooRecorder project file", "PROJECTNAME Mine", "IMAGETREE " & imgDir, "POSTREE " & posDir},
                     IO.File.ReadAllLines(IO.Path.Combine(root, "Mine.CooRproj")))
        Assert.Equal(imgDir, ProgramHarness.OnUI(Function() CooRecorder94TRIAL.My.MyProject.Forms.frmProjects.txtImageFilesDirectories.Text))
        Assert.Equal(posDir, ProgramHarness.OnUI(Function() CooRparameters.p_projectPosPath))
        ' The project files path is the folder the project file was read from, with a trailing
        ' "/".
        Assert.Equal(root & "/", ProgramHarness.OnUI(Function() CooRparameters.p_projectFilesPath))
        ProgramHarness.MessagesDuring(Sub()
                                          Dim f As frmProjects = CooRecorder94TRIAL.My.MyProject.Forms.frmProjects
                                          f.cmdDefaultSettings.PerformClick()
                                          f.cmdOK.PerformClick()
                                      End Sub)
    End Sub

    ' A cancelled image folder choice keeps the image tree empty, and OK keeps the new project name.
    <Fact>
    Public Sub CancelledImageFolderKeepsTheImageTreeEmptyAndOkTheNewName()
        Dim main As frmMain = Program.Main()
        Dim posDir As String = IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("coorecorder", "S1.pos")) & "/"
        ' The first pass starts from defaults with only a pos folder, so the image tree is empty
        ' before the folder choice.
        ProgramHarness.MessagesDuring(Sub()
                                          main.mnuOpenProject.PerformClick()
                                          Dim f As frmProjects = CooRecorder94TRIAL.My.MyProject.Forms.frmProjects
                                          f.cmdDefaultSettings.PerformClick()
                                          f.txtPosFilesDirectories.Text = posDir
                                          f.cmdOK.PerformClick()
                                      End Sub)
        ' The folder chooser is also a "DialogForm". The answer sets Cancel directly instead of
        ' clicking a button.
        UserActions.OnForm("DialogForm", Sub(d) d.DialogResult = DialogResult.Cancel)
        ProgramHarness.MessagesDuring(Sub()
                                          main.mnuOpenProject.PerformClick()
                                          Dim f As frmProjects = CooRecorder94TRIAL.My.MyProject.Forms.frmProjects
                                          ' Clicking the image folder box opens the folder chooser
                                          ' that the queued answer cancels.
                                          UserActions.Click(f.txtImageFilesDirectories)
                                          f.txtProjectName.Text = "Renamed"
                                          f.cmdOK.PerformClick()
                                      End Sub)
        Assert.Equal("", ProgramHarness.OnUI(Function() CooRparameters.p_projectImgPath))
        Assert.Equal("Renamed", ProgramHarness.OnUI(Function() CooRparameters.p_projectName))
        ProgramHarness.MessagesDuring(Sub()
                                          main.mnuOpenProject.PerformClick()
                                          Dim f As frmProjects = CooRecorder94TRIAL.My.MyProject.Forms.frmProjects
                                          f.cmdDefaultSettings.PerformClick()
                                          f.cmdOK.PerformClick()
                                      End Sub)
    End Sub

    ' Settings of an old parameter file are taken in; Other settings > Standard settings + OK write crecord5.par.
    <Fact>
    Public Sub OldParameterFileSettingsAreRetrievedAndOtherSettingsSaved()
        Dim main As frmMain = Program.Main()
        Dim old As String = IO.Path.Combine(IO.Path.GetDirectoryName(ProgramHarness.SampleCopy("coorecorder", "S1.pos")), "old.par")
        ' Of these lines, DECIMALS, LATEWOODSHRINK and MINPIXELSEARLYWOOD are the 3 settings
        ' counted below. NOSUCHKEY and the written-when line are not among them.
        IO.File.WriteAllLines(old, {"#Syrenia CooRecorder parameter file", "WRITTEN_WHEN: 2015-01-01 10:00:00", "DECIMALS 4",
                                    "LATEWOODSHRINK 85", "MINPIXELSEARLYWOOD 6", "NOSUCHKEY 1"})
        Dim shown As String = Nothing
        ' Records what the settings window shows for the retrieved values ("4 6 85"), then resets
        ' to standard settings and confirms. That confirmation writes the parameter file checked
        ' below.
        UserActions.OnForm("frmSetting", Sub(f)
                                             Dim s As frmSetting = CType(f, frmSetting)
                                             shown = s.txtDecimal.Text & " " & s.txtMinEarlyWood.Text & " " & s.tbLateWoodShrink.Value
                                             s.cmdStdSet.PerformClick()
                                             s.btnOK.PerformClick()
                                         End Sub)
        ' The old file's path goes on the clipboard before the menu click. The clipboard is set on
        ' the UI thread because the clipboard needs an STA thread.
        ProgramHarness.OnUI(Sub() My.Computer.Clipboard.SetText(old))
        SyncLock ProgramHarness.Answers
            ' Answers the Yes/No question that the retrieve menu asks, through the harness's own
            ' answer queue.
            ProgramHarness.Answers.Enqueue(DialogResult.Yes)
        End SyncLock
        Dim msgs = ProgramHarness.MessagesDuring(Sub() main.TryRetrieveSettingsFromAnOldCooRecorderVersionParameterFileToolStripMenuItem.PerformClick())
        Assert.Contains("Ok, 3 settings from that old parameter file have been retrieved!", msgs)
        Assert.Equal(4, ProgramHarness.OnUI(Function() CooRparameters.p_decimals))

        ProgramHarness.MessagesDuring(Sub() main.mnuOtherSet.PerformClick())
        Assert.Equal("4 6 85", shown)
        Dim par() As String = IO.File.ReadAllLines(paramFileAdmin.fullParamFilename())
        ' Standard settings replaced 4, 6 and 85 with 3, 4 and 100.
        Assert.Contains("DECIMALS 3", par)
        Assert.Contains("MINPIXELSEARLYWOOD 4", par)
        Assert.Contains("LATEWOODSHRINK 100", par)
    End Sub

    ' In curve data the DPI-Calibrate points give the pixels per year, the vertical lines centre on a click,
    ' and the digitised curve is saved left to right as curve data in pixels.
    <Fact>
    Public Sub CurveDataYearLinesAndSavedCurve()
        Dim main As frmMain = Program.Main()
        Dim pos As String = ProgramHarness.SampleCopy("coorecorder", "C1_curve.pos", "sample.png")
        Dim saved As String = IO.Path.Combine(IO.Path.GetDirectoryName(pos), "C1_saved.pos")
        ' The calibration points at x 100 and 300 are 200 pixels apart. A distance of 4 gives 200
        ' / 4 = 50 pixels per year, which is the asserted "50.00".
        UserActions.OnForm("frmDPICalibrate", Sub(f)
                                                  CType(f, frmDPICalibrate).txtDistance.Text = "4"
                                                  CType(f, frmDPICalibrate).cmdOk.PerformClick()
                                              End Sub)
        ' Confirms whichever frmMsg window appears during the sequence.
        UserActions.OnForm("frmMsg", Sub(f) CType(f, frmMsg).cmdOK.PerformClick())
        Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                     main.openPosFile(pos, False)
                                                     main.tsBtnCalibrate.PerformClick()
                                                     main.addNewData(100, 30, False)
                                                     main.addNewData(300, 30, False)
                                                     main.btnGetVerticalLinePosition.PerformClick()
                                                     Dim at As Point
                                                     ' pointConvert maps image point 250,30 to panel
                                                     ' coordinates. The press there sets the vertical
                                                     ' lines' start to 250.
                                                     main.pointConvert(New Point(250, 30), at)
                                                     UserActions.MouseDown(main.panPict, at)
                                                     ' Back in data mode, the point at x 30 is added to
                                                     ' the curve. The save lists it between 10 and 60
                                                     ' because the curve is written in x order.
                                                     main.tsBtnData.PerformClick()
                                                     main.addNewData(30, 160, False)
                                                     readWritePos.coordSave(saved)
                                                 End Sub)
        Assert.Equal("50.00", ProgramHarness.OnUI(Function() main.txtVerticalLinesDist.Text))
        Assert.Equal(50.0F, ProgramHarness.OnUI(Function() CooRparameters.p_verticalLineDistance))
        Assert.Equal(250, ProgramHarness.OnUI(Function() CooRparameters.p_verticalLineStartPoint))
        Assert.True(ProgramHarness.OnUI(Function() CooRparameters.p_verticalLineDraw))
        Assert.Contains("Raw data written to " & saved, msgs)
        Dim lines() As String = IO.File.ReadAllLines(saved)
        Assert.Contains("#TYPE Curvedata", lines)
        Assert.Contains("#DPI 25.4", lines)
        ' Only lines starting with a digit are curve points. Header lines start with #.
        Assert.Equal({"10 150", "30 160", "60 140", "120 100", "200 120", "300 60"}, lines.Where(Function(l) Char.IsDigit(l(0))))
        ProgramHarness.OnUI(Sub() main.mnuCloseCoord.PerformClick())
    End Sub

    ' Issue 5: a colour changed in the display settings' colour chooser shows at once on the points in the image,
    ' and Cancel puts the old colour back.
    <Fact>
    Public Sub ChosenPointColourShowsAtOnceInTheImage()
        Dim main As frmMain = Program.Main()
        Dim pos As String = ProgramHarness.SampleCopy("coorecorder", "S1.pos", "sample.png")
        Dim onScreen As Color, pen As Color, before As Color
        Dim at As Point
        ' bars(1) and bars(2) are set to 255, and the assertions expect red. DoEvents lets the
        ' image repaint before the pen and the screen pixel are read. Cancel must then restore
        ' black.
        UserActions.OnForm("colorChooser2Extended", Sub(f)
                                                        Dim bars() As TrackBar = f.Controls.OfType(Of TrackBar).ToArray()
                                                        bars(1).Value = 255
                                                        bars(2).Value = 255
                                                        Application.DoEvents()
                                                        pen = CooRparameters.use_Pen(CooRparameters.ePointTypeT.eSTDPNT, False).Color
                                                        ' The lambda captures the variable at itself. The
                                                        ' point it reads is the one computed before the
                                                        ' chooser opens, not the empty point from the
                                                        ' declaration.
                                                        onScreen = UserActions.ScreenPixel(main.panPict, at)
                                                        f.Controls.OfType(Of Button).First(Function(b) b.Text = "Cancel").PerformClick()
                                                    End Sub)
        ProgramHarness.MessagesDuring(Sub()
                                          main.openPosFile(pos, False)
                                          ' DoEvents lets the opened image paint before its pixel
                                          ' is read as the "before" colour.
                                          Application.DoEvents()
                                          main.pointConvert(New Point(DataBox.p(2).x, DataBox.p(2).y), at)
                                          ' Five pixels right of point 2 is a pixel that the
                                          ' point's drawing covers in the current point colour,
                                          ' black before the change.
                                          at.X += 5
                                          before = UserActions.ScreenPixel(main.panPict, at)
                                          Dim d As frmDisplaySettings = CooRecorder94TRIAL.My.MyProject.Forms.frmDisplaySettings
                                          d.Show()
                                          ' The colour label has no PerformClick, so its Click is
                                          ' raised through UserActions. That opens the chooser
                                          ' answered above.
                                          UserActions.Click(d.lblColor0)
                                          d.Close()
                                      End Sub)
        Assert.Equal(Color.Black.ToArgb(), before.ToArgb())
        Assert.Equal(Color.Red.ToArgb(), pen.ToArgb())
        Assert.Equal(Color.Red.ToArgb(), onScreen.ToArgb())
        Assert.Equal(Color.Black.ToArgb(), ProgramHarness.OnUI(Function() CooRparameters.use_Pen(CooRparameters.ePointTypeT.eSTDPNT, False).Color.ToArgb()))
        ProgramHarness.OnUI(Sub() main.mnuCloseCoord.PerformClick())
    End Sub

End Class
