Imports System.Reflection
Imports CooRecorder94TRIAL

''' <summary>Part 002: open an image, set and calibrate DPI, view, record and edit points,
''' auto-place, erase, date, save and reopen .pos files, close.</summary>
Public Class CoreLoopTests

    ''' <summary>
    ''' Non-public instance members. These flags reach the private fields of the file dialog, the
    ''' protected On… event raisers of Control, and the private openADendroCoordFile of frmMain.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' X pixel positions of the eight dark borders in sample.png on row y=100, ordered from the
    ''' bark side (largest x) down to x=50. RecordEightRings clicks them in this order. The
    ''' auto-place test checks that the found point after the start matches each entry within ±5
    ''' pixels.
    ''' </summary>
    Private Shared ReadOnly Borders As Integer() = {520, 450, 380, 320, 240, 180, 110, 50}

    ' Runs a on the UI thread while the program's own modal dialogs (named by their type, "DialogForm" for a file
    ' dialog) are answered in the given order as they show; the harness answers message boxes only.
    Friend Shared Sub Answering(ByVal a As Action, ParamArray answers() As KeyValuePair(Of String, Action(Of Form)))
        ' A queue, so the answers are used strictly in the given order. Only the head is ever
        ' matched, so a dialog cannot take an answer meant for a later one.
        Dim todo As New Queue(Of KeyValuePair(Of String, Action(Of Form)))(answers)
        ' Runs on the UI thread. It looks for a visible open form whose type name equals the
        ' head's key. If none is showing yet, the queue is left as it is and the next timer tick
        ' tries again.
        Dim tick = Sub()
                       If todo.Count = 0 Then Exit Sub
                       Dim d As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.GetType().Name = todo.Peek().Key)
                       If d IsNot Nothing Then todo.Dequeue().Value.Invoke(d)
                   End Sub
        ' The timer fires every 150 ms on a pool thread, starting 150 ms after creation. It cannot
        ' touch forms from there, so it posts tick through BeginInvoke on the first open form. The
        ' modal dialog's own message loop runs the posted tick while a is blocked in it. Disposing
        ' the timer when OnUI returns drops any answers still queued, for example when an expected
        ' dialog never appeared.
        Using tm As New Threading.Timer(Sub(s)
                                            Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault()
                                            ' Nothing is posted once every answer is used or while
                                            ' no form is open at all.
                                            If f IsNot Nothing AndAlso todo.Count > 0 Then f.BeginInvoke(tick)
                                        End Sub, Nothing, 150, 150)
            ' Only returns when a has finished, so every queued dialog must have been answered (or
            ' never shown) by then.
            ProgramHarness.OnUI(a)
        End Using
    End Sub

    ''' <summary>
    ''' The key is the bare type name, so Answer(Of frmDPI) matches the first visible form whose
    ''' GetType().Name is "frmDPI". The wrapper casts the matched form back to T before calling act.
    ''' </summary>
    Friend Shared Function Answer(Of T As Form)(ByVal act As Action(Of T)) As KeyValuePair(Of String, Action(Of Form))
        Return New KeyValuePair(Of String, Action(Of Form))(GetType(T).Name, Sub(f) act(CType(f, T)))
    End Function

    ' Types the folder and then the name of a file into the open/save file dialog, each followed by its Open/Save button.
    ' The name the program proposed in the last file dialog answered.
    Friend Shared Proposed As String

    ''' <summary>
    ''' The key "DialogForm" matches the form that hosts a file dialog. The FileDialog that owns it
    ''' is read from that form's private field named owner.
    ''' </summary>
    Friend Shared Function FileDialogAnswer(ByVal fileName As String) As KeyValuePair(Of String, Action(Of Form))
        Return New KeyValuePair(Of String, Action(Of Form))("DialogForm",
            Sub(f)
                Dim owner As Object = f.GetType().GetField("owner", Flags).GetValue(f)
                ' Read before anything is typed, so Proposed keeps the name the program suggested,
                ' such as the image's name with .pos.
                Proposed = CType(owner, FileDialog).FileName
                ' Both controls are private fields of FileDialog, so they are read through
                ' reflection with the same Flags.
                Dim name As ComboBox = CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(owner), ComboBox)
                Dim openSave As Button = CType(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(owner), Button)
                ' The folder goes in first with a trailing "/", then the bare name, each confirmed
                ' with the Open/Save button. This way the name is taken inside the requested
                ' folder, whatever folder the dialog started in.
                name.Text = IO.Path.GetDirectoryName(fileName) & "/"
                openSave.PerformClick()
                name.Text = IO.Path.GetFileName(fileName)
                openSave.PerformClick()
            End Sub)
    End Function

    ' A left click (or another button) on image pixel (x, y), as the picture panel gets it: move there, press, release.
    Friend Shared Sub ClickImage(ByVal main As frmMain, ByVal x As Integer, ByVal y As Integer, Optional ByVal b As MouseButtons = MouseButtons.Left)
        ' pp receives the panel position of image pixel (x, y) under the current zoom and scroll.
        ' A click therefore lands on the same image pixel at any scale.
        Dim pp As Point
        main.pointConvert(New Point(x, y), pp)
        ' A button-less move comes first, then press and release at the same spot with a click
        ' count of 1. This is the sequence a real click produces, so handlers that use the last
        ' pointer position see this one.
        Raise(main.panPict, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, pp.X, pp.Y, 0))
        Raise(main.panPict, "OnMouseDown", New MouseEventArgs(b, 1, pp.X, pp.Y, 0))
        Raise(main.panPict, "OnMouseUp", New MouseEventArgs(b, 1, pp.X, pp.Y, 0))
    End Sub

    ' Raises a control's event as Windows Forms does for a user's mouse or key action.
    Friend Shared Sub Raise(ByVal c As Control, ByVal onEvent As String, ByVal e As EventArgs)
        ' onEvent must name a method declared on Control, such as OnMouseMove, OnKeyDown or
        ' OnMouseClick. A wrong name makes GetMethod return Nothing and the Invoke call fail.
        ' Overrides in the control's own class still run through virtual dispatch.
        GetType(Control).GetMethod(onEvent, Flags).Invoke(c, New Object() {e})
    End Sub

    Friend Shared Sub Key(ByVal main As frmMain, ByVal k As Keys, Optional ByVal ctrl As Boolean = False)
        ' Calls the main form's key handler directly instead of raising KeyDown. The key reaches
        ' it whichever control has focus. The ctrl flag is passed as the third argument.
        main.takeCareOfKeyDown(k, False, ctrl, 0, 0)
    End Sub

    ' Leaves the program as a user finds it at start: no mode, no data, no image (unsaved data discarded).
    Friend Shared Sub Reset(ByVal main As frmMain)
        ' Special modes such as calibration, erase or auto-place are cancelled before the mode is
        ' cleared and File > Close runs. The unsaved-data dialog, if it appears, is answered with
        ' no save. When the data is unchanged no dialog shows and the queued answer is dropped.
        Answering(Sub()
                      main.specialModeCancel(True)
                      main.setMode(frmImgDisplay.modeT.NOMODE)
                      main.mnuClose.PerformClick()
                  End Sub, Answer(Of frmUnsaved)(Sub(d) d.btnNoSave.PerformClick()))
    End Sub

    ' Opens a fresh copy of sample.png as File > Open image does and answers the DPI dialog: 1200 dpi, the given type.
    Friend Shared Function OpenSampleImage(ByVal main As frmMain, Optional ByVal seasonWood As Boolean = False) As String
        ' Without Reset, changed data from an earlier test would make File > Open image refuse
        ' with "Your data has changed" (see OpenImageWithUnsavedChangesTellsToSaveOrCloseFirst).
        Reset(main)
        Dim img As String = ProgramHarness.SampleCopy("coorecorder", "sample.png")
        ' The file dialog is answered first and the DPI dialog second, the order in which the
        ' program shows them.
        Answering(Sub() main.mnuOpenImg.PerformClick(),
                  FileDialogAnswer(img),
                  Answer(Of frmDPI)(Sub(d)
                                        ' Exactly one of the two type buttons is set. The yearly
                                        ' choice shows as "Full ringwidth" in the status label.
                                        If seasonWood Then d.rdDendroSeasonWood.Checked = True Else d.rdDendroYearly.Checked = True
                                        d.txtDPI2.Text = "1200"
                                        d.btnOK.PerformClick()
                                    End Sub))
        Return img
    End Function

    ' Opens sample.png and clicks the eight dark borders in data-input mode, bark side first.
    Friend Shared Function RecordEightRings(ByVal main As frmMain) As String
        Dim img As String = OpenSampleImage(main)
        ProgramHarness.OnUI(Sub()
                                ' D is pressed before and after the clicks. The clicks from
                                ' Borders become the chain 520 … 50, with the point at x=520 as
                                ' the start.
                                Key(main, Keys.D)
                                For Each x As Integer In Borders
                                    ClickImage(main, x, 100)
                                Next
                                Key(main, Keys.D)
                            End Sub)
        Return img
    End Function

    ' The live points as "x,y" in chain order from the start point, D for disabled and W for seasonwood points.
    Friend Shared Function Chain() As String
        ' Runs on the UI thread because DataBox is read there. giveMePoints starts the walk. Each
        ' nextPoint call sets ix to the index of the next point in DataBox.p and returns False
        ' when the chain is done. An empty chain gives "".
        Return ProgramHarness.OnUI(Function()
                                       Dim l As New List(Of String)
                                       Dim ix As Integer, last As Boolean
                                       DataBox.giveMePoints()
                                       Do While DataBox.nextPoint(ix, last)
                                           ' Disabled wins over seasonwood, so a point that is
                                           ' both shows only "D". Example entries: "520,100",
                                           ' "W450,100", "D345,100".
                                           l.Add(If(DataBox.p(ix).disabled, "D", If(DataBox.seasonWood(DataBox.p(ix)), "W", "")) & DataBox.p(ix).x & "," & DataBox.p(ix).y)
                                       Loop
                                       Return String.Join(" ", l)
                                   End Function)
    End Function

    Private Shared Function DataLines(ByVal posFile As String) As String()
        ' Keeps the lines that begin with a digit or with "D" (a disabled point). Header lines
        ' such as "#Imagefile sample.png" and blank lines are dropped. "D10.372,2.117 #W#" is
        ' kept.
        Return IO.File.ReadAllLines(posFile).Where(Function(s) s <> "" AndAlso (Char.IsDigit(s(0)) OrElse s(0) = "D"c)).ToArray()
    End Function

    <Fact>
    Public Sub OpenImageAsksDpiAndTypeAndStartsUntitledData()
        ' Program.Main hands back the main form. DataBox and CooRparameters are read as shared
        ' members, so each test begins with Reset or OpenSampleImage to clear what an earlier test
        ' left.
        Dim main As frmMain = Program.Main()
        OpenSampleImage(main)
        ProgramHarness.OnUI(Sub()
                                Assert.Equal("Image file: sample.png", main.lblFileInfo.Text.Trim())
                                Assert.Equal("DPI: 1200,   Sorted data: Dendro, Full ringwidth", main.ToolStripStatusLabel1.Text)
                                ' Before the first save, data has an Untitled name; a later test
                                ' sees "Untitled_1.pos".
                                Assert.StartsWith("Untitled", CooRparameters.dataPOSFilename)
                                Assert.Equal(0, DataBox.groups())
                                Assert.True(main.tsBtnData.Enabled)
                            End Sub)
    End Sub

    <Fact>
    Public Sub OpenImageWithUnsavedChangesTellsToSaveOrCloseFirst()
        Dim main As frmMain = Program.Main()
        Reset(main)
        ' The .pos file is copied next to a copy of sample.png, so opening it finds its image.
        Dim pos As String = ProgramHarness.SampleCopy("coorecorder", "S1.pos", "sample.png")
        ProgramHarness.OnUI(Sub() Assert.True(main.openPosFile(pos, False)))
        ' Erasing points changes the data but leaves File > Open image enabled.
        Answering(Sub()
                      ' E starts erase mode and the two clicks are its endpoints. The program's
                      ' confirmation (frmMsg) is answered OK, which changes the data.
                      Key(main, Keys.E)
                      ClickImage(main, 400, 100)
                      ClickImage(main, 200, 100)
                  End Sub, Answer(Of frmMsg)(Sub(d) d.cmdOK.PerformClick()))
        ' MessagesDuring collects the texts of the message boxes the harness answers while the
        ' menu action runs. Opening a new image is refused and the old file name and changed flag
        ' remain.
        Dim msgs = ProgramHarness.MessagesDuring(Sub() main.mnuOpenImg.PerformClick())
        Assert.Contains(msgs, Function(m) m.StartsWith("Your data has changed"))
        ProgramHarness.OnUI(Sub()
                                Assert.Equal(pos, CooRparameters.dataPOSFilename)
                                Assert.True(DataBox.changedData)
                            End Sub)
    End Sub

    <Fact>
    Public Sub DpiDialogTakesAPixelWidthSwitchesToPixelsAndRawAndRefusesABadDpi()
        Dim main As frmMain = Program.Main()
        OpenSampleImage(main)
        Answering(Sub() main.ToolStripStatusLabel1.PerformClick(),
                  Answer(Of frmDPI)(Sub(d)
                                        ' A key-down on the box and then the new text. The Enter
                                        ' key-down is what makes the dialog fill the DPI box. The
                                        ' result, 1198, fits 25400 / 21.2 ≈ 1198.1 rounded down.
                                        Raise(d.txtPixelWidth, "OnKeyDown", New KeyEventArgs(Keys.D2))
                                        d.txtPixelWidth.Text = "21.2"
                                        Raise(d.txtPixelWidth, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                        Assert.Equal("1198", d.txtDPI2.Text)
                                        d.btnOK.PerformClick()
                                    End Sub))
        Assert.Equal("DPI: 1198,   Sorted data: Dendro, Full ringwidth", ProgramHarness.OnUI(Function() main.ToolStripStatusLabel1.Text))
        Dim msgs As List(Of String) = Nothing
        Answering(Sub() main.ToolStripStatusLabel1.PerformClick(),
                  Answer(Of frmDPI)(Sub(d)
                                        ' 7 lies outside the accepted range of 25–30000. OK shows
                                        ' the message box instead of applying, and the status
                                        ' label keeps 1198.
                                        d.txtDPI2.Text = "7"
                                        msgs = ProgramHarness.MessagesDuring(Sub() d.btnOK.PerformClick())
                                    End Sub))
        Assert.Contains(msgs, Function(m) m.StartsWith("Set the DPI value to an integer in the range 25-30000"))
        Assert.Equal("DPI: 1198,   Sorted data: Dendro, Full ringwidth", ProgramHarness.OnUI(Function() main.ToolStripStatusLabel1.Text))
        Answering(Sub() main.ToolStripStatusLabel1.PerformClick(),
                  Answer(Of frmDPI)(Sub(d)
                                        ' Raw data with pixel measurement. The status label drops
                                        ' the DPI, dendro compatibility is switched off and data
                                        ' becomes grouped.
                                        d.rdRaw.Checked = True
                                        d.rdUsePixels.Checked = True
                                        d.btnOK.PerformClick()
                                    End Sub))
        ProgramHarness.OnUI(Sub()
                                Assert.Equal("Measurement in pixels,   Raw data", main.ToolStripStatusLabel1.Text)
                                Assert.False(CooRparameters.p_dendroCompatible)
                                Assert.True(CooRparameters.groupedData)
                            End Sub)
    End Sub

    <Fact>
    Public Sub CalibrateDpiFromTwoClicksAndAKnownDistance()
        Dim main As frmMain = Program.Main()
        OpenSampleImage(main)
        ProgramHarness.OnUI(Sub() main.tsBtnCalibrate.PerformClick())
        Dim pixels As String = Nothing
        Answering(Sub()
                      ' The calibration points are 470 pixels apart (520 − 50). With 19.9 as the
                      ' known distance, 470 / (19.9 / 25.4) ≈ 599.9, shown as DPI 600.
                      ClickImage(main, 50, 100)
                      ClickImage(main, 520, 100)
                  End Sub,
                  Answer(Of frmDPICalibrate)(Sub(d)
                                                 pixels = d.lblNumPixels.Text
                                                 d.txtDistance.Text = "19.9"
                                                 d.cmdOk.PerformClick()
                                             End Sub))
        Assert.Equal("470", pixels)
        ProgramHarness.OnUI(Sub()
                                Assert.StartsWith("DPI: 600,", main.ToolStripStatusLabel1.Text)
                                ' The calibration clicks leave no data points behind, and the
                                ' special mode ends once the dialog is confirmed.
                                Assert.Equal(0, DataBox.groups())
                                Assert.False(DataBox.SpecialMode())
                            End Sub)
    End Sub

    <Fact>
    Public Sub AKeyOrTheButtonAgainCancelsCalibrationAndItsPoints()
        Dim main As frmMain = Program.Main()
        OpenSampleImage(main)
        ProgramHarness.OnUI(Sub()
                                main.tsBtnCalibrate.PerformClick()
                                ClickImage(main, 50, 100)
                                ' Escape after one calibration click cancels the mode and drops
                                ' that click. The button pressed twice enters calibration and
                                ' leaves it again, hiding the Cancel menu.
                                Key(main, Keys.Escape)
                                Assert.False(DataBox.SpecialMode())
                                Assert.Equal(0, DataBox.groups())
                                main.tsBtnCalibrate.PerformClick()
                                main.tsBtnCalibrate.PerformClick()
                                Assert.False(DataBox.SpecialMode())
                                Assert.False(main.mnuCancel.Visible)
                            End Sub)
    End Sub

    <Fact>
    Public Sub ZoomFitActualSizeHandToolAndScroll()
        Dim main As frmMain = Program.Main()
        OpenSampleImage(main)
        ProgramHarness.OnUI(Sub()
                                main.tsBtnActual.PerformClick()
                                ' After Actual size the scale is 1.0. In zoom mode (Z) each click
                                ' multiplies it by 1.5: 1.0 → 1.5 → 2.25, shown as "225%".
                                Assert.Equal(1.0, main.XYScale())
                                Key(main, Keys.Z)
                                ClickImage(main, 300, 100)
                                Assert.Equal(1.5, main.XYScale())
                                ClickImage(main, 300, 100)
                                Assert.Equal(2.25, main.XYScale())
                                Assert.Equal("225%", main.tsLblScale.Text)
                                Key(main, Keys.Z)
                                ' After Z and then Ctrl+Z the scale is 2.25 × 0.7 = 1.575.
                                Key(main, Keys.Z, ctrl:=True)
                                Assert.Equal(1.575, main.XYScale(), 3)
                                ' Pixel (300, 100) at 1200 dpi in millimetres: 300 / 1200 × 25.4 =
                                ' 6.350 and 100 / 1200 × 25.4 ≈ 2.117.
                                Assert.Equal("6.350  2.117", main.lblCoord.Text)
                            End Sub)
        ' The scale label opens a plain Form. The key "Form" matches only that exact type name.
        ' Its first TextBox takes 400, meaning 400%, checked as scale 4.0.
        Answering(Sub() main.tsLblScale.PerformClick(), New KeyValuePair(Of String, Action(Of Form))("Form", Sub(f)
                                                                                                              f.Controls.OfType(Of TextBox).First().Text = "400"
                                                                                                              f.AcceptButton.PerformClick()
                                                                                                          End Sub))
        ProgramHarness.OnUI(Sub()
                                Assert.Equal(4.0, main.XYScale())
                                Dim left0, top0, left1, top1, left2, top2 As Integer
                                main.getImagePosition(left0, top0)
                                ' The right arrow scrolls the view, moving the image's left edge
                                ' to a smaller value.
                                Key(main, Keys.Right)
                                main.getImagePosition(left1, top1)
                                Assert.True(left1 < left0, "Right arrow scrolls the image left")
                                ' H gives the hand tool. A drag of 100 panel pixels to the right
                                ' moves the image's left position by exactly +100 at this scale.
                                Key(main, Keys.H)
                                Dim pp As Point
                                main.pointConvert(New Point(300, 100), pp)
                                Raise(main.panPict, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, pp.X, pp.Y, 0))
                                Raise(main.panPict, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, pp.X + 100, pp.Y, 0))
                                Raise(main.panPict, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, pp.X + 100, pp.Y, 0))
                                main.getImagePosition(left2, top2)
                                Assert.Equal(left1 + 100, left2)
                                main.tsBtnFitScreen.PerformClick()
                                ' Fit to screen takes the smaller of the two panel-to-image
                                ' ratios, so the whole 600 × 200 image fits. The comparison allows
                                ' one decimal place.
                                Assert.Equal(Math.Min(main.panPict.Width / 600, main.panPict.Height / 200), main.XYScale(), 1)
                            End Sub)
    End Sub

    <Fact>
    Public Sub DataModeClicksStoreARingChainFromTheBarkSide()
        Dim main As frmMain = Program.Main()
        RecordEightRings(main)
        ' The chain runs from the bark side in the order clicked.
        Assert.Equal("520,100 450,100 380,100 320,100 240,100 180,100 110,100 50,100", Chain())
        ProgramHarness.OnUI(Sub()
                                Assert.Equal(8, DataBox.groups())
                                Assert.True(DataBox.changedData)
                                ' Ring numbers count from 0 at the start point. p(8), last of the
                                ' eight recorded at x=50, carries ring 7.
                                Assert.Equal(0, DataBox.p(DataBox.startPoint()).ringNumber)
                                Assert.Equal(7, DataBox.p(8).ringNumber)
                                Assert.True(main.mnuSave.Enabled)
                            End Sub)
    End Sub

    <Fact>
    Public Sub RawDataClicksFormLabelledGroupsThatEnterCloses()
        Dim main As frmMain = Program.Main()
        Dim img As String = OpenSampleImage(main)
        ' The switch to raw data in pixels makes the saved coordinates whole pixels separated by
        ' spaces rather than millimetres.
        Answering(Sub() main.ToolStripStatusLabel1.PerformClick(), Answer(Of frmDPI)(Sub(d)
                                                                                        d.rdRaw.Checked = True
                                                                                        d.rdUsePixels.Checked = True
                                                                                        d.btnOK.PerformClick()
                                                                                    End Sub))
        Dim pos As String = IO.Path.ChangeExtension(img, ".pos")
        ProgramHarness.OnUI(Sub()
                                Key(main, Keys.D)
                                ' The label typed before the first group's clicks ends up on that
                                ' group's line as "#wing1". Enter closes a group, so the next
                                ' click starts a new one without a label.
                                main.txtPointLabel.Text = "wing1"
                                For Each pt As Point In {New Point(100, 50), New Point(140, 60), New Point(180, 55)}
                                    ClickImage(main, pt.X, pt.Y)
                                Next
                                Key(main, Keys.Enter)
                                ClickImage(main, 300, 60)
                                ClickImage(main, 340, 70)
                                Key(main, Keys.Enter)
                                Assert.Equal(2, DataBox.groups())
                                readWritePos.coordSave(pos)
                            End Sub)
        ' One line per group. Points are separated by two spaces and the label comes last after
        ' "#".
        Assert.Equal({"100 50  140 60  180 55 #wing1", "300 60  340 70"}, DataLines(pos).Select(Function(l) l.Trim()).ToArray())
    End Sub

    <Fact>
    Public Sub SelectRelabelMoveDisableDeleteAndSetTheStartPoint()
        Dim main As frmMain = Program.Main()
        RecordEightRings(main)
        ProgramHarness.OnUI(Sub()
                                Key(main, Keys.S)
                                ' The click at (385, 110) is near the third recorded point (380,
                                ' 100), and the selection gets its index, 3.
                                ClickImage(main, 385, 110)
                                Assert.Equal(3, main.selectedData)
                                ' A click into the label box, the new text, and Enter store "knot"
                                ' as the label of the selected point.
                                Raise(main.txtPointLabel, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                                main.txtPointLabel.Text = "knot"
                                Raise(main.txtPointLabel, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                Assert.Equal("knot", DataBox.p(3).lbl)
                                ' R and a click move the selected point to (376, 90). Ctrl+Right
                                ' then moves it one pixel right to 377.
                                Key(main, Keys.R)
                                ClickImage(main, 376, 90)
                                Key(main, Keys.Right, ctrl:=True)
                                Assert.Equal(New Point(377, 90), New Point(DataBox.p(3).x, DataBox.p(3).y))
                                Key(main, Keys.Enter)
                                ' The point at 320 is selected and disabled with the toolbar
                                ' button. The point at 180 is then selected and deleted with K, as
                                ' the chain below shows.
                                ClickImage(main, 320, 100)
                                main.tsBtnDisable.PerformClick()
                                ClickImage(main, 180, 100)
                                Key(main, Keys.K)
                            End Sub)
        Assert.Equal("520,100 450,100 377,90 D320,100 240,100 110,100 50,100", Chain())
        ProgramHarness.OnUI(Sub()
                                ' The point at x=50 is selected and made the start point, which
                                ' reverses the chain to run from it. The disabled mark stays with
                                ' its point.
                                ClickImage(main, 50, 100)
                                main.tsBtnStart.PerformClick()
                            End Sub)
        Assert.Equal("50,100 110,100 240,100 D320,100 377,90 450,100 520,100", Chain())
    End Sub

    <Fact>
    Public Sub SeasonwoodPointsAndCrackGapsAreMarkedAndWritten()
        Dim main As frmMain = Program.Main()
        ' With the seasonwood type, the .pos name is derived from the image path the program
        ' holds.
        OpenSampleImage(main, seasonWood:=True)
        Dim pos As String = ProgramHarness.OnUI(Function() IO.Path.ChangeExtension(CooRparameters.imgFilename, ".pos"))
        ProgramHarness.OnUI(Sub()
                                Key(main, Keys.D)
                                For Each x As Integer In {520, 450, 380}
                                    ClickImage(main, x, 100)
                                Next
                                ' W then a click inserts a seasonwood point at 490 between 520 and
                                ' 450. M then two clicks mark a crack gap at 420 and 410.
                                Key(main, Keys.W)
                                ClickImage(main, 490, 100)
                                Key(main, Keys.M)
                                ClickImage(main, 420, 100)
                                ClickImage(main, 410, 100)
                                Key(main, Keys.S)
                                readWritePos.coordSave(pos)
                            End Sub)
        ' Coordinates in mm at 1200 dpi, e.g. 520 / 1200 × 25.4 ≈ 11.007 and 490 → 10.372. The
        ' seasonwood point is written with D and "#W#", the gap points with D and "#%gap".
        Assert.Equal({"11.007,2.117", "D10.372,2.117 #W#", "9.525,2.117", "D8.890,2.117 #%gap", "D8.678,2.117 #%gap", "8.043,2.117"},
                     DataLines(pos).Select(Function(s) s.Trim()).ToArray())
    End Sub

    <Fact>
    Public Sub AutoPlaceFindsTheDarkBordersButTheTrialDoesNotSaveThem()
        Dim main As frmMain = Program.Main()
        OpenSampleImage(main)
        ProgramHarness.OnUI(Sub()
                                Key(main, Keys.D)
                                ' One manual start point at x=590 near the bark-side edge.
                                ClickImage(main, 590, 100)
                            End Sub)
        Answering(Sub()
                      ' A starts auto-place. Clicks at 585 and 10 set its span, and the program's
                      ' message is answered OK.
                      Key(main, Keys.A)
                      ClickImage(main, 585, 100)
                      ClickImage(main, 10, 100)
                  End Sub, Answer(Of frmMsg)(Sub(d) d.cmdOK.PerformClick()))
        Dim xs As Integer() = Chain().Split(" "c).Select(Function(s) CInt(s.Split(","c)(0))).ToArray()
        ' The start point plus one point per dark border gives 9. xs(i + 1) is compared with
        ' Borders(i).
        Assert.Equal(9, xs.Length)
        For i As Integer = 0 To 7
            Assert.InRange(xs(i + 1), Borders(i) - 5, Borders(i) + 5)
        Next
        Dim pos As String = ProgramHarness.OnUI(Function() IO.Path.ChangeExtension(CooRparameters.imgFilename, ".pos"))
        Dim msgs = ProgramHarness.MessagesDuring(Sub() readWritePos.coordSave(pos))
        ' Either message text counts. Only the manually placed start point is written, so a single
        ' data line remains.
        Assert.Contains(msgs, Function(m) m.Contains("will not write data points which") OrElse m.Contains("Auto-place tool"))
        Assert.Single(DataLines(pos))
    End Sub

    <Fact>
    Public Sub ErasePointsBetweenTwoEndpoints()
        Dim main As frmMain = Program.Main()
        RecordEightRings(main)
        Answering(Sub()
                      Key(main, Keys.E)
                      ClickImage(main, 400, 100)
                      ClickImage(main, 200, 100)
                  End Sub, Answer(Of frmMsg)(Sub(d) d.cmdOK.PerformClick()))
        ' The points strictly between the endpoints x=400 and x=200 (380, 320 and 240) are
        ' removed. 450 and 180 stay.
        Assert.Equal("520,100 450,100 180,100 110,100 50,100", Chain())
        Assert.True(ProgramHarness.OnUI(Function() DataBox.changedData AndAlso Not DataBox.SpecialMode()))
    End Sub

    <Fact>
    Public Sub DateTheSeriesByRingZeroOrBySelectedRing()
        Dim main As frmMain = Program.Main()
        Dim img As String = RecordEightRings(main)
        ProgramHarness.OnUI(Sub()
                                Key(main, Keys.S)
                                ' The click at (300, 10) is far from every point, so the following
                                ' Y dates the series by ring 0.
                                ClickImage(main, 300, 10)
                            End Sub)
        Answering(Sub() Key(main, Keys.Y), Answer(Of frmSetYear)(Sub(d)
                                                                    d.txtdate.Text = "2019"
                                                                    d.btnOK.PerformClick()
                                                                End Sub))
        ProgramHarness.OnUI(Sub()
                                Assert.Equal(2019, DataBox.yearDated())
                                ' With ring 0 dated 2019, the point p(8), ring 7, falls in 2019 −
                                ' 7 = 2012.
                                Assert.Equal(2012, DataBox.pointYear(8))
                                Assert.Equal("Image file: sample.png  Coord. file: Untitled_1.pos dated to 2019", main.lblFileInfo.Text.Trim())
                                ' Selects the third point, ring 2. Giving it 2000 dates ring 0 to
                                ' 2000 + 2 = 2002.
                                ClickImage(main, 380, 100)
                            End Sub)
        Answering(Sub() Key(main, Keys.Y), Answer(Of frmSetYear)(Sub(d)
                                                                    d.txtdate.Text = "2000"
                                                                    d.btnOK.PerformClick()
                                                                End Sub))
        Assert.Equal(2002, ProgramHarness.OnUI(Function() DataBox.yearDated()))
        Dim pos As String = IO.Path.ChangeExtension(img, ".pos")
        ProgramHarness.OnUI(Sub() readWritePos.coordSave(pos))
        ' The dating is written as a header line in the saved file.
        Assert.Contains("#C DATED 2002", IO.File.ReadAllLines(pos))
    End Sub

    <Fact>
    Public Sub SetYearOffersTheYearOfTheSelectedPoint()
        Dim main As frmMain = Program.Main()
        RecordEightRings(main)
        ProgramHarness.OnUI(Sub()
                                ' Ring 0 is dated directly to 2019 before the third point is
                                ' selected. Cancel leaves the data as it was.
                                DataBox.setYearDatedByDatabox(2019)
                                Key(main, Keys.S)
                                ClickImage(main, 380, 100)
                            End Sub)
        Dim offered As String = Nothing
        Answering(Sub() Key(main, Keys.Y), Answer(Of frmSetYear)(Sub(d)
                                                                    offered = d.txtdate.Text
                                                                    d.btnCancel.PerformClick()
                                                                End Sub))
        ' The third point, ring 2, is two years older than ring 0.
        Assert.Equal("2017", offered)
    End Sub

    <Fact>
    Public Sub ClosingTheSetYearBoxLeavesTheDataUnchanged()
        Dim main As frmMain = Program.Main()
        Reset(main)
        Dim pos As String = ProgramHarness.SampleCopy("coorecorder", "S1.pos", "sample.png")
        ProgramHarness.OnUI(Sub() Assert.True(main.openPosFile(pos, False)))
        ' The year box is closed without OK or Cancel. Neither the changed flag nor the Save menu
        ' is set afterwards.
        Answering(Sub() Key(main, Keys.Y), Answer(Of frmSetYear)(Sub(d) d.Close()))
        ProgramHarness.OnUI(Sub()
                                Assert.False(DataBox.changedData)
                                Assert.False(main.mnuSave.Enabled)
                            End Sub)
    End Sub

    <Fact>
    Public Sub OpenAPosFileWithItsImageAndItsExtras()
        Dim main As frmMain = Program.Main()
        Reset(main)
        Dim pos As String = ProgramHarness.SampleCopy("coorecorder", "S2_full.pos", "sample.png")
        ' Only the file dialog is answered. The image named in the file opens without a further
        ' dialog.
        Answering(Sub() main.mnuOpenPos.PerformClick(), FileDialogAnswer(pos))
        ProgramHarness.OnUI(Sub()
                                Assert.Equal("Image file: sample.png  Coord. file: S2_full.pos dated to 2019", main.lblFileInfo.Text.Trim())
                                ' The file's own settings replace those of the previous session,
                                ' including its seasonwood type, which shows as Late+EarlyWood.
                                Assert.Equal("DPI: 1200,   Sorted data: Dendro, Late+EarlyWood", main.ToolStripStatusLabel1.Text)
                                Assert.Equal(2019, DataBox.yearDated())
                                Assert.Equal("bark side", DataBox.p(DataBox.startPoint()).lbl)
                                Assert.False(DataBox.changedData)
                            End Sub)
        Assert.Equal("520,100 480,100 W450,100 415,100 W380,100 D345,100 D320,100 270,100 205,100 D180,100 135,100 65,100", Chain())
    End Sub

    ' A D before the first point of the file's first data line disables that point only, not the rest of its line,
    ' and the line is read as data.
    <Fact>
    Public Sub ADataLineDisablesOnlyThePointMarkedD()
        Dim main As frmMain = Program.Main()
        Reset(main)
        Dim pos As String = ProgramHarness.SampleCopy("coorecorder", "W1_raw.pos", "sample.png")
        ' Keeps the copied file's first four lines and replaces the rest with one data line whose
        ' first point carries D.
        IO.File.WriteAllLines(pos, IO.File.ReadAllLines(pos).Take(4).Concat({"D300 60  340 70  380 65"}))
        ProgramHarness.OnUI(Sub() Assert.True(main.openPosFile(pos, False)))
        Assert.Equal("D300,60 340,70 380,65", Chain())
    End Sub

    <Fact>
    Public Sub RecordSaveUntitledAsCloseAndReopenShowsTheSamePoints()
        Dim main As frmMain = Program.Main()
        Dim img As String = RecordEightRings(main)
        Dim before As String = Chain()
        Dim pos As String = IO.Path.Combine(IO.Path.GetDirectoryName(img), "S9.pos")
        ' Saving untitled data shows the distance-to-pith dialog first (cancelled) and then the
        ' file dialog, which gets the new name S9.pos.
        Answering(Sub() main.mnuSave.PerformClick(), Answer(Of frmDistToPith)(Sub(d) d.btnCancel.PerformClick()), FileDialogAnswer(pos))
        ' The program proposed the image's name with a .pos extension.
        Assert.Equal(IO.Path.ChangeExtension(img, ".pos"), Proposed)
        ProgramHarness.OnUI(Sub()
                                Assert.Equal(pos, CooRparameters.dataPOSFilename)
                                Assert.False(DataBox.changedData)
                                main.mnuClose.PerformClick()
                                Assert.Equal(0, DataBox.groups())
                                Assert.True(main.openPosFile(pos, False))
                            End Sub)
        Assert.Equal(before, Chain())
        ' An image in the same folder as the .pos is named without its folder on the file's second
        ' line.
        Assert.Equal("#Imagefile sample.png", IO.File.ReadAllLines(pos)(1))
    End Sub

    <Fact>
    Public Sub APosSavedInAnotherFolderThanItsImageReopensWithItsImageAndPoints()
        Dim main As frmMain = Program.Main()
        Dim img As String = RecordEightRings(main)
        Dim before As String = Chain()
        Dim pos As String = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetDirectoryName(img), "coords")).FullName, "S9.pos")
        ' The pith dialog answer and the file name are given through UserActions before Save as
        ' runs, instead of through Answering.
        UserActions.OnForm("frmDistToPith", Sub(d) CType(d, frmDistToPith).btnCancel.PerformClick())
        UserActions.FileName(pos)
        ProgramHarness.OnUI(Sub() main.mnuSaveas.PerformClick())
        ' An image in another folder is named by its full path, which begins with "/" here.
        Assert.Equal("#Imagefile " & img, IO.File.ReadAllLines(pos)(1))
        ' Should the image be asked for, the question is refused, so no file dialog waits for an answer.
        SyncLock ProgramHarness.Answers
            ' A queued Cancel answers the first message box the harness sees, so a question about
            ' a missing image could not wait for input.
            ProgramHarness.Answers.Enqueue(DialogResult.Cancel)
        End SyncLock
        Dim msgs = ProgramHarness.MessagesDuring(Sub()
                                                     main.mnuClose.PerformClick()
                                                     main.openPosFile(pos, False)
                                                 End Sub)
        SyncLock ProgramHarness.Answers
            ' Cleared so that an unused Cancel cannot answer a message box in a later test.
            ProgramHarness.Answers.Clear()
        End SyncLock
        ' No message box appeared, so the image was found from the full path stored in the file.
        Assert.Empty(msgs)
        Assert.Equal(img, ProgramHarness.OnUI(Function() CooRparameters.imgFilename))
        Assert.Equal(before, Chain())
    End Sub

    <Fact>
    Public Sub APosFileNamedOnTheCommandLineOpensWithItsImage()
        Dim main As frmMain = Program.Main()
        Reset(main)
        Dim pos As String = ProgramHarness.SampleCopy("coorecorder", "S1.pos", "sample.png")
        ' The private method is invoked through reflection with the .pos path, as a path named on
        ' the command line is opened. The label has no dating because S1.pos carries none.
        ProgramHarness.OnUI(Sub() GetType(frmMain).GetMethod("openADendroCoordFile", Flags).Invoke(main, New Object() {pos}))
        Assert.Equal("Image file: sample.png  Coord. file: S1.pos", ProgramHarness.OnUI(Function() main.lblFileInfo.Text.Trim()))
        Assert.Equal("520,100 450,100 380,100 320,100 240,100 180,100 110,100 50,100", Chain())
    End Sub

    <Fact>
    Public Sub TheTrialSavesAtMostEightyRingWidths()
        Dim main As frmMain = Program.Main()
        Dim img As String = OpenSampleImage(main)
        ProgramHarness.OnUI(Sub()
                                Key(main, Keys.D)
                                ' Ninety clicks 6 pixels apart, from x=590 down to 590 − 89 × 6 =
                                ' 56.
                                For i As Integer = 0 To 89
                                    ClickImage(main, 590 - i * 6, 100)
                                Next
                                Key(main, Keys.D)
                            End Sub)
        Dim pos As String = IO.Path.ChangeExtension(img, ".pos")
        Dim msgs = ProgramHarness.MessagesDuring(Sub() readWritePos.coordSave(pos))
        Assert.Contains(msgs, Function(m) m.Contains("will not write data for more than 80 ring widths"))
        ' The save stops at 80 data lines and reports the limit in a message box.
        Assert.Equal(80, DataLines(pos).Length)
    End Sub

    <Fact>
    Public Sub SaveARawCopyWithShiftedOriginButNotForDendroData()
        Dim main As frmMain = Program.Main()
        RecordEightRings(main)
        ' Dendro data refuses the origin change before any file dialog opens.
        Assert.Contains(ProgramHarness.MessagesDuring(Sub() main.mnuSaveAsposWithOrigoAdjustment.PerformClick()),
                        Function(m) m.StartsWith("Change of origin is only available for RAW data types"))
        Reset(main)
        Dim raw As String = ProgramHarness.SampleCopy("coorecorder", "W1_raw.pos", "sample.png")
        Dim moved As String = IO.Path.Combine(IO.Path.GetDirectoryName(raw), "W1_moved.pos")
        ProgramHarness.OnUI(Sub() Assert.True(main.openPosFile(raw, False)))
        Answering(Sub() main.mnuSaveAsposWithOrigoAdjustment.PerformClick(),
                  FileDialogAnswer(moved),
                  New KeyValuePair(Of String, Action(Of Form))("Form", Sub(f)
                                                                                   ' The offset "10 15" is added to every x and y: 100
                                                                                   ' 50 becomes 110 65. The disabled mark on 390 80 is
                                                                                   ' kept.
                                                                                   f.Controls.OfType(Of TextBox).First().Text = "10 15"
                                                                                   f.AcceptButton.PerformClick()
                                                                               End Sub))
        Assert.Equal({"110 65  150 75  190 70 #wing1", "310 75  350 85  D390 80 #wing2"}, DataLines(moved).Select(Function(s) s.Trim()).ToArray())
        ' The header line naming the data type appears once in the copy.
        Assert.Single(IO.File.ReadAllLines(moved), Function(l) l.Contains("BeeWing data created with"))
        ' The shifted copy is written to a separate file; the open data keeps its original .pos
        ' name.
        Assert.Equal(raw, ProgramHarness.OnUI(Function() CooRparameters.dataPOSFilename))
    End Sub

    <Fact>
    Public Sub CloseAndDeleteTheCoordinateFile()
        Dim main As frmMain = Program.Main()
        Reset(main)
        Dim pos As String = ProgramHarness.SampleCopy("coorecorder", "S1.pos", "sample.png")
        ProgramHarness.OnUI(Sub() Assert.True(main.openPosFile(pos, False)))
        ' The harness answers the confirmation. Only the .pos file is removed, its image stays,
        ' and the data is closed.
        Dim msgs = ProgramHarness.MessagesDuring(Sub() main.mnuCloseAndDELETECoordinateFile.PerformClick())
        Assert.Contains(msgs, Function(m) m.Contains("Do you REALLY want to DELETE"))
        Assert.False(IO.File.Exists(pos))
        Assert.True(IO.File.Exists(IO.Path.Combine(IO.Path.GetDirectoryName(pos), "sample.png")))
        ProgramHarness.OnUI(Sub() Assert.Equal(0, DataBox.groups()))
    End Sub

    <Fact>
    Public Sub ExitWithUnsavedPointsAsksAndCancelKeepsThem()
        Dim main As frmMain = Program.Main()
        RecordEightRings(main)
        ' Cancel in the unsaved-data dialog stops the exit. The window stays open and the eight
        ' points and changed flag are kept.
        Answering(Sub() main.mnuExit.PerformClick(), Answer(Of frmUnsaved)(Sub(d) d.btnCancel.PerformClick()))
        ProgramHarness.OnUI(Sub()
                                Assert.True(main.Visible)
                                Assert.Equal(8, DataBox.groups())
                                Assert.True(DataBox.changedData)
                            End Sub)
        ' Discards the eight points so the next test starts without unsaved data.
        Reset(main)
    End Sub

End Class
