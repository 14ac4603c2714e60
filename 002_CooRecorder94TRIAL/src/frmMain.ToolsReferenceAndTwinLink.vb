' Routes this form's menu, toolbar, text box and window-message events to the tools that act on
' the loaded image and its measurement points. These tools edit point labels, open help and the
' converter program, generate CI data, place vertical guide lines, set zoom and dating, load a
' reference ring-width file and handle requests from the twin program. They share the form's p_
' settings, refTree and DataBox, and several handlers keep Static locals that persist between
' calls. Window messages of value &H400 are collected byte pair by byte pair through WndProc, and
' finished command strings reach SB_StringOK, which loads a reference or opens a coordinate file.
Option Strict On
Option Explicit On

Partial Public Class frmMain
    Inherits CooRecorder94TRIAL.frmImgDisplay

    Private Sub mnuTuneAutoPlace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTuneAutoPlace.Click
        tuneAutoPlaceMode()
    End Sub
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Close only runs when closeDown reports True, so a False result keeps the form open.
        If closeDown(True) Then
            Close()
        End If
    End Sub
    Private Sub txtPointLabel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPointLabel.KeyDown
        Dim procRequest As Boolean
        procRequest = False
        ' While label editing is off, the first key only switches editing on; Enter and Escape are
        ' processed only once the box is enabled.
        If Not txtPointLabelEnabled Then
            updtxtPointLabelEnable(True)
        Else
            If e.KeyCode = Keys.Enter Then
                If selectedData > 0 Then
                    ' procRequest starts False and is handed to replaceLabel; only if it is True
                    ' afterwards, and the data is dendro-compatible, are the points re-sorted.
                    If replaceLabel(txtPointLabel.Text, procRequest) Then
                        updtxtPointLabelEnable(False)
                        panPict.Focus()
                        txtPointLabel.Text = ""
                        '170717
                        If p_dendroCompatible Then
                            If procRequest Then
                                resortDendroPoints()
                            End If
                        End If
                        enableMenues(enableMenusStatus.changed)
                        repaint()
                    End If
                End If
                ' Enter is marked handled even when no point is selected, so it never reaches
                ' default handling.
                e.Handled = True
            ElseIf e.KeyCode = Keys.Escape Then
                updtxtPointLabelEnable(False)
                If selectedData > 0 Then
                    ' Escape puts the selected point's current label back into the box, but only
                    ' when that label is non-empty; otherwise the typed text stays.
                    If p(selectedData).lbl <> "" Then
                        txtPointLabel.Text = p(selectedData).lbl
                    End If
                End If
                e.Handled = True
                panPict.Focus()
            End If
        End If
    End Sub
    Private Sub txtPointLabel_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPointLabel.KeyPress
        ' Prevents beep sound. Removes CHR(13): Carriage return = Enter:
        If Asc(eventArgs.KeyChar) = 13 Then
            eventArgs.KeyChar = System.Convert.ToChar(0)
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub mnuSaveAsposWithOrigoAdjustment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAsposWithOrigoAdjustment.Click
        Dim fN As String

        ' The origin can be moved only for RAW data; in dendro-compatible mode the user is told
        ' how to switch types and nothing is saved.
        If p_dendroCompatible Then
            MsgBox("Change of origin is only available for RAW data types." & vbCrLf _
                   & "To anyhow move the orgin, first change datatype to raw," & vbCrLf _
                   & "then change the origin, then restore your data type to what it was before.")
            Return
        End If
        fN = ""
        doSaveAs(False, True, fN)
    End Sub
    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Dim path As String

        ' A failure in either helpPathExist or openHelp jumps to OpenErr and is reported as a
        ' browser start failure.
        On Error GoTo OpenErr
        path = ""
        If helpPathExist(path) Then
            openHelp(path)
            Return
        End If
        ' This Return keeps the normal path from falling into the error message below.
        Return

