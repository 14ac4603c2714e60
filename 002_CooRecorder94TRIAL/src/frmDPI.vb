' Runs a modal dialog where the user picks the image resolution and the data mode, then writes
' both to CooRparameters and frmMain when OK is pressed. Resolution is entered either as DPI or as
' pixel width in micrometres, linked by pixel width = 25400 / DPI, or it is switched off with
' "measure in pixels", which is stored as DPI 25.4. The mode comes from one of two radio groups: a
' plain group, or a picture group whose buttons mirror the plain ones, and makeDataModeLayout
' swaps and resizes between them. A textbox being edited turns LightPink, and while either box is
' pink the form refuses to close. Edits are committed by Return, by losing focus or by OK.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmDPI
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' dendro, seasonWood, singlePoints and asCurveData hold the selected mode;
	''' takeCareOfRdTypeOfDataStatus refreshes them from the radio buttons, and btnOK_Click copies
	''' them to CooRparameters.
	''' </summary>
	Private dendro As Boolean
       Private seasonWood As Boolean
       Private singlePoints As Boolean
       Private asCurveData As Boolean
       ''' <summary>
       ''' Stays False during Load so that the CheckedChanged handlers ignore the radio changes Load
       ''' makes itself.
       ''' </summary>
       Private IAmLoaded As Boolean = False
       ''' <summary>
       ''' Value of the show-dendro-modes setting on entry; the checkbox writes that setting at
       ''' once, so Cancel and Escape put this value back.
       ''' </summary>
       Private p_ShowDendroDataModesOLD As Boolean = True
	
	Private Sub frmDPI_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
           IAmLoaded = False
	End Sub
	
	Private Sub frmDPI_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
           ' A pink textbox means an edit is pending; cancelling the close keeps the dialog open
           ' until the edit is committed or undone.
           If updatingAParameter() Then
               e.Cancel = True
           End If
	End Sub
	
	Private Sub frmDPI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
           If e.KeyCode = System.Windows.Forms.Keys.Escape Then
               closeIfNotInUpdateMode()
           End If
	End Sub
	
	Private Sub frmDPI_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
           ' 01.03.04
           Dim dpiInfo As String = ""
           p_ShowDendroDataModesOLD = CooRparameters.p_ShowDendroDataModes
           Dim dpi As Double = CooRparameters.dpivalue
           ' A DPI of 25.4 is the pixel-mode value and is shown with its decimal; any other DPI is
           ' rounded to a whole number.
           If dpi = 25.4 Then
               dpiInfo = "25.4"
           Else
               dpiInfo = Mathlib.CRound(dpi, 0)
           End If
           ' Pixel mode is chosen for curve data or when the stored DPI is the pixel value 25.4;
           ' the textboxes are then greyed and emptied.
           If CooRparameters.p_curveData Or dpiInfo = Mathlib.CRound(25.4, 1) Then
               rdUsePixels.Checked = True
               disableDPIAndMicronTextboxes()
           Else
               rdUseMilliMetres.Checked = True
               selectUseMilliMetres()
               txtDPI2.Text = dpiInfo
               Dim mikron As String = ""
               If dpi > 0 Then
                   ' Pixel width in micrometres, one decimal; e.g. 1200 DPI gives 25400 / 1200 =
                   ' 21.17, shown as 21.2. A DPI of zero or less leaves the box empty.
                   mikron = Mathlib.CRound(25400.0 / dpi, 1)
               End If
               txtPixelWidth.Text = mikron
           End If
           Dim rdCommand As System.Windows.Forms.RadioButton
           ' Dendro settings take precedence over curve data, and curve data over the two raw
           ' modes; only one radio button is checked from these parameters.
           If CooRparameters.p_dendroCompatible Then
               dendro = True
               asCurveData = False
               If CooRparameters.p_lateAndEarlyWood Then
                   rdCommand = rdDendroSeasonWood
                   seasonWood = True
               Else
                   rdCommand = rdDendroYearly
                   seasonWood = False
               End If
           ElseIf CooRparameters.p_curveData Then
               dendro = False
               seasonWood = False
               rdCommand = rdCurveData
               asCurveData = True
           Else
               If CooRparameters.p_singlePointsMode Then
                   rdCommand = rdOnePointPerGroup
               Else
                   rdCommand = rdRaw
               End If
           End If
           ' CheckedChanged fires here but does nothing, because IAmLoaded is still False.
           rdCommand.Checked = True
           ' A Static local in an instance method lasts as long as this form object, so the
           ' unchecked-state images are assigned only the first time Load runs for it.
           Static picturesHasBeenLoaded As Boolean
           If Not picturesHasBeenLoaded Then
               ' 03.02.03
               pictCalibrate.Image = frmMain.ImageList1.Images.Item(1)
               pictMeasure.Image = frmMain.ImageList1.Images.Item(3)
               pictSeasonWood.Image = frmMain.ImageList1.Images.Item(5)
               pictCurve.Image = frmMain.ImageList1.Images.Item(7)
               picturesHasBeenLoaded = True
           End If
           ' IAmLoaded is still False at this point, so makeDataModeLayout also fills the checkbox
           ' from CooRparameters.
           makeDataModeLayout()
           IAmLoaded = True
       End Sub
	
	' Shows dialog and sets DPI if the value is OK
       Public Function getDPISetting() As Boolean
           ' ShowDialog blocks until the form closes. The result is True whether the user pressed
           ' OK or Cancel; if a runtime error occurs, a message is shown and the function returns
           ' its default, False.
           On Error GoTo ErrorHandler
           ShowDialog()
           Return True
ErrorHandler:
           MsgBox("Error in getDPISetting: " & Err.Description)
       End Function
	
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
           On Error GoTo ErrorHandler
           ' Commits any pending edit first, so that txtDPI2 holds the DPI derived from a pixel
           ' width typed just before clicking.
           updateDPIorMicronValue()
           Dim dpi_str As String = txtDPI2.Text
           Dim dpi_sng As Single
           Dim dpi_set As Boolean
           If rdUsePixels.Checked Then
               dpi_sng = 25.4
               dpi_set = True
           Else
               If (CooRparameters.checkDPI(dpi_str)) Then
                   dpi_sng = CSng(Mathlib.CVal(dpi_str))
                   dpi_set = True
               Else
                   ' dpi_set stays False, so the dialog stays open for another try.
                   MsgBox("Set the DPI value to an integer in the range 25-30000" & vbCrLf & "Or set the pixel width in microMetres, e.g. 10" & vbCrLf & "Or select ""Measure in pixels""", MsgBoxStyle.OkOnly)
               End If
           End If
           ' The mode fields are refreshed and written even when the DPI is rejected; only the
           ' DPI, the grouped flag and the frmMain updates wait for a valid value.
           takeCareOfRdTypeOfDataStatus()
           CooRparameters.p_singlePointsMode = singlePoints
           CooRparameters.p_dendroCompatible = dendro
           ' Early/late wood is stored only together with dendro mode.
           CooRparameters.p_lateAndEarlyWood = dendro And seasonWood
           CooRparameters.setCurveDataMode(asCurveData)
           If dpi_set Then
               frmMain.setDPIAndTypeInfo(dpi_sng, dendro, seasonWood)
               ' Data is grouped only when it is neither dendro nor one point per group.
               CooRparameters.groupedData = Not dendro And Not CooRparameters.p_singlePointsMode
               frmMain.setSelectCommands()
               frmMain.enableMenues(frmImgDisplay.enableMenusStatus.changed)
               Me.Close()
           Else
               ' Wrong value for DPI, do nothing, wait for another input.
           End If
           Exit Sub
' A runtime error ends the click without a message, and the form stays open.
ErrorHandler:
       End Sub
	
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
           closeIfNotInUpdateMode()
	End Sub
	
	Private Sub closeIfNotInUpdateMode()
		If Not updatingAParameter Then
               ' Puts back the checkbox setting captured at Load, because the checkbox has already
               ' written to CooRparameters.
               CooRparameters.p_ShowDendroDataModes = p_ShowDendroDataModesOLD
			Me.Close()
		End If
	End Sub
	
       Private Sub rdTypeOfData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdRaw.CheckedChanged, rdCurveData.CheckedChanged, rdDendroSeasonWood.CheckedChanged, rdDendroYearly.CheckedChanged, rdOnePointPerGroup.CheckedChanged
           Dim rd As RadioButton = sender
           ' Each change also fires for the button being unchecked; only the newly checked one is
           ' acted on.
           If IAmLoaded And rd.Checked Then
               takeCareOfRdTypeOfDataStatus()
           End If
       End Sub
       Private Sub takeCareOfRdTypeOfDataStatus()
           If IAmLoaded Then
               If rdRaw.Checked Then
                   ' These locals only name the argument; the field of the same name is set inside
                   ' selectRawModes and selectDendroMode.
                   Dim singlePoints As Boolean = False
                   selectRawModes(singlePoints)
               ElseIf rdOnePointPerGroup.Checked Then
                   Dim singlePoints As Boolean = True
                   selectRawModes(singlePoints)
               ElseIf rdDendroYearly.Checked Then
                   Dim seasonWood As Boolean = False
                   selectDendroMode(seasonWood)
               ElseIf rdDendroSeasonWood.Checked Then
                   Dim seasonWood As Boolean = True
                   selectDendroMode(seasonWood)
               ElseIf rdCurveData.Checked Then
                   selectCurveData()
               End If
               ' Mode changes can show or hide the curve info group, so the layout height is
               ' recomputed after every change.
               takeCareOfGrpCurveInfo()
           End If
       End Sub
	
       Private Sub selectRawModes(ByVal selectSinglePoints As Boolean)
           singlePoints = selectSinglePoints
           dendro = False
           seasonWood = False
           asCurveData = False
           selectUseMilliMetres()
       End Sub
	
	
       Private Sub selectDendroMode(ByVal withSeasonWood As Boolean)
           singlePoints = False
           dendro = True
           seasonWood = withSeasonWood
           asCurveData = False
           ' Clears pixel mode before turning on millimetre mode; dendro measuring always uses a
           ' real resolution.
           rdUsePixels.Checked = False
		selectUseMilliMetres()
	End Sub
	
	Private Sub selectCurveData()
           ' Curve data counts as single points and always works in pixels.
           singlePoints = True
		dendro = False
           seasonWood = False
           asCurveData = True
		selectUsePixels()
	End Sub
	
	Private Sub DPIorMicron_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDPI2.KeyPress, txtPixelWidth.KeyPress
		' The Return character is dropped here because DPIorMicron_KeyDown already commits the
		' value on Return.
		If Asc(eventArgs.KeyChar) = 13 Then
			' Return key is disabled when writing DPI-values.
			eventArgs.KeyChar = Chr(0)
			eventArgs.Handled = True
		End If
       End Sub
	
	''' <summary>
	''' Three states: unavailable (grey, emptied), editing (pink) and idle (white). The text is
	''' saved to Tag only on the white-to-pink step, so Escape later restores the value from before
	''' the first keystroke rather than a half-typed one.
	''' </summary>
	Private Sub setDPIorMicronTextboxStatus(ByVal sender As Object, ByVal setUnavailable As Boolean, ByVal setUpdateMode As Boolean)
           Dim tb As TextBox = sender
           With tb
               If setUnavailable Then
                   .Text = ""
                   .BackColor = System.Drawing.Color.Gray
               Else
                   If setUpdateMode Then
                       If .BackColor = Color.White Then
                           .Tag = .Text
                       End If
                       .BackColor = System.Drawing.Color.LightPink
                   Else
                       .BackColor = System.Drawing.Color.White
                       tb.Tag = ""
                   End If
               End If
           End With
       End Sub
	
	Private Function updatingAParameter() As Boolean
           updatingAParameter = txtDPI2.BackColor = System.Drawing.Color.LightPink Or txtPixelWidth.BackColor = System.Drawing.Color.LightPink
       End Function
	
	Private Sub disableDPIAndMicronTextboxes()
           setDPIorMicronTextboxStatus(txtDPI2, True, False)
           setDPIorMicronTextboxStatus(txtPixelWidth, True, False)
       End Sub
	
       Private Sub updateDPIorMicronValue()
           Dim tb As TextBox = Nothing
           If txtDPI2.BackColor = System.Drawing.Color.LightPink Then
               tb = txtDPI2
               ' Update a new DPI value.
               Dim dpi_set As Boolean = CooRparameters.checkDPI(tb.Text)
               ' On an invalid DPI, the other box is emptied and this box stays pink, which blocks
               ' closing until the user corrects or cancels the edit.
               If Not dpi_set Then
                   Beep()
                   txtPixelWidth.Text = ""
                   Exit Sub
               End If
               Dim dpi As Double = Mathlib.CVal(tb.Text)
               ' Update the Pixel width.
               Dim pixelWidth As Double = 25400.0# / dpi
               txtPixelWidth.Text = Mathlib.CRound(pixelWidth, 1)
           ElseIf txtPixelWidth.BackColor = System.Drawing.Color.LightPink Then
               tb = txtPixelWidth
               ' Update a new pixel width.
               If Not Mathlib.isIntOrFloat(tb.Text) Then
                   Beep()
                   txtDPI2.Text = ""
                   Exit Sub
               ElseIf Mathlib.CVal(tb.Text) <= 0 Then
                   Beep()
                   txtDPI2.Text = ""
                   Exit Sub
               End If
               Dim pixelWidth As Double = Mathlib.CVal(tb.Text)
               ' Update the DPI value.
               Dim dpi As Integer = 25400.0# / pixelWidth
               txtDPI2.Text = dpi.ToString
           End If
           If tb IsNot Nothing Then
               ' Only a successful update returns the edited box to white; the early exits leave
               ' it pink.
               setDPIorMicronTextboxStatus(tb, False, False)
           End If
       End Sub
	
	' 07.02.06
	Private Sub DPIorMicron_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDPI2.KeyDown, txtPixelWidth.KeyDown
		Dim tb As TextBox = sender
		Dim updateAParameter As Boolean = False
           ' Any key, including Return or Escape, first puts the box into edit mode, which also
           ' saves its text to Tag.
           If tb.BackColor <> Color.LightPink Then
               setDPIorMicronTextboxStatus(sender, False, True)
           End If

           If e.KeyCode = Keys.Return Then
               updateDPIorMicronValue()
               e.Handled = True
           ElseIf e.KeyCode = Keys.Escape Then
               If tb Is txtDPI2 Then
                   txtDPI2.Text = CStr(txtDPI2.Tag)
               Else
                   txtPixelWidth.Text = CStr(txtPixelWidth.Tag)
               End If
               setDPIorMicronTextboxStatus(sender, False, False)
               e.Handled = True
               ' Moving focus away from a box that is now white makes the LostFocus update do
               ' nothing.
               btnCancel.Focus()
           End If
       End Sub
	
	Private Sub selectUseMilliMetres()
		' Checking the button raises rdUseMilliMetres_CheckedChanged, which calls this method
		' again with the button checked and runs the rest. During Load, IAmLoaded is False, so
		' Load checks the button itself before calling.
		If rdUseMilliMetres.Checked = False Then
			rdUseMilliMetres.Checked = True
			Exit Sub
		End If
		setDPIorMicronTextboxStatus(txtDPI2, False, False)
		setDPIorMicronTextboxStatus(txtPixelWidth, False, False)
		' An empty or non-numeric DPI box is refilled from the stored DPI, using the same format
		' as Load; a stored DPI of zero or less leaves the box as it is.
		If Not Mathlib.isIntOrFloat(txtDPI2.Text) Then
               If CooRparameters.dpivalue > 0 Then
                   If CooRparameters.dpivalue = 25.4 Then
                    txtDPI2.Text = "25.4"
                Else
                       txtDPI2.Text = Mathlib.CRound(CooRparameters.dpivalue, 0)
                End If
            End If
        End If
        If Mathlib.isIntOrFloat(txtDPI2.Text) Then
            ' Set the pixel width here as well.
            Dim pixelWidth As Double = 25400.0# / Mathlib.CVal(txtDPI2.Text)
            txtPixelWidth.Text = Mathlib.CRound(pixelWidth, 1)
           End If
       End Sub
	
       Private Sub rdUseMilliMetres_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdUseMilliMetres.CheckedChanged
           If IAmLoaded And rdUseMilliMetres.Checked Then selectUseMilliMetres()
       End Sub
	
	Private Sub selectUsePixels()
		' Same re-entry pattern as selectUseMilliMetres: checking the button raises
		' rdUsePixels_CheckedChanged, which comes back here.
		If rdUsePixels.Checked = False Then
			rdUsePixels.Checked = True
			Exit Sub
		End If
		disableDPIAndMicronTextboxes()
	End Sub
	
	Private Sub rdUsePixels_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdUsePixels.CheckedChanged
           If IAmLoaded And rdUsePixels.Checked Then selectUsePixels()
       End Sub
	
	Private Sub DPIorMicron_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtDPI2.MouseClick, txtPixelWidth.MouseClick
           ' 07.02.06
           setDPIorMicronTextboxStatus(sender, False, True)
	End Sub
	
	Private Sub DPIorMicron_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDPI2.LostFocus, txtPixelWidth.LostFocus
           ' Leaving a box commits its pending edit, so moving to the other box updates the linked
           ' value first.
           If IAmLoaded Then updateDPIorMicronValue()
	End Sub
	
       Private Sub chkShowDendroModes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowDendroModes.CheckedChanged
           If IAmLoaded Then
               ' Written immediately rather than on OK; closeIfNotInUpdateMode restores the old
               ' value on cancel.
               CooRparameters.p_ShowDendroDataModes = chkShowDendroModes.Checked
               makeDataModeLayout()
           End If
       End Sub

       ' 04.03.03
       Private Sub makeDataModeLayout()
           On Error GoTo ays
           ' At Load the checkbox takes the stored setting; its CheckedChanged handler is skipped
           ' because IAmLoaded is False.
           If Not IAmLoaded Then chkShowDendroModes.Checked = CooRparameters.p_ShowDendroDataModes
           Dim displayDendroGroup = chkShowDendroModes.Checked
           grpDendroDataModes.Visible = displayDendroGroup
           grpDataModes.Visible = Not displayDendroGroup
           Dim tb As System.Windows.Forms.GroupBox
           If displayDendroGroup Then
               tb = grpDendroDataModes
           Else
               tb = grpDataModes
               ' The plain group is moved onto the picture group's position, so both groups share
               ' one place on the form.
               grpDataModes.Left = grpDendroDataModes.Left
           End If
           If displayDendroGroup Then
               grpCurveInfo.Top = tb.Top + tb.Height - grpCurveInfo.Height
           Else
               grpCurveInfo.Top = txtDataStoreInfo.Top + txtDataStoreInfo.Height + 20
           End If
           ' OK and Cancel sit 15 pixels below the visible group and are right-aligned with it,
           ' with OK 10 pixels to the left of Cancel.
           btnCancel.Top = tb.Top + tb.Height + 15
           btnOK.Top = btnCancel.Top
           btnCancel.Left = tb.Left + tb.Width - btnCancel.Width
           btnOK.Left = btnCancel.Left - btnOK.Width - 10
           Dim cmdDefinitiveHight As Integer = System.Math.Max(btnOK.Top + btnOK.Height, grpCurveInfo.Top + grpCurveInfo.Height)
           If displayDendroGroup Then
               ' The selection is carried across to the group being shown. Raw and
               ' one-point-per-group both map to rdWoodCalibrate, and rdWoodCalibrate maps back to
               ' one-point-per-group, so after a round trip a raw selection becomes one point per
               ' group.
               If rdRaw.Checked Or rdOnePointPerGroup.Checked Then
                   rdWoodCalibrate.Checked = True
               ElseIf rdDendroYearly.Checked Then
                   rdWoodMeasure.Checked = True
               ElseIf rdDendroSeasonWood.Checked Then
                   rdWoodSeason.Checked = True
               ElseIf rdCurveData.Checked Then
                   rdWoodCurve.Checked = True
               End If
           Else
               If rdWoodCalibrate.Checked Then
                   rdOnePointPerGroup.Checked = True
               ElseIf rdWoodMeasure.Checked Then
                   rdDendroYearly.Checked = True
               ElseIf rdWoodSeason.Checked Then
                   rdDendroSeasonWood.Checked = True
               ElseIf rdWoodCurve.Checked Then
                   rdCurveData.Checked = True
               End If
           End If
           takeCareOfGrpCurveInfo()
           ' The form width is set so that it ends 25 pixels right of the curve info group.
           Me.Width = grpCurveInfo.Left + grpCurveInfo.Width + 25
           Exit Sub
