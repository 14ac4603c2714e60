''' <summary>
''' Modal settings dialog for color intensity (CI) collectors. doSettings copies each global
''' collector p_CICollector(1..p_CICollectors) into the working array tmpCICollector, builds one
''' radio button per collector, loads the last selected collector into the controls and shows the
''' form. While it is open, storeSettingsInCICollector moves values from the controls into the
''' working collector and displayCICollectorDataInForm moves them back; switching radio buttons
''' saves the collector being left and loads the new one. pictCISpectra recomputes and draws a
''' 256-bin histogram whenever the current collector's settings fingerprint changes. OK validates,
''' copies the working collectors to the globals, saves parameters and synchronizes the densitometer
''' and calibration forms, while any other close restores the two saved enable flags. The counter
''' disableCheckboxOrRadiobuttonFire and the flag IAmLoaded, set only at the end of Load, make
''' handlers ignore changes the code makes itself.
''' </summary>
Public Class frmSetupBlue
    ''' <summary>
    ''' Working copies indexed by collector number 1..p_CICollectors; edits land here and reach
    ''' p_CICollector only on OK. Slot 0 holds the same object as p_CICollector(0), not a copy. The
    ''' array only grows, so it can have more slots than the current count.
    ''' </summary>
    Private tmpCICollector() As CICollector
    ''' <summary>
    ''' The working collector whose values the controls show. btnOK_Click sets it to Nothing so
    ''' FormClosing can tell an accepted close from any other. It is also Nothing briefly while the
    ''' selection moves between collectors.
    ''' </summary>
    Private tmpCurrentCICollector As CICollector

    ''' <summary>
    ''' 1-based collector number selected last; kept across openings and reset to 1 by doSettings
    ''' when the collector count has dropped below it.
    ''' </summary>
    Private lastSelectedCICollectorNumber As Integer = 1

    ''' <summary>
    ''' False until the end of Load and again after FormClosed; most handlers return early while it
    ''' is False, so values set during setup do not trigger them, and other forms test it before
    ''' touching this one.
    ''' </summary>
    Public IAmLoaded As Boolean

    ' while performing updates, ignore changes.
    Private disableCheckboxOrRadiobuttonFire As Integer = 0

    ' this array stores the radiobuttons passing CICollectors.
    Private rdButtons() As RadioButton
    ''' <summary>
    ''' Enable flags captured by doSettings just before the dialog is shown; restoreOldSettings
    ''' writes them back when the dialog is closed without OK.
    ''' </summary>
    Dim saved_p_CI_CalibrationEnabled As Boolean
    Dim saved_p_CI_MeasurementsEnable As Boolean

    ' fonts used for radiobuttons on change enable status.
    Private stdFont As Font
    ''' <summary>
    ''' Both fonts are created once, from the first radio button's font, in makeRadioButtons;
    ''' setRdButtonBackground gives enabled collectors the bold underlined one.
    ''' </summary>
    Private underlinedFont As Font

    ''' <summary>
    ''' Clears the data of working collectors 1 up to the array's upper bound; slot 0 is skipped, so
    ''' the shared p_CICollector(0) keeps its data. Nothing happens if doSettings has never run.
    ''' </summary>
    Public Sub clearTmpCICollectors()
        Dim i As Integer

        If (tmpCICollector IsNot Nothing) Then
            For i = 1 To UBound(tmpCICollector) ' sized at the last opening; the count may have grown since
                If (tmpCICollector(i) IsNot Nothing) Then
                    tmpCICollector(i).clearData()
                End If
            Next i
        End If
    End Sub


    ''' <summary>
    ''' Marks the form as closed so other forms and this form's handlers stop treating it as open.
    ''' </summary>
    Private Sub frmSetupBlue_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        IAmLoaded = False
    End Sub

    Private Sub frmSetupBlue_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' OK clears tmpCurrentCICollector before closing; any other close restores the saved values.
        If (tmpCurrentCICollector IsNot Nothing) Then
            restoreOldSettings()
        End If
        frmMain.enableMenues(frmImgDisplay.enableMenusStatus.NONE)
    End Sub

    ''' <summary>
    ''' Runs when doSettings calls ShowDialog, after the collectors and controls have been filled.
    ''' The window is centred horizontally and placed a third of the way down, e.g. a
    ''' 1080-pixel-high screen and a 600-pixel form give Top = (1080 − 600) / 3 = 160.
    ''' </summary>
    Private Sub frmSetupBlue_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Top = CInt((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 3)
        Me.Left = CInt((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2)

        ' The copy-from scroll bar runs in reverse, so Value = Maximum means collector 1, which
        ' matches the text set next.
        scrCICollectorCopyFrom.Maximum = p_CICollectors
        scrCICollectorCopyFrom.Value = p_CICollectors
        txtCICollectorCopyFrom.Text = "1"
        ' rdCollector_CheckedChanged ignores this because IAmLoaded is still False here.
        rdButtons(lastSelectedCICollectorNumber).Checked = True
        btnCancel.Focus()
        updateTxtUsePercent()
        ' Set before IAmLoaded becomes True, so chkCardIsD50_CheckedChanged does not write the
        ' value back to the global.
        chkCardIsD50.Checked = p_CI_CalibrationTargetCardIsD50
        IAmLoaded = True
    End Sub

    Private Sub CopyOldSettings()
    End Sub

    ''' <summary>
    ''' Reverts only the two enable flags; edits in the working collectors are simply never copied
    ''' back. p_CIFrameDisplay, which chkColorChannelFrameDisplay_CheckedChanged writes at once, is
    ''' not reverted here.
    ''' </summary>
    Private Sub restoreOldSettings()
        p_CI_CalibrationEnable = saved_p_CI_CalibrationEnabled
        p_CI_MeasurementsEnable = saved_p_CI_MeasurementsEnable
    End Sub


	''' <summary>
	''' Entry point: prepares the dialog for the current global collectors and shows it modally. The
	''' guard counter stays raised for the whole preparation and is lowered just before ShowDialog,
	''' so handlers respond while the user edits. An error during preparation jumps to EndError,
	''' which lowers the counter and returns without showing the dialog.
	''' </summary>
	Public Sub doSettings()
		On Error GoTo EndError
        ' A counter rather than a flag, so nested routines such as displayCICollectorDataInForm
        ' can raise and lower it inside this one; guarded handlers act only when it is back at 0.
        disableCheckboxOrRadiobuttonFire = disableCheckboxOrRadiobuttonFire + 1

        ' Buttons must exist before any collector is displayed, because the tooltip and display
        ' code index rdButtons by collector number; rdButtons(i) belongs to collector i and
        ' element 0 is hidden.
        makeRadioButtons()
        arrangeRadiobuttons()

        ' Grows the working array only when the count exceeds its slots, and existing slots keep
        ' their objects. Example: a first opening with 3 collectors creates slots 0..3; a later
        ' opening with 5 keeps 1..3 and adds "Temp 4" and "Temp 5"; an opening with 2 leaves all
        ' slots in place.
        If (tmpCICollector Is Nothing) OrElse (p_CICollectors > tmpCICollector.Length - 1) Then
            ReDim Preserve tmpCICollector(p_CICollectors)
            ' Shared with the global, not copied.
            tmpCICollector(0) = p_CICollector(0)
            For i As Integer = 1 To p_CICollectors
                If tmpCICollector(i) Is Nothing Then
                    tmpCICollector(i) = New CICollector(i)
                    tmpCICollector(i).aaName = "Temp " & i.ToString()
                End If
            Next
        End If

        updateRadiobuttonTooltips()
        CopyOldSettings()
        ' chkEnableCalibration's handler is not guarded, so it runs here and writes the same value
        ' back to p_CI_CalibrationEnable; its updateFileNames call returns because the counter is
        ' raised.
        chkEnableColorIntensityMeasurements.Checked = p_CI_MeasurementsEnable
        chkEnableCalibration.Checked = p_CI_CalibrationEnable
        chkColorChannelFrameDisplay.Checked = p_CIFrameDisplay

        ' Every opening refreshes the working copies from the globals, so edits from an earlier
        ' cancelled session are discarded.
        For n As Integer = 1 To p_CICollectors
            tmpCICollector(n).copyToMe(p_CICollector(n))
        Next

        ' Needed when the collector count shrank since the last opening; otherwise the selection
        ' would point beyond the current collectors.
        If lastSelectedCICollectorNumber > p_CICollectors Then
            lastSelectedCICollectorNumber = 1
        End If

        'the global variable tmpCurrentCICollector is used by several routines to make changes in the
        'currently choosen CICollector 
        tmpCurrentCICollector = tmpCICollector(lastSelectedCICollectorNumber)
        ' The counter is still raised, so the updateFileNames call at the end of this display does
        ' nothing.
        displayCICollectorDataInForm(tmpCICollector(lastSelectedCICollectorNumber))
        rdButtons(lastSelectedCICollectorNumber).Checked = True

        ' Reads collectorEnabled from tmpCurrentCICollector, so it must follow the assignment
        ' above.
        EnableColorIntensityMeasurements(p_CI_MeasurementsEnable)
        setRdButtonBackground()

        If p_CIParametersLastUpdatedFromfile <> "" Then
            Me.Text = "Settings for color intensity (CI) measurements and Calibration  (Last updated from " &
                p_CIParametersLastUpdatedFromfile & ")"
        End If

        ' save current value in case of a later Cancel
        saved_p_CI_CalibrationEnabled = p_CI_CalibrationEnable
        saved_p_CI_MeasurementsEnable = p_CI_MeasurementsEnable

        ' Lowered before ShowDialog, which blocks until the form closes; from here on the handlers
        ' respond to the user.
        disableCheckboxOrRadiobuttonFire = disableCheckboxOrRadiobuttonFire - 1
        Me.ShowDialog()
	exitSubKeepError:
		Exit Sub
	EndError:
        disableCheckboxOrRadiobuttonFire = disableCheckboxOrRadiobuttonFire - 1
	End Sub

	''' <summary>
	''' Creates buttons only when none exist or the collector count has grown; with an unchanged or
	''' smaller count it returns at once and arrangeRadiobuttons hides the extras. ReDim Preserve
	''' keeps the existing buttons, and only empty slots get a caption, a place in the group box and
	''' the handler, so no button is given the handler twice.
	''' </summary>
	Private Sub makeRadioButtons()
		Dim i As Integer

		If (rdButtons Is Nothing) Then
			ReDim rdButtons(p_CICollectors)
		ElseIf (p_CICollectors > rdButtons.Length - 1) Then
			ReDim Preserve rdButtons(p_CICollectors)
		Else
			Exit Sub
		End If

		' create new buttons
		For i = 0 To p_CICollectors
			If (rdButtons(i) Is Nothing) Then
				rdButtons(i) = New RadioButton
				rdButtons(i).Text = i.ToString
				rdButtons(i).AutoSize = True
				grpSelectCICollector.Controls.Add(rdButtons(i))
				AddHandler rdButtons(i).CheckedChanged, AddressOf rdCollector_CheckedChanged
                ' The button has already been added to the group box, so its font is the one it
                ' inherits there; later buttons reuse these two fonts.
                If (stdFont Is Nothing) Then
                    stdFont = New System.Drawing.Font(rdButtons(i).Font, FontStyle.Regular)
                    underlinedFont = New System.Drawing.Font(stdFont, FontStyle.Bold Or FontStyle.Underline)
                End If
            End If
		Next i

		' 0 is not used
		rdButtons(0).Visible = False
	End Sub

	''' <summary>
	''' Lays the buttons for the current count out in one row, starting at (6, 15) with 6 pixels
	''' between them; with widths of 30 pixels they land at x = 6, 42, 78 and so on. Buttons beyond
	''' the count stay in the array but are hidden.
	''' </summary>
	Private Sub arrangeRadiobuttons()
		Dim i As Integer
		Dim lastX As Integer = 6
		Dim lastY As Integer = 15

		For i = 1 To p_CICollectors
			With rdButtons(i)
				.Left = lastX
				.Top = lastY
				.Visible = True
				lastX = lastX + .Width + 6
			End With
		Next i
		For i = p_CICollectors + 1 To rdButtons.Length - 1
			rdButtons(i).Visible = False
		Next i

	End Sub

    ' update radiobutton tooltips with CICollector comments
    Private Sub updateRadiobuttonTooltips()
        Dim i As Integer

        ' Starts at 0, so the hidden button gets a tooltip too; the null checks cover
        ' p_CICollector and both arrays, while the text comes from the working copy.
        For i = 0 To p_CICollectors
            If ((p_CICollector IsNot Nothing) AndAlso (p_CICollector(i) IsNot Nothing) _
                    AndAlso (rdButtons IsNot Nothing)) AndAlso (rdButtons(i) IsNot Nothing) _
                        AndAlso (tmpCICollector IsNot Nothing) Then
                ToolTip1.SetToolTip(rdButtons(i), tmpCICollector(i).comment)
            End If
        Next i
    End Sub

    ' verifies that all CIcollectors have okay delta CI settings. If not, displays errormessage and return false.
    Private Function deltaCISettingAcceptable(ByVal tmpCollector() As CICollector) As Boolean
        ' Every collector 1..p_CICollectors is checked against the whole working array, with one
        ' errorMessage passed to all checks. The message box appears only if at least one check
        ' failed and the text is not empty; text without any failed check neither blocks OK nor is
        ' shown.
        Dim deltaCI_error As Boolean
        Dim errorMessage As String = ""
        Dim i As Integer

        deltaCI_error = False
        For i = 1 To p_CICollectors
            If tmpCollector(i).deltaCISettingBad(errorMessage, tmpCollector) Then
                deltaCI_error = True
            End If
        Next i

        deltaCISettingAcceptable = Not deltaCI_error
        If (errorMessage <> "") Then
            If (deltaCI_error) Then
                MsgBox(errorMessage, , "Delta CI setting in ERROR!")
            Else
                deltaCISettingAcceptable = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Checks run in order: the d − f warning, storing the form into the current collector, then
    ''' the delta CI check across all collectors. Any refusal returns with the dialog still open and
    ''' nothing copied to the globals.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim Question As String
        Dim i As Integer

        On Error GoTo EndError

        ' Example: deepness 8 and border distance 4 give 4 < 5, so the user must confirm. A
        ' non-integer text makes CInt raise an error, and On Error ends the click without a
        ' message.
        If CInt(txtDeepness.Text) - CInt(txtBorderDistance.Text) < 5 Then
            Question = "Warning: Frame deepness (d) - border distance (f) is too low! (d-f < 5)" & vbCrLf & _
                "Continue anyhow?"
            If (MsgBoxResult.Cancel = MsgBox(Question, MsgBoxStyle.OkCancel)) Then
                Exit Sub
            End If
        End If

        storeSettingsInCICollector(tmpCurrentCICollector)
        If (Not deltaCISettingAcceptable(tmpCICollector)) Then
            Exit Sub
        End If

        ' Must come before Me.Close: FormClosing restores the saved enable flags whenever this
        ' field is set, which would undo the values written below.
        tmpCurrentCICollector = Nothing

        ' Copies each working collector into its global counterpart; slot 0 is already the same
        ' object.
        For i = 1 To p_CICollectors
            p_CICollector(i).copyToMe(tmpCICollector(i))
        Next i

        p_CI_CalibrationEnable = chkEnableCalibration.Checked
		' Keeps the open densitometer form's checkbox in step with the accepted value.
		If (frmDensitometer.IAmLoaded) Then
			frmDensitometer.chkEnableCalibration.Checked = p_CI_CalibrationEnable
		End If
        p_CIFrameDisplay = chkColorChannelFrameDisplay.Checked
        p_CI_MeasurementsEnable = chkEnableColorIntensityMeasurements.Checked

		' All globals are final at this point, so saving and the synchronizations after Close see
		' the accepted values.
		calibrationLookup.updateShownCalibrationFilename()
		saveParam("")
		Me.Close()
		frmDensitometer.synchronizeDensitometer()
        frmColorCalibration.synchronizeCalibration()
exitSubKeepError:
	Exit Sub
EndError:
    End Sub

	Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		On Error GoTo EndError

        ' FormClosing calls restoreOldSettings again, because tmpCurrentCICollector is still set;
        ' writing the same values twice changes nothing.
        restoreOldSettings()
        Me.Close()
exitSubKeepError:
	Exit Sub
EndError:
    End Sub

	''' <summary>
	''' Maps the channel buttons to the letter stored in CICollector.channel; the gray button, or no
	''' button checked, gives "K".
	''' </summary>
	Private Function colorChannelSetting() As String
		If (rdRed.Checked) Then
			colorChannelSetting = "R"
		ElseIf (rdGreen.Checked) Then
			colorChannelSetting = "G"
		ElseIf (rdBlue.Checked) Then
			colorChannelSetting = "B"
		Else
			colorChannelSetting = "K"
		End If
	End Function

    ''' <summary>
    ''' Reverse of colorChannelSetting, judged by the first character of channel only; any letter
    ''' other than R, G or B checks the gray button.
    ''' </summary>
    Private Sub selectCurrentCICollector(ByVal thisCICollector As CICollector)
        Dim ColorChan As String
        ColorChan = Mid(thisCICollector.channel, 1, 1)

        If ColorChan = "R" Then
            rdRed.Checked = True
        ElseIf ColorChan = "G" Then
            rdGreen.Checked = True
        ElseIf ColorChan = "B" Then
            rdBlue.Checked = True
        Else
            rdGray.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Copies every control into the given collector; callers run it before anything that reads the
    ''' collector: painting, file names, validation or switching collectors. The counter is raised
    ''' meanwhile, so the spectrum paint and guarded handlers do nothing. If a conversion such as
    ''' CInt fails, the remaining fields keep their old values. The repaint of the main form and the
    ''' counter release run on both paths, also when the collector is Nothing and the first
    ''' assignment raises an error.
    ''' </summary>
    Private Sub storeSettingsInCICollector(ByVal currentCICollector As CICollector)
        Dim CICindex As Integer

        On Error GoTo EndError
        disableCheckboxOrRadiobuttonFire = disableCheckboxOrRadiobuttonFire + 1

        With currentCICollector
            .collectorEnabled = chkCICollectorEnable.Checked

            .comment = Trim(txtComment.Text)
            CICindex = .collectorNumber
            ' The collector number is also its index in rdButtons, so the button's tooltip follows
            ' an edited comment at once.
            ToolTip1.SetToolTip(rdButtons(CICindex), .comment)
            .channel = colorChannelSetting()
            .colorIx = calibrationLookup.colorIndex(.channel)
            .showCIData = chkColorChannelShow.Checked

            ' If none of the three wood type buttons is checked, woodType keeps its previous
            ' value.
            If (rdFullring.Checked) Then
                .woodType = seasonWoodTypeT.eFULLRING
            ElseIf (rdEarlywood.Checked) Then
                .woodType = seasonWoodTypeT.eEARLYWOOD
            ElseIf (rdLatewood.Checked) Then
                .woodType = seasonWoodTypeT.eLATEWOOD
            End If

            .frameWidth = CInt(txtFrameWidth.Text)
            .frameWidthLimitingFactor = CInt(txtFrameWidthLimitingFactor.Text)
            .borderDistance = CInt(txtBorderDistance.Text)
            .deepness = CInt(txtDeepness.Text)

            .selectAlongPath = rdSelectAlongPath.Checked
            .darkSide = chkDarkSide.Checked
            .useFullSeasonwoodRing = chkUseFullSeasonwoodRing.Checked

            .usePercent = CInt(txtUsePercent.Text)
            .relMargin = CVal(txtRelMargin.Text)

            .addToCoordfile = chkAddToCoordFile.Checked
            .write256Wid = chkWrite256Wid_.Checked
            .Wid256NameExtension = Trim(txt256WidthFileExtension_.Text)

            .writeColorWid = chkWriteColorWid_.Checked
            .colorNameExtension = Trim(txtColorFileExtension_.Text)

            .writeDeltaCI = chkWriteDeltaCIvalues_.Checked
            .deltaCICounterpart = CInt(txtDeltaCICounterpart_.Text)
            .deltaCINameExtension = Trim(txtdeltaCIFileExtension_.Text)
        End With

EndError:
        frmMain.repaint()
        disableCheckboxOrRadiobuttonFire = disableCheckboxOrRadiobuttonFire - 1
    End Sub

''' <summary>
''' Reverse of storeSettingsInCICollector: writes every field into the controls with the counter
''' raised, so the spectrum paint and guarded handlers skip the resulting events. After an error the
''' area/path enabling, the counter release and the file name refresh still run. updateFileNames
''' comes after the release, so it has an effect only when no outer caller still holds the counter.
''' </summary>
Private Sub displayCICollectorDataInForm(ByVal thisCICollector As CICollector)
    Dim aaInteger, i As Integer

    On Error GoTo EndError
    disableCheckboxOrRadiobuttonFire = disableCheckboxOrRadiobuttonFire + 1

    selectCurrentCICollector(thisCICollector)

	With thisCICollector
		chkCICollectorEnable.Checked = .collectorEnabled

		grpCIData.Text = "CI collector " & .collectorNumber.ToString()
		txtComment.Text = Trim(.comment)
		aaInteger = .collectorNumber
		ToolTip1.SetToolTip(rdButtons(aaInteger), .comment)
		If (.channel.StartsWith("R")) Then
			rdRed.Checked = True
		ElseIf (.channel.StartsWith("G")) Then
			rdGreen.Checked = True
		ElseIf (.channel.StartsWith("B")) Then
			rdBlue.Checked = True
		Else
			rdGray.Checked = True
		End If
        chkColorChannelShow.Checked = .showCIData

        Select Case .woodType
            Case seasonWoodTypeT.eFULLRING
                rdFullring.Checked = True
            Case seasonWoodTypeT.eLATEWOOD
                rdLatewood.Checked = True
            Case seasonWoodTypeT.eEARLYWOOD
                rdEarlywood.Checked = True
        End Select

        txtFrameWidth.Text = .frameWidth.ToString()
        txtFrameWidthLimitingFactor.Text = .frameWidthLimitingFactor.ToString()
        txtBorderDistance.Text = .borderDistance.ToString()
        txtDeepness.Text = .deepness.ToString()

        rdSelectAlongPath.Checked = .selectAlongPath
		rdSelectArea.Checked = Not (.selectAlongPath)

        chkDarkSide.Checked = .darkSide
        chkUseFullSeasonwoodRing.Checked = .useFullSeasonwoodRing

		txtUsePercent.Text = .usePercent.ToString()
        ' storeSettingsInCICollector later reads this text back, so the collector ends up with the
        ' value as returned by CRound with 2.
        txtRelMargin.Text = CRound(.relMargin, 2)

        chkAddToCoordFile.Checked = .addToCoordfile
        chkWrite256Wid_.Checked = .write256Wid
        txt256WidthFileExtension_.Text = .Wid256NameExtension

        chkWriteColorWid_.Checked = .writeColorWid
        ' Besides toggling the calibration warning, this copies the calibration checkbox into the
        ' global p_CI_CalibrationEnable.
        Call updateForCalibration()
        txtColorFileExtension_.Text = .colorNameExtension

        chkWriteDeltaCIvalues_.Checked = .writeDeltaCI
        txtdeltaCIFileExtension_.Text = .deltaCINameExtension

        ' The counterpart is shown through the reversed scroll bar; see setDeltaCICounterpart.
        setDeltaCICounterpart(.deltaCICounterpart)

    End With

    Call updateTxtUsePercent()

EndError:
	enableDisableForAreaOrPath()
disableCheckboxOrRadiobuttonFire = disableCheckboxOrRadiobuttonFire - 1
	updateFileNames()
End Sub

	''' <summary>
	''' Writes the checkbox straight into the global, so a change takes effect before OK;
	''' restoreOldSettings puts the saved value back when the dialog is closed another way.
	''' </summary>
	Private Sub updateForCalibration()
		lblWarnForCalibration.Visible = chkEnableCalibration.Checked
		p_CI_CalibrationEnable = chkEnableCalibration.Checked
	End Sub

	''' <summary>
	''' Turns Enter into Tab in the numeric text boxes, so Enter moves the focus on and triggers the
	''' box's Validating handler.
	''' </summary>
	Private Sub txtFrameWidth_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtDeepness.KeyDown, txtFrameWidth.KeyDown, txtUsePercent.KeyDown, txtRelMargin.KeyDown, txtFrameWidthLimitingFactor.KeyDown, txtBorderDistance.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		If KeyCode = System.Windows.Forms.Keys.Enter Then
			SendKeys.Send("{tab}")
		End If
	End Sub
	
	''' <summary>
	''' Companion to the KeyDown handler: marks the Enter character as handled so the text box does
	''' not process it.
	''' </summary>
	Private Sub txtBlueChannelFrameWidth_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDeepness.KeyPress, txtFrameWidth.KeyPress, txtUsePercent.KeyPress, txtRelMargin.KeyPress, txtFrameWidthLimitingFactor.KeyPress, txtBorderDistance.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = System.Windows.Forms.Keys.Enter Then
			eventArgs.KeyChar = Chr(0)
			eventArgs.Handled = True
		End If
	End Sub

	' @input: maxValue, the highest allowed value
	' returns true if problems when reading the integer. Then default value is maxValue
	' If value in text is too big, returns true, sets txt to maxValue
	Private Function CancelOnBadInteger(ByVal txt As String, ByVal maxValue As Integer, ByRef defaultValue As Integer) As Boolean
		' Same check with a minimum of 1.
		Return CancelOnBadInteger(txt, 1, maxValue, defaultValue)
	End Function

	' Test if a string (eg from a textbox) contains an int within a given range
	' @param defaultValue if the number succeed test, defaultValue is set to the number
	Private Function CancelOnBadInteger(ByVal txt As String, ByVal minValue As Integer, ByVal maxValue As Integer, ByRef defaultValue As Integer) As Boolean
		' Returns True on non-integer text or a value outside [minValue, maxValue]. An
		' out-of-range value replaces defaultValue with the bound it crossed, non-integer text
		' leaves the caller's default in place, and an accepted value leaves defaultValue
		' untouched. Example with min 1 and max 500: "600" gives True and 500, "0" gives True and
		' 1, "abc" gives True with the default kept, and "120" gives False.
		Dim value As Integer
		Dim fail As Boolean = False

		If Mathlib.isInteger(txt, value) Then
			If value > maxValue Then
				defaultValue = maxValue
				fail = True
			ElseIf value < minValue Then
				defaultValue = minValue
				fail = True
			End If
		Else
			fail = True
		End If
		Return fail
	End Function

	''' <summary>
	''' All numeric Validating handlers follow this pattern. The fallback comes from the earlywood
	''' defaults when earlywood is checked and from the latewood defaults otherwise, full ring
	''' included. On failure the box gets the clamped or fallback value, a beep sounds and Cancel
	''' keeps the focus in the box; on success only the spectrum is redrawn. Frame width accepts 1
	''' to 500.
	''' </summary>
	Private Sub txtFrameWidth_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtFrameWidth.Validating
		Dim cancel_Renamed As Boolean = eventArgs.Cancel
		Dim DefaultVal As Integer
		Const maxValue As Integer = 500

		If rdLatewood.Checked Then
			DefaultVal = p_defaultLatewoodCICollector.frameWidth
		ElseIf rdEarlywood.Checked Then
			DefaultVal = p_defaultEarlywoodCICollector.frameWidth
		Else
			DefaultVal = p_defaultLatewoodCICollector.frameWidth
		End If
		If CancelOnBadInteger(txtFrameWidth.Text, maxValue, DefaultVal) Then
			cancel_Renamed = True
		End If

		If cancel_Renamed Then
			txtFrameWidth.Text = CStr(DefaultVal)
			Beep()
		End If

		eventArgs.Cancel = cancel_Renamed
		If Not cancel_Renamed Then pictCISpectra.Invalidate()
	End Sub

	''' <summary>
	''' Accepts 1 to 50, with the same pattern as txtFrameWidth_Validating.
	''' </summary>
	Private Sub txtFrameWidthLimitingFactor_Validating(ByVal sender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtFrameWidthLimitingFactor.Validating
		Dim cancel_Renamed As Boolean = eventArgs.Cancel
		Dim DefaultVal As Integer
		Const maxValue As Integer = 50

		If rdLatewood.Checked Then
			DefaultVal = p_defaultLatewoodCICollector.frameWidthLimitingFactor
		ElseIf rdEarlywood.Checked Then
			DefaultVal = p_defaultEarlywoodCICollector.frameWidthLimitingFactor
		Else
			DefaultVal = p_defaultLatewoodCICollector.frameWidthLimitingFactor
		End If
		If CancelOnBadInteger(txtFrameWidthLimitingFactor.Text, maxValue, DefaultVal) Then
			cancel_Renamed = True
		End If

		If cancel_Renamed Then
			txtFrameWidthLimitingFactor.Text = CStr(DefaultVal)
			Beep()
		End If

		eventArgs.Cancel = cancel_Renamed
		If Not cancel_Renamed Then pictCISpectra.Invalidate()
	End Sub

	''' <summary>
	''' Accepts −50 to 50; this is the only field here that may be negative.
	''' </summary>
	Private Sub txtBorderDistance_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtBorderDistance.Validating
		Dim cancel_Renamed As Boolean = eventArgs.Cancel
		Dim DefaultVal As Integer
		Const maxValue As Integer = 50
		Const minValue As Integer = -50

		If rdLatewood.Checked Then
			DefaultVal = p_defaultLatewoodCICollector.borderDistance
		ElseIf rdEarlywood.Checked Then
			DefaultVal = p_defaultEarlywoodCICollector.borderDistance
		Else
			DefaultVal = p_defaultLatewoodCICollector.borderDistance
		End If
		If CancelOnBadInteger(txtBorderDistance.Text, minValue, maxValue, DefaultVal) Then
			cancel_Renamed = True
		End If

		If cancel_Renamed Then
			txtBorderDistance.Text = CStr(DefaultVal)
			Beep()
		End If

		eventArgs.Cancel = cancel_Renamed
		If Not cancel_Renamed Then pictCISpectra.Invalidate()
	End Sub

	''' <summary>
	''' Accepts 1 to 2500.
	''' </summary>
	Private Sub txtDeepness_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDeepness.Validating
		Dim cancel_Renamed As Boolean = eventArgs.Cancel
		Dim DefaultVal As Integer
		Const maxValue As Integer = 2500

		If rdLatewood.Checked Then
			DefaultVal = p_defaultLatewoodCICollector.deepness
		ElseIf rdEarlywood.Checked Then
			DefaultVal = p_defaultEarlywoodCICollector.deepness
		Else
			DefaultVal = p_defaultLatewoodCICollector.deepness
		End If
		If CancelOnBadInteger(txtDeepness.Text, maxValue, DefaultVal) Then
			cancel_Renamed = True
		End If

		If cancel_Renamed Then
			txtDeepness.Text = CStr(DefaultVal)
			Beep()
		End If

		eventArgs.Cancel = cancel_Renamed
		If Not cancel_Renamed Then pictCISpectra.Invalidate()
	End Sub

    ''' <summary>
    ''' Accepts 1 to 100; an accepted value also refreshes the file name labels.
    ''' </summary>
    Private Sub txtUsePercent_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtUsePercent.Validating
        Dim cancel_Renamed As Boolean = eventArgs.Cancel
        Dim DefaultVal, minValue, maxValue As Integer

        minValue = 1
        maxValue = 100
        If rdLatewood.Checked Then
            DefaultVal = p_defaultLatewoodCICollector.usePercent
        ElseIf rdEarlywood.Checked Then
            DefaultVal = p_defaultEarlywoodCICollector.usePercent
        Else
            DefaultVal = p_defaultLatewoodCICollector.usePercent
        End If
        If CancelOnBadInteger(txtUsePercent.Text, minValue, maxValue, DefaultVal) Then
            cancel_Renamed = True
        End If

        If cancel_Renamed Then
            txtUsePercent.Text = CStr(DefaultVal)
            Beep()
        End If

        eventArgs.Cancel = cancel_Renamed
        If Not cancel_Renamed Then
            pictCISpectra.Invalidate()
            updateFileNames()
        End If
    End Sub

	''' <summary>
	''' setDefaults(False) resets only the current working collector, which is then shown again; the
	''' globals change only on OK.
	''' </summary>
	Private Sub btnLateWoodDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLateWoodDefault.Click
        tmpCurrentCICollector.setDefaults(False)
		displayCICollectorDataInForm(tmpCurrentCICollector)
        pictCISpectra.Invalidate()
	End Sub

	''' <summary>
	''' Earlywood counterpart of btnLateWoodDefault_Click.
	''' </summary>
	Private Sub btnEarlyWoodDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEarlyWoodDefault.Click
        tmpCurrentCICollector.setDefaultsForEarlywood()
		displayCICollectorDataInForm(tmpCurrentCICollector)
        pictCISpectra.Invalidate()
	End Sub

	''' <summary>
	''' Accepts 0.05 to 0.95. An out-of-range number is replaced by the bound it crossed, e.g. 1.2
	''' becomes 0.95, while non-numeric text is left as typed; in both cases a beep sounds and
	''' Cancel keeps the focus here.
	''' </summary>
	Private Sub txtBlueChannelRelMargin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRelMargin.Validating
		Dim Cancel As Boolean = e.Cancel
		Dim aaDbl As Double

		If Mathlib.isIntOrFloat(txtRelMargin.Text) Then
			aaDbl = Mathlib.CVal(txtRelMargin.Text)
			If aaDbl < 0.05 Or aaDbl > 0.95 Then
				Cancel = True
				If aaDbl < 0.05 Then
					txtRelMargin.Text = "0.05"
				ElseIf aaDbl > 0.95 Then
					txtRelMargin.Text = "0.95"
				End If
			End If
		Else
			Cancel = True
		End If
		If Cancel Then
			Beep()
		End If

		e.Cancel = Cancel

		If Not Cancel Then
			pictCISpectra.Invalidate()
		End If
	End Sub

    ' enable/Disable all frames for this CI-collector
    Private Sub CIDataFramesEnable(ByVal enable As Boolean)
        ' The delta counterpart scroll bar also requires delta writing to be checked.
        gbSelectColor.Enabled = enable
        txtFrameWidth.Enabled = enable
        txtFrameWidthLimitingFactor.Enabled = enable
        txtBorderDistance.Enabled = enable
        txtDeepness.Enabled = enable
        txtUsePercent.Enabled = enable
        txtRelMargin.Enabled = enable

        chkAddToCoordFile.Enabled = enable
        chkWrite256Wid_.Enabled = enable
        chkWriteColorWid_.Enabled = enable
        chkWriteDeltaCIvalues_.Enabled = enable
        scrDeltaCICounterpart_.Enabled = enable And chkWriteDeltaCIvalues_.Checked
    End Sub

	''' <summary>
	''' A change of collector raises this twice: once for the button being unchecked, whose
	''' collector receives the form's current values, and once for the button being checked, whose
	''' collector is then loaded into the form. The caption is matched against
	''' p_CICollector(i).collectorNumber to find the slot. With no match, -999 remains and only the
	''' fonts are refreshed. Slot 0 is never stored into.
	''' </summary>
	Private Sub rdCollector_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim aaCItext As String
        Dim tmpCIcollectorIx As Integer ' the index to tmpCIcollector currently seleted
        Dim rdButton As RadioButton

        If (Not IAmLoaded OrElse disableCheckboxOrRadiobuttonFire > 0) Then
            Exit Sub
        End If
        rdButton = CType(sender, RadioButton)
        aaCItext = rdButton.Text
        tmpCIcollectorIx = -999

        ' now, find index in tmpCIcollector
        For i As Integer = 0 To p_CICollectors
            If (p_CICollector(i).collectorNumber.ToString() = aaCItext) Then
                tmpCIcollectorIx = i
                Exit For
            End If
        Next i

        If (tmpCIcollectorIx >= 0) Then
            If (Not rdButton.Checked) Then
                ' earlier selected button is turned off
                ' store settings in that collector
                If (tmpCIcollectorIx > 0) Then
                    storeSettingsInCICollector(tmpCICollector(tmpCIcollectorIx))
                    tmpCurrentCICollector = Nothing
                End If
            Else
                ' selected new button
                tmpCurrentCICollector = tmpCICollector(tmpCIcollectorIx)
                displayCICollectorDataInForm(tmpCurrentCICollector)
                lastSelectedCICollectorNumber = tmpCIcollectorIx
                ' Spectrum controls are offered only when this collector is enabled.
                adjustShowSpectra(tmpCurrentCICollector.collectorEnabled)
            End If
        End If

        setRdButtonBackground()
    End Sub

    ''' <summary>
    ''' Enables or disables the whole CI part of the dialog, while the global flag itself changes
    ''' only on OK. With an 8-bit indexed image open, enabling also shows a note asking the user to
    ''' reopen it.
    ''' </summary>
    Private Sub chkEnableColorIntensityMeasurements_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableColorIntensityMeasurements.CheckedChanged
        Dim enable As Boolean

        If Not IAmLoaded Then Exit Sub
        enable = chkEnableColorIntensityMeasurements.Checked
        EnableColorIntensityMeasurements(enable)

        If (enable And (frmMain.thatBitmap IsNot Nothing)) Then
            If (frmMain.thatBitmap.PixelFormat = Imaging.PixelFormat.Format8bppIndexed) Then
                MsgBox("If you are working with a grayscale image, you should close and reopen it to make" & vbCrLf &
                    "'Show where data is picked' work as intended.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Collector-specific controls need both this switch and the current collector's own enable
    ''' flag; tmpCurrentCICollector must be set before this is called.
    ''' </summary>
    Private Sub EnableColorIntensityMeasurements(ByVal doEnable As Boolean)
        chkEnableCalibration.Enabled = doEnable
        chkColorChannelFrameDisplay.Enabled = doEnable
        grpSelectCICollector.Enabled = doEnable
        chkCICollectorEnable.Enabled = doEnable
        enableCIGroup(tmpCurrentCICollector.collectorEnabled And doEnable)
    End Sub


    ''' <summary>
    ''' Also decides, through adjustShowSpectra, whether the spectrum controls may be shown.
    ''' </summary>
    Private Sub enableCIGroup(ByVal doEnable As Boolean)
        grpCIData.Enabled = doEnable
        btnEarlyWoodDefault.Enabled = doEnable
        btnLateWoodDefault.Enabled = doEnable

        grpFileSelect.Enabled = doEnable

        Call adjustShowSpectra(doEnable)
    End Sub

    ''' <summary>
    ''' Changes only the working collector, and the global follows on OK. Returns while
    ''' tmpCurrentCICollector is Nothing, as between the two events of a collector switch.
    ''' </summary>
    Private Sub chkCICollectorEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCICollectorEnable.CheckedChanged
        Dim enable As Boolean

        If (Not IAmLoaded Or tmpCurrentCICollector Is Nothing) Then Exit Sub
		enable = chkCICollectorEnable.Checked
        tmpCurrentCICollector.collectorEnabled = enable
        enableCIGroup(enable)
        setRdButtonBackground()
    End Sub

    ''' <summary>
    ''' Marks enabled collectors by font: bold underlined when enabled, regular otherwise. Reads
    ''' tmpCICollector, so the working array must cover every current collector.
    ''' </summary>
    Private Sub setRdButtonBackground()
        Dim enableBackColor As Color
        Dim disableBackColor As Color

        enableBackColor = Color.White
        disableBackColor = Color.LightGray

        For i As Integer = 1 To p_CICollectors
            If tmpCICollector(i).collectorEnabled Then
                rdButtons(i).Font = underlinedFont
            Else
                rdButtons(i).Font = stdFont
            End If
        Next
    End Sub

    ''' <summary>
    ''' The scroll bar runs in reverse: number = Maximum − Value + 1, so with 5 collectors Value 5
    ''' gives 1 and Value 1 gives 5. Maximum is first resynced to the collector count and Value
    ''' clamped to it.
    ''' </summary>
    Private Sub scrCICollectorCopyFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scrCICollectorCopyFrom.ValueChanged
        Dim j As Integer = 0
        If Not IAmLoaded Then
            Exit Sub
        End If
        With scrCICollectorCopyFrom
            If p_CICollectors <> .Maximum Then
                .Maximum = p_CICollectors
                If .Value > .Maximum Then
                    .Value = .Maximum
                End If
            End If
            j = .Maximum - .Value + 1
        End With
        txtCICollectorCopyFrom.Text = j.ToString()
    End Sub

    ''' <summary>
    ''' Overwrites the current working collector with another working collector's settings, enables
    ''' it and shows it again. Copying from itself or from a number above the count is ignored, and
    ''' the result reaches the global collector only on OK.
    ''' </summary>
    Private Sub btnCopyFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyFrom.Click
        Dim cICollNumber As Integer = CInt(txtCICollectorCopyFrom.Text)
        If cICollNumber <> tmpCurrentCICollector.collectorNumber And cICollNumber <= p_CICollectors Then
            tmpCurrentCICollector.copyToMe(tmpCICollector(cICollNumber))
            tmpCurrentCICollector.collectorEnabled = True
            displayCICollectorDataInForm(tmpCurrentCICollector)
            pictCISpectra.Invalidate()
        End If
    End Sub


    ' scrDeltaCICounterpart
    Private Sub scrDeltaCICounterpart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scrDeltaCICounterpart_.ValueChanged
        ' Same reversed mapping as the copy-from scroll bar; storeSettingsInCICollector reads the
        ' resulting text as deltaCICounterpart.
        Dim j As Integer = 0
        If Not IAmLoaded Then
            Exit Sub
        End If
        With scrDeltaCICounterpart_
            If p_CICollectors <> .Maximum Then
                .Maximum = p_CICollectors
                If .Value > .Maximum Then
                    .Value = .Maximum
                End If
            End If
            j = .Maximum - .Value + 1
        End With
        txtDeltaCICounterpart_.Text = j.ToString()
    End Sub

    ''' <summary>
    ''' Inverse of the scroll bar mapping: Value = p_CICollectors − number + 1. With 5 collectors,
    ''' counterpart 2 gives Value 4, and scrDeltaCICounterpart_ValueChanged turns that back into 5 −
    ''' 4 + 1 = 2.
    ''' </summary>
    Private Sub setDeltaCICounterpart(ByVal number As Integer)
        With scrDeltaCICounterpart_
            If p_CICollectors <> .Maximum Then
                .Maximum = p_CICollectors
            End If
            .Value = p_CICollectors - number + 1
        End With
    End Sub

    ''' <summary>
    ''' Not guarded, so it also runs during setup and display, each time writing the checkbox into
    ''' p_CI_CalibrationEnable.
    ''' </summary>
    Private Sub chkEnableCalibration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableCalibration.CheckedChanged
        Call updateForCalibration()
        Call updateFileNames()
    End Sub

    ''' <summary>
    ''' The counterpart and extension controls are usable only while delta values are to be written;
    ''' the file names are refreshed afterwards.
    ''' </summary>
    Private Sub chkWriteDeltaCIvalues_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWriteDeltaCIvalues_.CheckedChanged
        Dim enable As Boolean = chkWriteDeltaCIvalues_.Checked
        scrDeltaCICounterpart_.Enabled = enable
        txtDeltaCICounterpart_.Enabled = enable
        txtdeltaCIFileExtension_.Enabled = enable
        lblDeltaCICounterpart.Enabled = enable
        lblFileNameDelta.Enabled = enable

        Call updateFileNames()
    End Sub

    Private Sub chkWriteColorWid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWriteColorWid_.CheckedChanged
        txtColorFileExtension_.Enabled = chkWriteColorWid_.Checked
        lblFileNameRealColor.Enabled = chkWriteColorWid_.Checked
        Call updateFileNames()
    End Sub

    Private Sub chkWrite256Wid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWrite256Wid_.CheckedChanged
        txt256WidthFileExtension_.Enabled = chkWrite256Wid_.Checked
        lblFileName256.Enabled = chkWrite256Wid_.Checked
        Call updateFileNames()
    End Sub

    ' if fullring, then one cannot select calculation area by area
    Private Sub rdFullring_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdFullring.CheckedChanged
        ' Area selection is required as well, so along a path the option stays disabled.
        chkUseFullSeasonwoodRing.Enabled = Not (rdFullring.Checked) And rdSelectArea.Checked
    End Sub

    ''' <summary>
    ''' On a right click, passes the tooltip text, start index 1 and '#' to Mathlib.scanto and shows
    ''' the result in a message box.
    ''' </summary>
    Private Sub chkUseFullSeasonwoodRing_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkUseFullSeasonwoodRing.MouseDown
        Dim aaToolTip As String
        Dim thisIx As Integer = 1

        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            ' show tooltip
            aaToolTip = ToolTip1.GetToolTip(chkUseFullSeasonwoodRing)
            aaToolTip = Mathlib.scanto(aaToolTip, thisIx, "#"c)
            MsgBox(aaToolTip, , "Disable wood type separation by color")
        End If
    End Sub

    ''' <summary>
    ''' Takes effect at once and is mirrored to the densitometer form; restoreOldSettings does not
    ''' revert it, and OK writes the checkbox value again.
    ''' </summary>
    Private Sub chkColorChannelFrameDisplay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkColorChannelFrameDisplay.CheckedChanged
        p_CIFrameDisplay = chkColorChannelFrameDisplay.Checked
        If (frmDensitometer.IAmLoaded) Then
            frmDensitometer.chkColorChannelFrameDisplay.Checked = p_CIFrameDisplay
        End If
    End Sub


    ''' <summary>
    ''' Draws the current collector's histogram; nothing is drawn while the counter is raised. The
    ''' form is first stored into the collector, and the data are recomputed only when the
    ''' fingerprint differs from the one recorded after the last calculation. cmdCalculate_Click()
    ''' invalidates the panel again, but at the next paint the fingerprints match, so the
    ''' recomputation does not repeat.
    ''' </summary>
    Private Sub pictCISpectra_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pictCISpectra.Paint
        Dim g As Graphics
        Dim Spectra(255) As Integer
        Dim i As Integer
        Dim newFingerprint As String
        Dim myPen As Pen = Pens.Black
        Dim SpectraIntMean As Integer
        Dim SpectraStdDev As Double
        Dim SpectraMax As Integer

        On Error GoTo EndError

		If (disableCheckboxOrRadiobuttonFire > 0) Then
			Exit Sub
		End If

        g = e.Graphics
        g.Clear(pictCISpectra.BackColor)

        ' store collector in it's object
        storeSettingsInCICollector(tmpCurrentCICollector)

        With tmpCurrentCICollector
            newFingerprint = .fingerPrint()
            ' check if data isn't calculated for this values, and if not, calculate 
            If (.oldFingerprint <> newFingerprint) Then
                cmdCalculate_Click()
                .oldFingerprint = newFingerprint
            End If
            If (.channel.StartsWith("R")) Then
                myPen = Pens.Red
            ElseIf (.channel.StartsWith("G")) Then
                myPen = Pens.Green
            ElseIf (.channel.StartsWith("K")) Then
                myPen = Pens.Black
            Else
                myPen = Pens.Blue
            End If


            SpectraMax = 0
            For i = 0 To 255
                SpectraMax = Math.Max(SpectraMax, .spectra(i))
            Next i

            ' An all-zero histogram leaves the panel cleared without text and avoids dividing by
            ' zero in the scaling below.
            If (SpectraMax = 0) Then
                Exit Sub
            End If

            ' Scales so that the tallest bin is Height − 5 pixels high: with a 105-pixel panel and
            ' a maximum of 40, a bin of 20 becomes 20 · 100 / 40 = 50 pixels.
            For i = 0 To 255
                Spectra(i) = CInt(.spectra(i) * (pictCISpectra.Height - 5) / SpectraMax)
            Next i

            SpectraIntMean = .spectraIntMean
            SpectraStdDev = .spectraStdDev

        End With

        ' Bin i is a vertical line at x = i + 2, from the bottom row up to Height − Spectra(i).
        For i = 0 To 255
            If (Spectra(i) > 0) Then
                g.DrawLine(myPen, (i + 2), pictCISpectra.Height - 1, (i + 2), pictCISpectra.Height - Spectra(i))
            End If
        Next i

        ' Created and disposed on every paint; the shared Pens and Brushes are not disposed.
        Dim spectraFont As New Font("Helvetica", 10, FontStyle.Bold)
        g.DrawString("Mean: " & SpectraIntMean.ToString & "  Stddev: " & CRound(SpectraStdDev, 1) & _
            "   " & tmpCurrentCICollector.CIDatas.ToString & " values", spectraFont, Brushes.Black, 10, 5)
        spectraFont.Dispose()
        Exit Sub

EndError:
    End Sub

    ''' <summary>
    ''' Forces a recomputation: with the fingerprint cleared, the next paint calls
    ''' cmdCalculate_Click().
    ''' </summary>
    Private Sub cmdCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalculate.Click
        ' Calculate
        tmpCurrentCICollector.oldFingerprint = ""
        pictCISpectra.Invalidate()
    End Sub

    ''' <summary>
    ''' Recomputes the data, the 256-bin histogram, the mean and the standard deviation of the
    ''' current collector, but only when it is enabled; otherwise the previous results stay. The
    ''' image is reloaded first if it is marked destroyed, and the form is stored so that
    ''' createBlueChannelData works with the displayed settings.
    ''' </summary>
    Private Sub cmdCalculate_Click()
        Dim Ix As Integer
        Dim spectraIx As Integer
        Dim cINumer, thisPos, mean, stdDev, max As Double
        Dim warningMsg As String = ""

        On Error GoTo EndError

        cINumer = 0
        mean = 0
        With tmpCurrentCICollector
            If (.collectorEnabled) Then
                If (imageDestroyed) Then
                    frmMain.reloadDestroyedImage()
                End If
                storeSettingsInCICollector(tmpCurrentCICollector)

                ' here calculate data.
                createBlueChannelData(tmpCurrentCICollector, warningMsg)

                ' now, calculate mean, stddev and spectra
                max = .CIDatas - 1
                ' Bins are cleared first; with CIDatas = 0 the loops below do not run.
                For Ix = 0 To 255
                    .spectra(Ix) = 0
                Next Ix

                ' Each value is clamped to 0..255 and rounded by CInt to its bin. CInt rounds
                ' halves to even, so 127.5 goes to bin 128 and 126.5 to bin 126. The clamped
                ' values are also summed for the mean.
                For Ix = 0 To max
                    ' need to ensure the blue datas are between 0.0 and 255.0
                    thisPos = minMaxEnclose(tmpCurrentCICollector(Ix).origColor, 0, 255)
                    cINumer = cINumer + thisPos
                    spectraIx = CInt(thisPos)
                    .spectra(spectraIx) += 1
                Next Ix
                ' With CIDatas = 0 this is 0 / 0, giving NaN, and CInt then raises an error, so On
                ' Error jumps to the end with the histogram left at zero.
                cINumer = cINumer / .CIDatas
                .spectraIntMean = CInt(cINumer)

                ' Population standard deviation around the unrounded mean: for values 10, 20 and
                ' 30 the mean is 20, the squared deviations sum to 200, 200 / 3 ≈ 66.7, and the
                ' square root is about 8.16.
                For Ix = 0 To max
                    thisPos = minMaxEnclose(tmpCurrentCICollector(Ix).origColor, 0, 255)
                    mean = mean + (thisPos - cINumer) * (thisPos - cINumer)
                Next Ix
                mean = mean / .CIDatas
                .spectraStdDev = System.Math.Sqrt(mean)

            End If
        End With

        pictCISpectra.Invalidate()
EndError:
    End Sub

    ''' <summary>
    ''' The spectrum may be shown only when DataBox.groups is at least 2 and the caller allows it;
    ''' the checkbox's own state decides the rest.
    ''' </summary>
    Private Sub adjustShowSpectra(ByVal doEnable As Boolean)

        Dim haveGroups As Boolean = (DataBox.groups >= 2)
        chkShowSpectra.Enabled = haveGroups And doEnable
        showSpectraGroup(chkShowSpectra.Checked And haveGroups And doEnable)

		If (pictCISpectra.Visible) Then
			pictCISpectra.Invalidate()
		End If
	End Sub

	''' <summary>
	''' Does not check the group count itself; adjustShowSpectra disables the checkbox when that
	''' condition fails.
	''' </summary>
	Private Sub chkShowSpectra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowSpectra.CheckedChanged
		showSpectraGroup(chkShowSpectra.Checked)
	End Sub

	' on allowed to show the spectra group, recalculate the spectra
	Private Sub showSpectraGroup(ByVal toShow As Boolean)
		' tmpCurrentCICollector must be set whenever toShow is True, because its fingerprint is
		' cleared below.
		pictCISpectra.Visible = toShow
		cmdCalculate.Visible = toShow
		If (toShow) Then
            ' Invalidate old CIDatas so new are calculated
            tmpCurrentCICollector.oldFingerprint = ""
            pictCISpectra.Invalidate()
		End If
	End Sub


	' A percentage different from 100% is allowed only if both different from fullring and calculating along path
	Private Sub setPercentTo100AndWarn()
		' Warns only when the text actually changes.
		If txtUsePercent.Text <> "100" Then
			txtUsePercent.Text = "100"
			MsgBox("Warning: Percentage changed to 100%")
		End If
	End Sub

	' a woodtype must be selected to make use of the percentage
	Private Sub updateTxtUsePercent()
		' Area selection always allows a percentage; along a path, only earlywood or latewood
		' allows one, so full ring along a path disables it.
		If (rdSelectArea.Checked) Then
			txtUsePercent.Enabled = True
		Else
			txtUsePercent.Enabled = rdEarlywood.Checked Or rdLatewood.Checked
		End If
	End Sub

	' also handles gray button
	Private Sub rdBlue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdBlue.CheckedChanged, rdRed.CheckedChanged, rdGreen.CheckedChanged, rdLatewood.CheckedChanged, rdGray.CheckedChanged, rdFullring.CheckedChanged, rdEarlywood.CheckedChanged, rdSelectArea.CheckedChanged, rdSelectAlongPath.CheckedChanged
		' Shared by the channel, wood type and area/path buttons, and it acts only for the button
		' becoming checked, since auto-check also raises the event for the one being unchecked.
		' After dependent controls are adjusted, the form is stored into the current collector,
		' the file names are refreshed and the spectrum is redrawn. The channel buttons also run
		' rd_CheckedChanged.
		Dim selected As Boolean = CType(sender, RadioButton).Checked

		'	 discard changes in FormLoad and when calculation is incomplete
		If (Not IAmLoaded OrElse disableCheckboxOrRadiobuttonFire > 0) Then
			Exit Sub
		End If

		'	 initiated only when sth has been checked
		If selected Then
            If (sender Is rdSelectArea Or sender Is rdLatewood Or sender Is rdEarlywood) Then
                ' if related to woodtype calculation, then enable percentpossibilities
                Call updateTxtUsePercent()
            ElseIf (sender Is rdFullring OrElse sender Is rdSelectAlongPath) Then
                ' Full ring combined with path selection forces 100 % and locks the box, whichever
                ' of the two was chosen last.
                If ((sender Is rdSelectAlongPath) And rdFullring.Checked) Or ((sender Is rdFullring) And rdSelectAlongPath.Checked) Then
					' in another combination: both fullring AND Area select, or not

					' must set '100%' and 
					txtUsePercent.Enabled = False
					setPercentTo100AndWarn()
				End If
			End If

			If (sender Is rdSelectArea) Or (sender Is rdSelectAlongPath) Then
				' handle darkSide
                enableDisableForAreaOrPath()
            End If

            storeSettingsInCICollector(tmpCurrentCICollector)
            updateFileNames()
            pictCISpectra.Invalidate()

        End If
    End Sub

    ''' <summary>
    ''' Dark side and full seasonwood ring are offered only for area selection.
    ''' </summary>
    Private Sub enableDisableForAreaOrPath()
        Dim SelectArea As Boolean = rdSelectArea.Checked
        chkDarkSide.Enabled = SelectArea
        chkUseFullSeasonwoodRing.Enabled = SelectArea
    End Sub

    Private Sub chkDarkSide_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDarkSide.CheckedChanged
        pictCISpectra.Invalidate()
        updateFileNames()
    End Sub

    Private Sub chkUseFullSeasonwoodRing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseFullSeasonwoodRing.CheckedChanged
        pictCISpectra.Invalidate()
    End Sub

    ''' <summary>
    ''' Writes the checked channel button's Tag and its color index straight into the working
    ''' collector. It has no counter check, so once the form is loaded it also runs when
    ''' displayCICollectorDataInForm sets the channel.
    ''' </summary>
    Private Sub rd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdGreen.CheckedChanged, rdBlue.CheckedChanged, rdRed.CheckedChanged, rdGray.CheckedChanged
        Dim aaRadio As RadioButton = CType(sender, RadioButton)
        If IAmLoaded Then
            If aaRadio.Checked Then
                With tmpCurrentCICollector
                    .channel = CStr(aaRadio.Tag)
                    .colorIx = calibrationLookup.colorIndex(CStr(aaRadio.Tag))
                End With
            End If
        End If
    End Sub

    Private Sub btnUpdateFileNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateFileNames.Click
        Call updateFileNames()
    End Sub

    ''' <summary>
    ''' Stores the form into the current collector first, so the three labels show names for the
    ''' values on screen; skipped while the counter is raised or no collector is current.
    ''' </summary>
    Private Sub updateFileNames()
        If (disableCheckboxOrRadiobuttonFire > 0) Then
            Exit Sub
        End If

        If (Not tmpCurrentCICollector Is Nothing) Then
            storeSettingsInCICollector(tmpCurrentCICollector)
            lblFileName256.Text = tmpCurrentCICollector.extendedAutoFilenameShort(CICollector.dataTypeT.eINVERTED256COLOR)
            lblFileNameDelta.Text = tmpCurrentCICollector.extendedAutoFilenameShort(CICollector.dataTypeT.eDELTACOLOR)
            lblFileNameRealColor.Text = tmpCurrentCICollector.extendedAutoFilenameShort(CICollector.dataTypeT.eBASICCOLOR)
        End If
    End Sub

	''' <summary>
	''' Recomputes the densitometer histogram only if that form is open.
	''' </summary>
	Private Sub updateDensitometer()
		If (frmDensitometer.IAmLoaded) Then
			frmDensitometer.calculateHistogramData()
		End If
	End Sub

	' The user selects to change from and to normal/linear RGB.
	' Based on the selection, enable/disable other checkboxes.
	Private Sub chk_sRGB_LinRGB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOutputNormal_sRGB.CheckedChanged, chkUseLinearRGBforArithmethics.CheckedChanged, chkImageInRawDarkFormat.CheckedChanged, btnGammaDefault.Click
		' Setting Checked below raises this handler again, and the raised counter makes that call
		' return. Raw dark input forces linear arithmetic on and disables its box. Output to sRGB
		' can be chosen only with raw input or linear arithmetic, and is forced on whenever linear
		' arithmetic is off. The gamma default button sets non-raw input, linear arithmetic and
		' sRGB output. The result is passed to the densitometer form, which recomputes its
		' histogram.
		On Error GoTo EndError
		If (Not IAmLoaded) Then
			Exit Sub
		End If

		If (disableCheckboxOrRadiobuttonFire > 0) Then
			Exit Sub
		End If

		disableCheckboxOrRadiobuttonFire = disableCheckboxOrRadiobuttonFire + 1

		If (sender Is btnGammaDefault) Then
			chkImageInRawDarkFormat.Checked = False
			chkUseLinearRGBforArithmethics.Checked = True
			chkOutputNormal_sRGB.Checked = True
		End If

		chkUseLinearRGBforArithmethics.Enabled = Not (chkImageInRawDarkFormat.Checked)
		chkOutputNormal_sRGB.Enabled = chkImageInRawDarkFormat.Checked Or chkUseLinearRGBforArithmethics.Checked

		If Not chkOutputNormal_sRGB.Enabled Or Not chkUseLinearRGBforArithmethics.Checked Then
			chkOutputNormal_sRGB.Checked = True
		End If
		If (chkImageInRawDarkFormat.Checked) Then
			chkUseLinearRGBforArithmethics.Checked = True
		End If
		If (Not chkUseLinearRGBforArithmethics.Checked) Then
			chkOutputNormal_sRGB.Checked = True
		End If
		updateFileNames()
		frmDensitometer.lblGammaWarning.Visible = Not chkOutputNormal_sRGB.Checked
		frmDensitometer.copySetupBlueSettings()
		updateDensitometer()

EndError:
		disableCheckboxOrRadiobuttonFire = disableCheckboxOrRadiobuttonFire - 1
	End Sub

	''' <summary>
	''' Mirrors the three gamma checkboxes from the densitometer form; the raised counter keeps
	''' chk_sRGB_LinRGB_CheckedChanged from passing them back. Does nothing until this form is
	''' loaded.
	''' </summary>
	Public Sub copyDensitometerSettings()
		On Error GoTo EndError
		If (Not IAmLoaded) Then
			Exit Sub
		End If

		disableCheckboxOrRadiobuttonFire = disableCheckboxOrRadiobuttonFire + 1

		With frmDensitometer
			chkUseLinearRGBforArithmethics.Enabled = Not (.chkImageInRawDarkFormat.Checked)
			chkOutputNormal_sRGB.Enabled = .chkImageInRawDarkFormat.Checked Or .chkUseLinearRGBforArithmethics.Checked
			chkImageInRawDarkFormat.Checked = .chkImageInRawDarkFormat.Checked
			chkUseLinearRGBforArithmethics.Checked = .chkUseLinearRGBforArithmethics.Checked
			chkOutputNormal_sRGB.Checked = .chkOutputNormal_sRGB.Checked
		End With
EndError:
		disableCheckboxOrRadiobuttonFire = disableCheckboxOrRadiobuttonFire - 1
	End Sub

	' convert input data to linearRGB?
	Public Function __convertInputDataToLinearRGB() As Boolean
		' Raw dark input always gives False, whatever the linear checkbox shows.
		If chkImageInRawDarkFormat.Checked Then
			Return False
		Else
			Return chkUseLinearRGBforArithmethics.Checked
		End If
	End Function

	' are input data in sRGB=true, or raw luminance=false ?
	Public Function _inputDataIs_sRGB() As Boolean
		' Inverse of the raw dark checkbox.
		Return Not chkImageInRawDarkFormat.Checked
	End Function

	' convert final data to nonlinear sRGB?
	Public Function __convertOutputDataTosRGB() As Boolean
		' True only when sRGB output is checked and the data are linear, either from raw input or
		' from linear arithmetic.
		Return chkOutputNormal_sRGB.Checked AndAlso (chkUseLinearRGBforArithmethics.Checked Or chkImageInRawDarkFormat.Checked)
	End Function

	''' <summary>
	''' Writes the global only once the form is loaded, so the assignment made in Load is not echoed
	''' back.
	''' </summary>
	Private Sub chkCardIsD50_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
			Handles chkCardIsD50.CheckedChanged
		If (IAmLoaded) Then
			p_CI_CalibrationTargetCardIsD50 = chkCardIsD50.Checked
		End If
	End Sub
End Class