OpenErr:
        MsgBox("Could not start your browser" & vbCrLf & Err.Description)
    End Sub

    Public Sub openHelp(ByVal pathInfo As String)
        Dim myProcess As New Process

        myProcess.StartInfo.FileName = pathInfo
        ' With shell execute on, a document or web path opens in its associated program instead of
        ' having to be an executable.
        myProcess.StartInfo.UseShellExecute = True
        myProcess.Start()
    End Sub
    ''' <summary>
    ''' Reads the first line of the file "helppath" beside the program and resolves it in one of
    ''' three ways: a leading "\" makes it relative to the program folder, a leading ".." is
    ''' resolved by translatedPath, and anything else is used as written. Example: program folder
    ''' "C:\App" and line " \help\index.htm " give "C:\App\help\index.htm". It returns True only
    ''' when the resolved file exists; otherwise helpPath is cleared or left as "" and False is
    ''' returned.
    ''' </summary>
    Public Function helpPathExist(ByRef helpPath As String) As Boolean
        Dim helpPath_txt As String
        Dim f_help As Integer
        Dim line As String
        Dim trimmedLine As String

        On Error GoTo Unavail

        helpPath_txt = My.Application.Info.DirectoryPath & "\helppath"

        If Not lookfile(helpPath_txt) Then
            MsgBox("The path to the help file system should be in the file " & helpPath_txt & vbCrLf _
                   & "There is no such file!")
            Return False
        End If
        ' f_help stays 0 until a file number is taken here, which is how the error handler decides
        ' whether a file might be open.
        f_help = FreeFile()
        FileOpen(f_help, helpPath_txt, OpenMode.Input)
        line = LineInput(f_help)
        FileClose(f_help)
        trimmedLine = Trim(line)
        ' Only the first character is checked; after it is dropped, the rest is appended to the
        ' program folder with a single "\" between them.
        If Mid(trimmedLine, 1, 1) = "\" Then
            trimmedLine = Mid(trimmedLine, 2)
            helpPath = My.Application.Info.DirectoryPath & "\" & trimmedLine
        ElseIf Mid(trimmedLine, 1, 2) = ".." Then
            helpPath = translatedPath(My.Application.Info.DirectoryPath, trimmedLine)
        Else
            helpPath = trimmedLine
        End If
        If Not lookfile(helpPath) Then
            MsgBox("The path to help information is stored in " & helpPath_txt & vbCrLf _
                   & "That path is: " & helpPath & vbCrLf _
                   & "That file does not exist! - HELP files not yet installed!?")
            helpPath = ""
            Return False
        End If
        ' This Return keeps a successful lookup out of the Unavail handler.
        Return True