' Any error in the layout code jumps here and the method ends silently.
ays:        Dim errHandlerReady As Integer ' NOP
       End Sub

       Private Sub takeCareOfGrpCurveInfo()
           ' Repeats the group placement from makeDataModeLayout, so this method can also be
           ' called on its own after a mode change.
           Dim displayDendroGroup = chkShowDendroModes.Checked
           Dim tb As System.Windows.Forms.GroupBox
           If displayDendroGroup Then
               tb = grpDendroDataModes
           Else
               tb = grpDataModes
           End If
           If displayDendroGroup Then
               grpCurveInfo.Top = tb.Top + tb.Height - grpCurveInfo.Height
           Else
               grpCurveInfo.Top = txtDataStoreInfo.Top + txtDataStoreInfo.Height + 20
           End If
           grpCurveInfo.Visible = rdCurveData.Checked
           If grpCurveInfo.Visible Then
               ' The curve info group is shown only for curve data, and the form then grows to fit
               ' whichever bottom edge is lower, plus a 45-pixel margin.
               Me.Height = System.Math.Max(btnOK.Top + btnOK.Height + 45, grpCurveInfo.Top + grpCurveInfo.Height + 45)
           Else
               Me.Height = btnOK.Top + btnOK.Height + 45
           End If
       End Sub
	
	' 03.02.03
	Private Sub rdWoodCalibrate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdWoodCalibrate.CheckedChanged
           If rdWoodCalibrate.Checked Then
               ' Each picture button uses an image pair: the even index while checked and the
               ' following odd index while unchecked, matching the images set at Load.
               pictCalibrate.Image = frmMain.ImageList1.Images.Item(0)
               ' Checking a picture button also checks its plain counterpart, so the plain radio
               ' buttons always hold the mode that btnOK_Click reads.
               rdOnePointPerGroup.Checked = True
           Else
               pictCalibrate.Image = frmMain.ImageList1.Images.Item(1)
           End If
       End Sub
	
	' 03.02.03
	Private Sub rdWoodMeasure_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdWoodMeasure.CheckedChanged
           If rdWoodMeasure.Checked Then
               pictMeasure.Image = frmMain.ImageList1.Images.Item(2)
               rdDendroYearly.Checked = True
           Else
               pictMeasure.Image = frmMain.ImageList1.Images.Item(3)
           End If
       End Sub
	
	' 03.02.03
	Private Sub rdWoodSeason_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdWoodSeason.CheckedChanged
           If rdWoodSeason.Checked Then
               pictSeasonWood.Image = frmMain.ImageList1.Images.Item(4)
               rdDendroSeasonWood.Checked = True
           Else
               pictSeasonWood.Image = frmMain.ImageList1.Images.Item(5)
           End If
       End Sub
	
	' 03.02.03
       Private Sub rdWoodCurve_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdWoodCurve.CheckedChanged
           If rdWoodCurve.Checked Then
               pictCurve.Image = frmMain.ImageList1.Images.Item(6)
               rdCurveData.Checked = True
           Else
               pictCurve.Image = frmMain.ImageList1.Images.Item(7)
           End If
           ' Unlike the other modes, the curve-data flag is written to CooRparameters and passed
           ' to frmMain on both check and uncheck, before OK is pressed.
           takeCareOfGrpCurveInfo()
           CooRparameters.p_curveData = rdWoodCurve.Checked
           frmMain.setVerticalLinesTool()
           Exit Sub
       End Sub

       Private Sub pictCalibrate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictCalibrate.Click
           ' Clicking a picture acts like clicking its radio button.
           rdWoodCalibrate.Checked = True
       End Sub

       Private Sub pictMeasure_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictMeasure.Click
           rdWoodMeasure.Checked = True
       End Sub

       Private Sub pictSeasonWood_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictSeasonWood.Click
           rdWoodSeason.Checked = True
       End Sub

       Private Sub pictCurve_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictCurve.Click
           rdWoodCurve.Checked = True
       End Sub
   End Class