Unavail:
        If f_help <> 0 Then
            FileClose(f_help)
        End If
        MsgBox("Could not find the help files! - Not installed yet?")
        Return False
    End Function

    ''' <summary>
    ''' Resolves relPath, which starts with "..", against basePath: each ".." steps one folder up.
    ''' E.g. "C:\Prog\CooRecorder" with "..\help\index.htm" gives "C:\Prog\help\index.htm".
    ''' </summary>
    Private Function translatedPath(ByVal basePath As String, ByVal relPath As String) As String
        ' Trailing separators are removed first, so the first ".." drops a real folder name rather
        ' than an empty segment: "C:\A\B\" becomes "C:\A\B", and ".." then leaves "C:\A".
        Dim folder As String = basePath.TrimEnd("\"c, "/"c)
        Dim rest As String = relPath
        Do While rest.StartsWith("..")
            rest = rest.Substring(2).TrimStart("\"c, "/"c)
            ' When no separator remains, LastIndexOfAny gives -1 and Math.Max turns it into 0, so
            ' the folder becomes "" and the result starts with "\".
            folder = folder.Substring(0, Math.Max(0, folder.LastIndexOfAny(New Char() {"\"c, "/"c})))
        Loop
        Return folder & "\" & rest
    End Function

    Public Function thatBitmap() As Bitmap
        Return thisBitmap
    End Function
    ''' <summary>
    ''' The check applies only when CI measurements and calibration are both enabled and the name
    ''' contains "_NEW" in any letter case. Cancel returns True and aborts the caller. Yes turns
    ''' calibration off and No leaves it on; both return the Boolean default, False.
    ''' </summary>
    Public Function cancelFor_CalibrationONwhen_NEWinFilename(ByVal fileName As String) As Boolean
        Dim myReply As MsgBoxResult
        If p_CI_MeasurementsEnable And p_CI_CalibrationEnable Then
            If UCase(fileName).Contains("_NEW") Then
                myReply = MsgBox("WARNING!" & vbCrLf & vbCrLf _
                                 & "The string ""_NEW"" within your image file name might mean that this image" & vbCrLf _
                                 & "is already calibrated by CooRecorder." & vbCrLf _
                                 & "Do you want to TURN OFF your current calibration curve?", MsgBoxStyle.YesNoCancel)
                If myReply = MsgBoxResult.Cancel Then
                    Return True
                ElseIf myReply = MsgBoxResult.Yes Then
                    turnCalibrationON_OFF(False)
                End If
            End If
        End If
    End Function
    Private Sub tsBtnCalcBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnCalcBlue.Click
        ' Because of AndAlso, SpecialMode is only checked when specialModeCancel(True) returns
        ' True, and the handler stops only when both are True.
        If specialModeCancel(True) AndAlso SpecialMode() Then
            Return
        ElseIf cancelBecauseOfNoCalibration() Then
            Return
        End If
        Dim fN As String
        fN = ""
        Dim handleAll As Boolean
        Dim generated As Boolean
        Dim oldShow As Boolean
        Dim CICollector_Inst As CICollector = Nothing

        ' When calibration is enabled but no color has a curve, only this warning is shown;
        ' generated stays False, so no report follows.
        If p_CI_MeasurementsEnable And p_CI_CalibrationEnable And calibrationLookup._calibrationHolder.calibrationActiveForSomeColor() = False Then
            MsgBox("WARNING: Calibration is enabled but there is no calibration done for any color!" & vbCrLf _
                   & "Either uncheck ""Calibration Enable"" at ""CI-measurements/Settings for color intensity (CI) measurements and Calibration"" or" & vbCrLf _
                   & "Load a calibration file by ""CI-measurements/Calibration curve handling/Open calibration curve""")
        Else
            If cancelFor_CalibrationONwhen_NEWinFilename(imgFilename) Then
                Return
            End If

            handleAll = False

            generated = False
            ' The selection form decides whether anything is generated and fills in either a
            ' single collector or the handleAll flag.
            generated = frmSelectCICollectorForGen.selectCICollector(CICollector_Inst, handleAll)

            If generated Then
                ' The wait cursor is set and events are pumped once, so the cursor shows before
                ' the long generation starts.
                Application.UseWaitCursor = True
                syrenia_DoEvents(0)
                ' A destroyed display image is reloaded before any collector reads from it.
                If imageDestroyed Then
                    reloadDestroyedImage()
                End If
                If handleAll Then
                    ' The CI frame display is switched off while every enabled collector from 1 to
                    ' p_CICollectors is processed, then restored; the same fN goes to each call
                    ' and is shown later as the report.
                    oldShow = p_CIFrameDisplay
                    p_CIFrameDisplay = False
                    For i As Integer = 1 To CooRparameters.p_CICollectors
                        If CooRparameters.p_CICollector(i).collectorEnabled Then
                            DataBox.createBlueChannelData(CooRparameters.p_CICollector(i), fN)
                        End If
                    Next
                    p_CIFrameDisplay = oldShow
                ElseIf CICollector_Inst IsNot Nothing Then
                    DataBox.createBlueChannelData(CICollector_Inst, fN)
                End If
            End If
        End If

        ' The wait cursor is reset on every path through the handler, including the warning
        ' branch.
        Application.UseWaitCursor = False
        If changedData Then
            enableMenues(enableMenusStatus.changed)
        End If
        If generated Then
            Dim title As String

            title = "CI generation report - "
            If calibrationLookup._calibrationHolder.calibrationActiveForSomeColor() Then
                title = title & "Calibrated data"
            Else
                title = title & "NO calibration!"
            End If
            ' For a single collector, fN is shown without a title and no .wid save is offered.
            If handleAll = False Then
                MsgBox(fN)
            Else
                Dim fullMessage As String
                Dim CIDataForWid As Boolean
                Dim CIDataForPos As Boolean
                Dim CIDataForDeltaFile As Boolean
                Dim problemOrNoCIData As Boolean
                Dim suggestToSaveWid As Boolean

                fullMessage = ""
                CIDataForWid = False
                CIDataForPos = False
                CIDataForDeltaFile = False
                problemOrNoCIData = calibrationLookup.calibrationProblemOrNoCIDataForWidfiles(fullMessage, CIDataForWid, CIDataForPos, CIDataForDeltaFile)
                ' Saving .wid files is offered when CI data exists and no problem was found, or
                ' whenever CIDataForDeltaFile is set.
                suggestToSaveWid = (problemOrNoCIData = False And CIDataForWid = True) Or CIDataForDeltaFile
                If suggestToSaveWid Then
                    If fN <> "" Then
                        fN = fN & vbCrLf & vbCrLf
                    End If
                    fN = fN & "Now also save CI data .wid files?"
                    ' The .wid files are saved only when the user answers OK; Cancel leaves the
                    ' report closed and nothing saved.
                    If MsgBoxResult.Ok = MsgBox(fN, MsgBoxStyle.OkCancel, title) Then
                        mnuSaveCIWidFiles_Click()
                    End If
                Else
                    MsgBox(fN)
                End If
            End If
        End If
        repaint()
    End Sub

    Private Sub tsBtnCalcBlue_MouseDown(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles tsBtnCalcBlue.MouseDown
        ' A right click opens the blue-channel settings; the left click runs generation through
        ' the Click handler.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            frmSetupBlue.doSettings()
        End If
    End Sub
    Private Sub StartRingWidthCurveConverterProgramToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartRingWidthCurveConverterProgramToolStripMenuItem.Click

        ' The Static process survives between clicks, so a second click while the converter is
        ' still running shows a hint instead of starting another copy.
        Static converter_process As Process = Nothing
        Static converter_pid As Integer
        Dim programName As String

        ' Any error while starting jumps to StartError, which ends the handler without a message.
        On Error GoTo StartError

        programName = My.Application.Info.DirectoryPath & "/RWCurveConvert.exe"

        If converter_process Is Nothing OrElse converter_process.HasExited Then
            converter_process = New Process()

            If lookfile(programName) Then
                converter_process.StartInfo.FileName = programName
                converter_process.StartInfo.UseShellExecute = True
                converter_process.Start()
                converter_pid = converter_process.Id
            Else
                MsgBox("Could not find the program" & vbCrLf & programName)
            End If
        ElseIf converter_process IsNot Nothing AndAlso converter_process.HasExited = False Then
            MsgBox("Use Alt-Tab to turn to that program!")
        End If

StartError:

    End Sub

    Public Sub setVerticalLinesTool()
        ' The vertical-lines group shows only while the curve is drawn and sits 10 pixels in from
        ' the form's right edge; the top scroll checkbox gets the opposite visibility.
        grpVerticalLines.Visible = p_curveData ' vertical lines visible only when curve drawn on screen
        grpVerticalLines.Left = Me.Width - grpVerticalLines.Width - 10
        chkTopScroll.Visible = Not p_curveData
    End Sub
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.frmMain_Resize()
    End Sub
    Private Sub frmMain_Resize()
        setVerticalLinesTool()
        With chkTopScroll
            ' This line overrides the chkTopScroll visibility that setVerticalLinesTool just set,
            ' so the order of these two steps matters.
            .Visible = p_dendroCompatible And smallImage()
            ' The checkbox sits just above panPict at its right edge; TopVScroll sits inside
            ' panPict's top-right corner, and topHScroll sits to its left at the same height.
            .Top = panPict.Top - .Height - 2
            .Left = panPict.Left + panPict.Width - .Width - 2
        End With
        With TopVScroll
            .Left = panPict.Left + panPict.Width - .Width
            .Top = panPict.Top + 1
        End With
        With topHScroll
            .Left = panPict.Left + panPict.Width - TopVScroll.Width - .Width - 2
            .Top = TopVScroll.Top
        End With

    End Sub
    Private Sub btnGetVerticalLinePosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetVerticalLinePosition.Click
        VerticalLinePositionReset()
    End Sub

    ''' <summary>
    ''' Reads the distance from the text box, rejects non-numeric text with a message and values
    ''' below 1 with a beep. Otherwise it turns drawing on, sets the start-point request and asks
    ''' the user to click the centre point.
    ''' </summary>
    Public Sub VerticalLinePositionReset()
        Dim txt As String
        Dim reset As Boolean

        txt = txtVerticalLinesDist.Text
        reset = False

        ' mayBeReChecked is cleared first, so that ticking the checkbox below finds drawing off
        ' and no re-check pending, and the CheckedChanged handler leaves p_verticalLineDraw alone;
        ' it is set to True explicitly afterwards.
        mayBeReChecked = False

        If isIntOrFloat(txt) Then
            p_verticalLineDistance = CValSng(txt)
        Else
            reset = True
            MsgBox("You should first set a suitable vertical lines distance!" & vbCrLf _
                   & "Please use the DPI-Calibrate command!")
            Return
        End If

        ' Any distance below 1 is refused; for example "0.5" parses but only beeps.
        If p_verticalLineDistance < 0 Or p_verticalLineDistance < 1 Then
            reset = True
        End If
        If Not reset Then
            If (p_verticalLineDraw = False) Then
                chkWithVerticalLines.Checked = True
            End If
            setVerticalLineStartRequest(True)
            CooRparameters.p_verticalLineDraw = True
            frmMsg.Box("Requesting vertical lines!" & vbCrLf _
                           & "(Redraw! button or V-key)" & vbCrLf & vbCrLf _
                           & "Please click somewhere on the image to get the vertical lines centered around that point!", pNameT.eNOMSGVERTICALLINES, MsgBoxStyle.OkOnly)
        Else
            Beep()
        End If
    End Sub
    Public Sub setVerticalLineStartRequest(ByVal startup As Boolean)
        ' The button's color is captured on the first call, before it is ever turned red, so later
        ' calls can restore it.
        Static original As Color
        Static initiated As Boolean = False
        If Not initiated Then
            original = Me.btnGetVerticalLinePosition.BackColor
            initiated = True
        End If

        If startup Then
            btnGetVerticalLinePosition.BackColor = Color.Red
        Else
            btnGetVerticalLinePosition.BackColor = original
        End If
        ' The start-point flag always matches the button state: red while a click on the image is
        ' awaited.
        p_setVerticalLineStartPoint = startup
        Return
    End Sub
    Private Sub chkWithVerticalLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWithVerticalLines.CheckedChanged
        ' Unticking while lines are drawn turns drawing off and remembers that it may be turned
        ' back on. Ticking again then restores drawing. A fresh tick with no pending re-check
        ' leaves drawing off until VerticalLinePositionReset is used.
        If p_verticalLineDraw Then
            p_verticalLineDraw = False
            mayBeReChecked = True
        Else
            If mayBeReChecked Then
                p_verticalLineDraw = True
                mayBeReChecked = False
            End If
        End If

        ' A ticked box with an empty distance field starts DPI calibration so that a distance can
        ' be set.
        If chkWithVerticalLines.Checked And txtVerticalLinesDist.Text = "" Then
            tsBtnCalibrateClick()
        End If
        repaint()
    End Sub
    Private Sub tsLblScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsLblScale.Click
        Dim ts As String
        Dim girl As Integer

        On Error GoTo NanError
        If imageLoaded Then
            ts = InputBox("Zoom level in percent:", "Specify zoom as percent, Actual pixels=100")
            ' The zoom is accepted only when isDigits passes and is clamped to 1–500 percent:
            ' "750" gives a scale of 5.0 and "0" gives 0.01. An error from CInt jumps to NanError
            ' and ends silently.
            If isDigits(ts) Then
                girl = CInt(ts)
                girl = Math.Min(girl, 500)
                girl = Math.Max(girl, 1)
                setXYScale(girl / 100)
                repaint()
            End If
        End If
NanError:

    End Sub

    Private Sub mnuSetDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetDate.Click
        setDate()
    End Sub

    ''' <summary>
    ''' Returns True whenever the menu item is enabled, whatever the year dialog returns, and the
    ''' Boolean default False when it is disabled. Data is marked changed only when setYear reports
    ''' True.
    ''' </summary>
    Public Function setDate() As Boolean
        If mnuSetDate.Enabled Then
            If frmSetYear.setYear Then
                DataBox.changedData = True
                enableMenues(enableMenusStatus.changed)
            End If
            Return True
        End If

    End Function

    Public Sub updateDatedYear()
        Dim dYear As String
        dYear = ""
        If dated Then
            dYear = yearDated().ToString
        End If
        ' The menu caption shows the dated year of ring 0, or nothing after the colon when the
        ' series is undated.
        mnuSetDate.Text = "Set year (Y) of ring 0: " & dYear
    End Sub


    Private Sub chkConnectPoints_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConnectPoints.CheckedChanged
        repaint()
    End Sub

    Private Sub mnuEnableRingWidthCurveDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnableRingWidthCurveDisplay.Click
        mnuEnableRingWidthCurveDisplay_Click(Not p_enableRingWidthCurveDisplay, "")
    End Sub
    Private Sub mnuEnableRingWidthCurveDisplay_Click(ByVal turnOn As Boolean, ByVal refToUse As String)
        ' letPass is set after the first automatic reference selection from here; from then on,
        ' enabling the display skips both btnOlderTimes_Update and the prompt, even if refTree is
        ' empty again.
        Static letPass As Boolean = False

        Me.mnuEnableRingWidthCurveDisplay.Checked = turnOn
        ' The flag is read back from the menu check, so the menu item and
        ' p_enableRingWidthCurveDisplay always agree.
        p_enableRingWidthCurveDisplay = Me.mnuEnableRingWidthCurveDisplay.Checked

        Me.mnuSelectReferencewidfile.Enabled = p_enableRingWidthCurveDisplay
        Me.mnuRemoveReference.Enabled = p_enableRingWidthCurveDisplay

        doResize()
        If p_enableRingWidthCurveDisplay And Not letPass Then
            btnOlderTimes_Update()
            ' refTree.years = 0 is the empty-reference marker, which mnuRemoveReference_Click
            ' sets.
            If refTree.years = 0 Then   'refTree is emptied when procesing demands that a new reference file is chosen (new file loaded or directory changed or measured new file loaded)
                selectWidOrPosFileAsReference(refToUse)
                letPass = True
            End If
        End If
    End Sub


    Private Sub mnuSelectReferencewidfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectReferencewidfile.Click
        Dim fN As String
        If p_enableRingWidthCurveDisplay Then
            ' An empty name makes selectWidOrPosFileAsReference show its file dialog; the result
            ' is not used.
            fN = ""
            If selectWidOrPosFileAsReference(fN) Then
            End If

        Else
            MsgBox("You first have to Enable Ring Width Curve Display!")

        End If
    End Sub

    Private Sub mnuRemoveReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveReference.Click
        mnuRemoveReference_Click()
    End Sub
    Private Sub mnuRemoveReference_Click()
        ' Setting years to 0 empties the reference, and the file labels and correlation and offset
        ' info are cleared before the curves are redrawn.
        refTree.years = 0
        setlblFilenames("", "", "  ", "", "")
        resetCorrAndOffsetInfo()
        displayCurves()
    End Sub

    ''' <summary>
    ''' Uses fileName directly when it exists, otherwise asks for a file and writes the chosen name
    ''' back into fileName. The file is read as .pos or, for any other extension, as .wid, then
    ''' prepared for detrending. A cancelled dialog jumps to SaveErrorWidLoad, which still
    ''' recalculates widths, resets the scroller and redraws, but returns False because the result
    ''' was never set. A runtime error ends at SaveError, which only disposes the dialog.
    ''' </summary>
    Public Function selectWidOrPosFileAsReference(ByRef fileName As String) As Boolean
        Static widPath As String = ""
        Dim dialog1 As OpenFileDialog = Nothing
        Dim ext As String
        Dim path As String
        Dim title As String
        Dim filt As String
        Dim dotWidFileName As String
        On Error GoTo SaveError

        If fileName = "" OrElse Not lookfile(fileName) Then
            dialog1 = New OpenFileDialog()

            title = "Select a .wid-file or a .pos-file as your reference!"


            dialog1.Title = title
            If widPath <> "" Then
                dialog1.InitialDirectory = widPath
            End If

            filt = "Wid- or pos-files (*.wid, *.pos) | *.wid;*.pos"

            dialog1.Filter = filt
            dialog1.FilterIndex = 1

            dialog1.ShowReadOnly = False

            dialog1.Multiselect = False
            If dialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then
                GoTo SaveErrorWidLoad
            ElseIf dialog1.FileName = "" Then
                GoTo SaveErrorWidLoad
            End If
            fileName = dialog1.FileName
        End If

        path = ""
        ' path, as it stands after removePath, becomes widPath below, the start folder of the next
        ' dialog.
        dotWidFileName = removePath(fileName, path)
        ext = LCase(fileNameExtension(fileName))

        If ext = ".pos" Then
            refTree.read_dotPos(fileName)
        Else
            refTree.read_dotWid(fileName)
        End If

        ' Heavy detrending is prepared each time a reference is loaded, before the curves are
        ' displayed.
        refTree.setupHeavyDeTrending()


        widPath = path
        selectWidOrPosFileAsReference = True
        Dim datedName As String
        datedName = ""
        If refTree.dated Then
            datedName = " dated to " & refTree.yearDatedTree.ToString
        End If
        setlblFilenames("", "", fileName, datedName, "")



SaveErrorWidLoad:

        DataBox.calculateSampleTreeWidths()

        calibrateCurveScroller(Me.curveScroller)

        ' With late years on the right, the scroller starts at its maximum; otherwise it starts at
        ' 0.
        If p_lateAtRight Then
            curveScroller.Value = curveScrollerMax
        Else
            curveScroller.Value = 0
        End If

        If dialog1 IsNot Nothing Then
            dialog1.Dispose()
        End If

        displayCurves()
        ' This Return keeps the successful and cancelled paths out of SaveError.
        Return selectWidOrPosFileAsReference
SaveError:
        If dialog1 IsNot Nothing Then
            dialog1.Dispose()
        End If
    End Function

    Private Sub mnuSaveAsWidFileForDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAswidFileForDebug.Click
        Dim dialog1 As SaveFileDialog
        Dim title As String
        Dim fN As String
        Dim dotWidFileName As String
        Dim filt As String
        Dim ind As Integer

        ' The debug save needs ring-width curve display to be on; sampleTree's data is written to
        ' the chosen .wid file.
        If Not p_enableRingWidthCurveDisplay Then
            MsgBox("You have to first Enable Ring width curve display in the Settings menu!")
            Return
        End If
        Static widPath As String = ""
        On Error GoTo SaveErrorWid
        dialog1 = New SaveFileDialog()

        title = "Save ring width data for debug in a .wid-file"

        dialog1.Title = title
        If widPath <> "" Then
            dialog1.InitialDirectory = widPath
        End If

        filt = "*.wid | *.wid"

        dialog1.Filter = filt
        ind = 1

        dialog1.FilterIndex = ind

        ' A cancelled dialog falls through to SaveError, which disposes the dialog; runtime errors
        ' go to SaveErrorWid.
        If dialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            If dialog1.FileName = "" Then
                GoTo SaveError
            End If
            fN = dialog1.FileName
            dotWidFileName = removePath(fN, "")
            sampleTree.writeWidData(fN)
        End If

SaveError:
        dialog1.Dispose()
        Exit Sub

SaveErrorWid:

        If dialog1 IsNot Nothing Then
            dialog1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Takes the cursor's distance in mm, stores it as the distance to pith and marks the data
    ''' changed before asking for the years to pith from that distance. It then ends the special
    ''' mode and returns to no mode.
    ''' </summary>
    Public Sub setDistToPithData()
        Dim distMM As Double
        distMM = distanceToCursor_mm()
        decHeader.distanceToPith = distMM
        defineDistanceToPith(True)
        DataBox.changedData = True
        enableMenues(enableMenusStatus.changed)
        frmYearsToPith.defineYearsToPith(distMM)
        specialModeTerminate()
        toggleMode(modeT.NOMODE)
        setSelectCommands()
        repaint()
    End Sub


    Private Sub tsBtn_ToCDendro_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tsBtn_ToCDendro.MouseDown
        Dim mustShow As Boolean
        Dim twinProgramName As String
        Dim programExists As Boolean
        ' A right click shows help for finding the twin program's version; any other button
        ' switches to the twin program.
        mustShow = e.Button = Windows.Forms.MouseButtons.Right

        twinProgramName = ""
        programExists = False
        If mustShow Then
            CDendroCommunication.twinProgram_getHelpToFindYourVersion(twinProgramName, programExists)
        Else
            CDendroCommunication.enterTwinProgram(True)
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim ReceiveError As String
        ' &H400 is the Windows WM_USER base, used here for string traffic from the twin program.
        Const WM_POSTSTRING As Integer = &H400
        twinMessages.Listen(Me) ' once: CDendro's messages come to this window (stubs/twinMessages.vb)
        Select Case m.Msg
            Case WM_POSTSTRING
                If CType(m.WParam, Integer) = 0 And CType(m.LParam, Integer) = 0 Then
                    ReceiveError = ""
                End If
                ' Each message carries one byte pair in WParam and LParam; a value outside 0–255
                ' makes CByte throw OverflowException. These messages are not passed on to the
                ' base WndProc.
                CDendroCommunication.BS.BuildString(CByte(CType(m.WParam, Integer)), CByte(CType(m.LParam, Integer)))

            Case Else
                ' All other messages go to the base form's normal processing.
                MyBase.WndProc(m)
        End Select
    End Sub


    ''' <summary>
    ''' Handles a finished command string from the twin program. A name ending in ".WID", or one
    ''' starting with "SETREF:", in any letter case, is a reference request; anything else asks to
    ''' open a coordinate file.
    ''' </summary>
    Private Sub SB_StringOK(ByVal txtCommand As String) Handles BS.StringOK
        Dim isWid As Integer
        Dim isWidFileRequest As Boolean
        Dim fullName As String
        Dim shortFileName As String
        Dim aliasNames As String
        Dim foundFileName As Boolean
        Dim fileFullName As String
        Dim errorDescription As String

        isWid = If(UCase(txtCommand).EndsWith(".WID") OrElse UCase(txtCommand).StartsWith("SETREF:"), 1, 0)
        isWidFileRequest = (isWid <> 0)

        shortFileName = ""
        fileFullName = ""
        errorDescription = ""
        If isWidFileRequest Then
            If UCase(txtCommand).StartsWith("SETREF:") Then
                ' Mid from character 8 strips the 7-character prefix: "SETREF:a.wid" gives
                ' "a.wid".
                shortFileName = Mid(txtCommand, 8)
            Else
                shortFileName = txtCommand
            End If
        End If

        foundFileName = False
        fullName = ""
        aliasNames = ""
        If isWidFileRequest Then
            If lookupFullNameOrAliasFile(shortFileName, foundFileName, fullName, isWidFileRequest, errorDescription) Then
                ' Enabling the display may already load fullName through the letPass path; the
                ' next line loads it explicitly in any case.
                mnuEnableRingWidthCurveDisplay_Click(True, fullName)
                selectWidOrPosFileAsReference(fullName)   'In new version of CooRecorder all .wid-files are offered, so the wid-file is set as reference automatically
                MsgBox("The file " & fullName & vbCrLf & "is now used as your reference!")
            ElseIf errorDescription <> "" Then
                MsgBox(errorDescription)
                Return
            End If
        Else
            ' A request for the file already loaded is ignored, so unsaved work is not put at
            ' risk.
            If dataPOSFilename = txtCommand Then    ' a file request for the same file that is already loaded
                Return
            End If

            'CDendro asks for file (and not for .wid-file)
            If changedData Then
                If MsgBox("CDendro asked CooRecorder to open " & txtCommand & vbCrLf _
                          & "But there is unsaved data in " & dataPOSFilename & "!" & vbCrLf _
                          & "Ignore the unsaved data?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                    Return
                End If
                ' Menus and auto modes are reset only when closeDown returns True; the lookup and
                ' open below run either way once the user has not cancelled.
                If closeDown(True) Then         'Do we have unsaved data to save? Ask to save it if so!
                    enableMenues(enableMenusStatus.open)
                    enOrDisableAutoModes(False)
                End If
            End If
            If lookupFullNameOrAliasFile(txtCommand, foundFileName, fileFullName, False, errorDescription) Then
                fullName = fileFullName
                openADendroCoordFile(fullName)
                ' The found name is reported only when lookupFullNameOrAliasFile sets
                ' foundFileName.
                If foundFileName Then
                    MsgBox("Looking up " & txtCommand & vbCrLf _
                           & "Found: " & fullName)
                End If
            End If

        End If

    End Sub

End Class
