' Edits the plot-window display settings, which live in public fields and in other program state,
' and lets the user preview, accept or discard them. Stored parameter strings are read by
' pickupParameters. The compact PLOTWIN string is parsed by decodeSettings into slider-scale
' integers, and calculatePublicSettings turns those into relative heights; updateParameters writes
' them back. Before the form is shown modally, showPlotWindowSettings saves every value into the
' *OLD fields. Closing without OK runs closeDown, which restores them. doResize stacks the
' controls in one column and works out the form size.
Option Strict Off
Option Explicit On
Friend Class frmPlotWinSet
	Inherits System.Windows.Forms.Form
	'L's or S's
	'   L - value set locally only -> don't change if user press cancel
	'   S - value set in 'set_Default' -> change if user press cancel
	
	'BLs
	'   p_setWindowsNear -> setWindowsNear
	'   p_relStdHeight -> slidHeight
	'   p_relBigHeight -> slidExp
	'   p_relDWHeight -> slidRelDWHeight
	'   p_relRWHeight -> slidRelRWHeight
	'   p_plotYears -> WithYears
	'   p_plotYearGap -> yearGap
	'   p_plotIndexGap -> indexGap
	'TABS - p_TabAlignment -> (2,L) plotTabAlignment (0 = top, 2 = left)
	
	'textbox items for program
	Private IAmLoaded As Boolean = False
	Public p_setWindowsNear As Boolean = True
	Public p_relStdHeight As Double 'basic height of plot window (only normalized text)
	Public p_relBigHeight As Double 'expansion of height of plotwindow for large texts
	Public p_relDWHeight As Double 'expansion of height of curveareas for DW curves
	Public p_relRWHeight As Double 'expansion of height of curveareas for DW curves
	Public p_plotYears As Boolean 'plot dates or relative years
	Public p_plotYearGap As Integer 'gap between plotted years
	Public p_plotIndexGap As Integer 'gap between index values for ring widths
	''' <summary>
	''' Only 0 or 2 is ever assigned by this form, whatever the stored text.
	''' </summary>
	Public p_TabAlignment As Integer = 0 'align tabs at top ot left
	Public p_redCurveStrokeWeight As Integer = 1 'Stroke weight of stems of samples
	
	'Local items for managing settings
	Private slidHeight As Integer 'set height of plot windows:
	
	Private slidExp As Integer 'set expansion needed for curves
	Private slidRelDWHeight As Integer
	Private slidRelRWHeight As Integer 'relative height of ringwidth curve
	Private withYears As Boolean 'set for year numbers along axes
	Private yearGap As Integer 'gap between years shown
	Private indexGap As Integer 'gap between index values for ring widths
	Private relStdHeightOLD As Double 'backup values to restore if Cancel is pressed
	Private relBigHeightOLD As Double 'backup values to restore if Cancel is pressed
	Private relDWHeightOLD As Double 'expansion of curve area height
	Private relRWHeightOLD As Double 'relheight of ringwidth measures
	Private withYearsOLD As Boolean 'set for year numbers along axes
	Private yearGapOLD As Integer 'gap between years shown
	Private indexGapOLD As Integer 'gap between index values for ring widths
	Private scaleForRWStdDevOLD As Boolean 'scale normalized samples for standard deviation
	Private showStemsOfCollectionOLD As Boolean 'show stems of a collection
	Private plotTabAlignmentOLD As Integer
	Private NoWindowsCascadingOLD As Boolean
	Private setWindowsNearOLD As Boolean
	Private IndividualRingWidthScalingByDefaultOLD As Boolean
	Private plotOldestToRightOLD As Boolean
	Private displayStartYearToRightOLD As Boolean
	Private redCurveStrokeWeightOLD As Integer
	Private showSameTrendByDefaultOLD As Boolean
	
	''' <summary>
	''' Set by Apply, Default and the stroke-weight scrollbar; tells closeDown that plot geometry
	''' was changed live, so it must be restored and the samples redrawn.
	''' </summary>
	Private appliedDone As Boolean
	''' <summary>
	''' Set before OK closes the form so that FormClosing skips the restore in closeDown.
	''' </summary>
	Private clickedOK As Boolean = False
	
	''' <summary>
	''' Seven words in the order decodeSettings reads them: height, expansion, ring-width height,
	''' year flag, year gap, index gap, DW height.
	''' </summary>
	Private Const defaultSettings As String = "7  6  3 T 25 10 5"
	
	''' <summary>
	''' Resets the public settings in place. decodeSettings also refills the slider-scale fields, so
	''' updateFrameValues can show the defaults afterwards.
	''' </summary>
	Public Sub set_Defaults()
		On Error GoTo L0
		mdiDendro.windowsCascading = True
		p_setWindowsNear = True
		p_IndividualRingWidthScalingByDefault = True
		' With the default words 7, 6, 3 and 5, calculatePublicSettings gives heights 0.7, 1.6,
		' 0.8 and 1.0.
		If decodeSettings(defaultSettings) Then
			calculatePublicSettings()
		End If
		p_scaleForRWStdDev = False
		p_showStemsOfCollection = True
		p_plotOldestToRight = False
        p_displayStartYearToRight = False
		p_TabAlignment = 0
		p_redCurveStrokeWeight = 1
		p_showSameTrendByDefault = True
		Exit Sub
L0: 
		MsgBox("CDendro error, frmPlotwinSet/set_Defaults: " & Err.Description)
	End Sub
	
	''' <summary>
	''' Returns True only when every word is read without error. A runtime error jumps to L0 and
	''' returns the Boolean default False, leaving any fields already assigned changed.
	''' </summary>
	Private Function decodeSettings(ByRef s As String) As Boolean
		On Error GoTo L0
		Dim word As String
		Dim start As Integer
		start = 1
		slidHeight = CVal(getword(s, start))
		slidExp = CVal(getword(s, start))
		slidRelRWHeight = CVal(getword(s, start))
		' Only an exact "T" turns year numbers on; any other word turns them off.
		withYears = "T" = getword(s, start)
		yearGap = CInt(CVal(getword(s, start)))
		If yearGap <= 0 Then yearGap = 25
		word = getword(s, start)
		' If isDigits rejects the sixth or seventh word, a fixed fallback (10 or 5) is used
		' instead of failing.
		If isDigits(word) Then
			indexGap = CInt(word)
		Else
			indexGap = 10
		End If
		word = getword(s, start)
		If isDigits(word) Then
			slidRelDWHeight = CVal(word)
		Else
			slidRelDWHeight = 5
		End If
		decodeSettings = True
		Exit Function
L0: 
	End Function
	
	''' <summary>
	''' Builds the PLOTWIN string in the same word order decodeSettings expects, then stores each
	''' flag as "T" or "F".
	''' </summary>
	Private Sub updateParameters()
		Dim s As String
		Dim st As pNameT
		st = pNameT.PLOTWIN
		s = slidHeight & " " & slidExp & " " & slidRelRWHeight & IIf(withYears, " T ", " F ").ToString & yearGap & " " & indexGap & " " & slidRelDWHeight
		setParameter(st, s, True)
		setParameter(pNameT.eSCALEFORRWSTDDEV, IIf(p_scaleForRWStdDev, "T", "F").ToString, False)
		setParameter(pNameT.ePLOTOLDESTTORIGHT, IIf(p_plotOldestToRight, "T", "F").ToString, False)
        setParameter(pNameT.eDISPLAYSTARTYEARTORIGHT, IIf(p_displayStartYearToRight, "T", "F").ToString, False)
		setParameter(pNameT.eTABALIGNMENT, IIf(p_TabAlignment = 2, "2", "0").ToString, False)
		setParameter(pNameT.eNOWINDOWSCASCADING, IIf(Not mdiDendro._windowsCascading, "T", "F").ToString, False)
		setParameter(pNameT.eSETWINDOWSNEAR, IIf(p_setWindowsNear, "T", "F").ToString, False)
		setParameter(pNameT.eINDIVIDUALRINGWIDTHSCALINGBYDEFAULT, IIf(p_IndividualRingWidthScalingByDefault, "T", "F").ToString, False)
		setParameter(pNameT.eSHOWSTEMSOFCOLLECTION, IIf(p_showStemsOfCollection, "T", "F").ToString, False)
		setParameter(pNameT.eSHOWSAMETREND, IIf(p_showSameTrendByDefault, "T", "F").ToString, False)
		setParameter(pNameT.eREDCURVESTROKEWEIGHT, p_redCurveStrokeWeight.ToString, True)
	End Sub
	
	''' <summary>
	''' Maps slider integers to plot factors: height is tenths, and the expansion and curve heights
	''' are offset by 1 and 0.5. For example, slidRelRWHeight 3 gives 0.5 + 0.3 = 0.8.
	''' </summary>
	Private Sub calculatePublicSettings()
		p_relStdHeight = slidHeight / 10#
		p_relBigHeight = 1 + slidExp / 10#
		p_relRWHeight = 0.5 + slidRelRWHeight / 10#
		p_relDWHeight = 0.5 + slidRelDWHeight / 10#
		
		p_plotYears = withYears
		p_plotYearGap = yearGap
		p_plotIndexGap = indexGap
	End Sub
	
	''' <summary>
	''' Inverse of calculatePublicSettings. With Option Strict Off, the Double results are rounded
	''' into the Integer fields, e.g. p_relBigHeight 1.6 gives slidExp 6.
	''' </summary>
	Private Sub calculateLocalFromPublicSettings()
		slidHeight = p_relStdHeight * 10#
		slidExp = (p_relBigHeight - 1) * 10#
		slidRelRWHeight = (p_relRWHeight - 0.5) * 10#
		slidRelDWHeight = (p_relDWHeight - 0.5) * 10#
		
		withYears = p_plotYears
		yearGap = p_plotYearGap
		indexGap = p_plotIndexGap
	End Sub
	
	''' <summary>
	''' Loads saved parameters at startup. An empty string leaves the current value, except for
	''' PLOTWIN and tab alignment, which fall back to defaults.
	''' </summary>
	Public Sub pickupParameters()
		On Error GoTo L0
		Dim s As String
		Dim st As pNameT

        st = pNameT.eSCALEFORRWSTDDEV
		s = getParameter(st)
        If s <> "" Then p_scaleForRWStdDev = (s = "T")

		st = pNameT.eSHOWSTEMSOFCOLLECTION
		s = getParameter(st)
        If s <> "" Then p_showStemsOfCollection = (s = "T")

		st = pNameT.eSHOWSAMETREND
		s = getParameter(st)
        If s <> "" Then p_showSameTrendByDefault = (s = "T")

		st = pNameT.ePLOTOLDESTTORIGHT
		s = getParameter(st)
		If s <> "" Then p_plotOldestToRight = (s = "T")

		st = pNameT.eDISPLAYSTARTYEARTORIGHT
		s = getParameter(st)
		If s <> "" Then p_displayStartYearToRight = (s = "T")
		
		st = pNameT.PLOTWIN
		s = getParameter(st)
		If (s = "") Then s = defaultSettings
		' A PLOTWIN string that fails to parse jumps to L0, which clears the stored entry so the
		' defaults are used next time.
		If Not decodeSettings(s) Then GoTo L0
		calculatePublicSettings()
		
		st = pNameT.eTABALIGNMENT
		s = getParameter(st)
		If (s = "") Then s = "0"
		p_TabAlignment = IIf(s = "2", 2, 0)
		
		st = pNameT.eNOWINDOWSCASCADING
		s = getParameter(st)
		' Only turns cascading off; a stored "F" or an empty value leaves NoWindowsCascading as it
		' is.
		If s = "T" Then mdiDendro.NoWindowsCascading = True
		
		st = pNameT.eSETWINDOWSNEAR
		s = getParameter(st)
		If s = "T" Then
			p_setWindowsNear = True
		ElseIf s = "F" Then 
			p_setWindowsNear = False
		End If
		
		st = pNameT.eINDIVIDUALRINGWIDTHSCALINGBYDEFAULT
		s = getParameter(st)
		If s <> "" Then p_IndividualRingWidthScalingByDefault = (s = "T")
		
		st = pNameT.eREDCURVESTROKEWEIGHT
		s = getParameter(st)
		Dim strokeWeight As Integer
		If s <> "" Then
			' Non-digit text is ignored. Digits are passed through minMaxEnclose with bounds 1 and
			' 4 before use.
			If isDigits(s) Then
				strokeWeight = CInt(s)
				strokeWeight = minMaxEnclose(strokeWeight, 1, 4)
				p_redCurveStrokeWeight = strokeWeight
			End If
		End If
		Exit Sub
		
L0: 
		On Error GoTo L1
		setParameter(pNameT.PLOTWIN, "", False)
L1: 
	End Sub
	
	''' <summary>
	''' The snapshot must be taken before any control can change the public values, because
	''' closeDown restores from these *OLD fields.
	''' </summary>
	Public Sub showPlotWindowSettings()
		On Error GoTo L0
		NoWindowsCascadingOLD = mdiDendro.NoWindowsCascading
		setWindowsNearOLD = p_setWindowsNear
		IndividualRingWidthScalingByDefaultOLD = p_IndividualRingWidthScalingByDefault
		
		relStdHeightOLD = p_relStdHeight
		relBigHeightOLD = p_relBigHeight
		relRWHeightOLD = p_relRWHeight
		relDWHeightOLD = p_relDWHeight
		withYearsOLD = p_plotYears
		yearGapOLD = p_plotYearGap
		indexGapOLD = p_plotIndexGap
		redCurveStrokeWeightOLD = p_redCurveStrokeWeight
		scaleForRWStdDevOLD = p_scaleForRWStdDev
		showStemsOfCollectionOLD = p_showStemsOfCollection
		showSameTrendByDefaultOLD = p_showSameTrendByDefault
		plotOldestToRightOLD = p_plotOldestToRight
        displayStartYearToRightOLD = p_displayStartYearToRight
		plotTabAlignmentOLD = p_TabAlignment
		' Controls are filled from the slider-scale fields, so the public values are converted
		' back first.
		calculateLocalFromPublicSettings()
		updateFrameValues()
		appliedDone = False
		
		inModalMode = True
		clickedOK = False
		Application.DoEvents()
		' Blocks until the form closes; inModalMode stays True for that whole time.
		Me.ShowDialog()
		inModalMode = False
		Exit Sub
' An error while preparing the form, such as a TrackBar value outside its range, closes it instead
' of showing it.
L0: 
		Me.Close()
	End Sub
	
	''' <summary>
	''' Closing raises FormClosing, which restores the saved values because clickedOK is still
	''' False.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Window placement, ring-width scaling, stroke weight and orientation flags are always
	''' restored. The plot geometry and remaining flags are restored, with a redraw, only after a
	''' live change set appliedDone.
	''' </summary>
	Private Sub closeDown()
		If IAmLoaded Then
			mdiDendro.NoWindowsCascading = NoWindowsCascadingOLD
			p_setWindowsNear = setWindowsNearOLD
			p_IndividualRingWidthScalingByDefault = IndividualRingWidthScalingByDefaultOLD
			p_redCurveStrokeWeight = redCurveStrokeWeightOLD
			p_plotOldestToRight = plotOldestToRightOLD
            p_displayStartYearToRight = displayStartYearToRightOLD

			If appliedDone Then
				p_relStdHeight = relStdHeightOLD
				p_relBigHeight = relBigHeightOLD
				p_relRWHeight = relRWHeightOLD
				p_relDWHeight = relDWHeightOLD
				p_plotYears = withYearsOLD
				p_scaleForRWStdDev = scaleForRWStdDevOLD
				p_showStemsOfCollection = showStemsOfCollectionOLD
				p_showSameTrendByDefault = showSameTrendByDefaultOLD
				p_plotYearGap = yearGapOLD
				p_plotIndexGap = indexGapOLD
				p_TabAlignment = plotTabAlignmentOLD
				p_redCurveStrokeWeight = redCurveStrokeWeightOLD
				mdiDendro.refreshSamplesAndAdjustSize()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Applies the control values for preview without saving them; appliedDone makes a later Cancel
	''' undo them.
	''' </summary>
	Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click
		On Error GoTo L0
		getFrameValues()
		calculatePublicSettings()
		
		mdiDendro.refreshSamplesAndAdjustSize()
		mdiDendro.mdiDendro_ResizeAllWindows()
		appliedDone = True
L0: 
	End Sub
	
	''' <summary>
	''' set_Defaults changes the public values directly, so they take effect at once; Cancel can
	''' still restore them through appliedDone.
	''' </summary>
	Private Sub cmdDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefault.Click
		On Error GoTo L0
		set_Defaults()
		updateFrameValues()    'not necessary for update
		appliedDone = True
		
		mdiDendro.refreshSamples()
L0: 
	End Sub
	
	''' <summary>
	''' clickedOK is set first so that both the normal close and the error path skip closeDown's
	''' restore. Only this path persists the settings through updateParameters.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		On Error GoTo L0
		clickedOK = True
		getFrameValues()
		calculatePublicSettings()
		mdiDendro.refreshSamplesAndAdjustSize()
		mdiDendro.mdiDendro_ResizeAllWindows()
		updateParameters()
		Me.Close()
		Exit Sub
L0: 
		Me.Close()
		MsgBox("An error occured!")
	End Sub
	
	Private Sub getFrameValues()
		On Error GoTo L0
		' The checkbox is read into windowsCascading, while closeDown restores NoWindowsCascading.
		mdiDendro.windowsCascading = chkWindowsCascading.CheckState = System.Windows.Forms.CheckState.Checked
		p_setWindowsNear = chkSetWindowsNear.CheckState = System.Windows.Forms.CheckState.Checked
		p_IndividualRingWidthScalingByDefault = chkIndividualRingWidthScalingByDefault.Checked
		p_TabAlignment = IIf(chkTabsAlignedAtLeft.Checked, 2, 0)
		
		slidHeight = trbBasicRelH.Value
		slidExp = trbRelHForRings.Value
		slidRelRWHeight = trbRelRWHeight.Value
		slidRelDWHeight = trbRelDWHeight.Value
		withYears = chkWithYears.CheckState = System.Windows.Forms.CheckState.Checked
		' A non-numeric entry keeps the gap value already held, and the fields after it are
		' still read.
		If IsNumeric(txtYearsGap.Text) Then yearGap = CInt(txtYearsGap.Text)
		If yearGap <= 0 Then yearGap = 25
		If IsNumeric(txtIndexGap.Text) Then indexGap = CInt(txtIndexGap.Text)
		' Zero is kept for the index gap; only negative values fall back to 10.
		If indexGap < 0 Then indexGap = 10
		p_scaleForRWStdDev = chkScaleForRWStdDev.CheckState = System.Windows.Forms.CheckState.Checked
		p_showStemsOfCollection = chkShowStemsOfCollection.Checked
		p_showSameTrendByDefault = chkShowSameTrend.Checked
		p_plotOldestToRight = chkPlotOldestToRight.CheckState = System.Windows.Forms.CheckState.Checked
        p_displayStartYearToRight = chkDisplayStartYearToRight.CheckState = System.Windows.Forms.CheckState.Checked

		' Non-numeric text raises an error here. That jumps to L0 and keeps the previous stroke
		' weight; every field above has already been read.
		p_redCurveStrokeWeight = CInt(txtRedCurveStrokeWeight.Text)
L0: 
	End Sub
	
	''' <summary>
	''' Assigning a TrackBar Value outside its Minimum..Maximum raises an error. There is no handler
	''' here, so it goes to the caller's handler.
	''' </summary>
	Private Sub updateFrameValues()
		chkWindowsCascading.Checked = mdiDendro.windowsCascading
		chkSetWindowsNear.Checked = p_setWindowsNear
		chkIndividualRingWidthScalingByDefault.Checked = p_IndividualRingWidthScalingByDefault
		chkTabsAlignedAtLeft.Checked = (p_TabAlignment = 2)
		
		trbBasicRelH.Value = slidHeight
		trbRelHForRings.Value = slidExp
		trbRelRWHeight.Value = slidRelRWHeight
		trbRelDWHeight.Value = slidRelDWHeight
		chkWithYears.Checked = withYears
		txtYearsGap.Text = CStr(yearGap)
		txtIndexGap.Text = CStr(indexGap)
		chkScaleForRWStdDev.Checked = p_scaleForRWStdDev
		chkShowStemsOfCollection.Checked = p_showStemsOfCollection
		chkShowSameTrend.Checked = p_showSameTrendByDefault
		chkPlotOldestToRight.Checked = p_plotOldestToRight
		chkDisplayStartYearToRight.Checked = p_displayStartYearToRight
		txtRedCurveStrokeWeight.Text = p_redCurveStrokeWeight.ToString
		' The scrollbar runs opposite to the weight. With Minimum 1 and Maximum 4, a weight of 1
		' gives Value 4; scrRedCurveStrokeWeight_Scroll applies the same mapping back.
		With scrRedCurveStrokeWeight
			.Value = .Maximum + .Minimum - p_redCurveStrokeWeight
		End With
	End Sub

    ''' <summary>
    ''' Runs after FormClosing, so closeDown has already had its chance to restore while IAmLoaded
    ''' was True.
    ''' </summary>
    Private Sub frmPlotWinSet_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        IAmLoaded = False
    End Sub

    Private Sub frmPlotWinSet_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not clickedOK Then
            closeDown()
        End If
    End Sub

	''' <summary>
	''' Centres the form on the primary screen, then asks doResize for the size that fits the
	''' stacked controls. IAmLoaded is set only after layout, which enables closeDown.
	''' </summary>
	Private Sub frmPlotWinSet_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2
		Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2
		Dim w, H As Integer
		H = 0
		W = 0
		doResize(H, W)
		Me.Height = H
		Me.Width = W
		IAmLoaded = True
	End Sub
	
	''' <summary>
	''' Live preview: the weight is applied and redrawn at once, and appliedDone lets Cancel undo
	''' it.
	''' </summary>
	Private Sub scrRedCurveStrokeWeight_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrRedCurveStrokeWeight.Scroll
		With scrRedCurveStrokeWeight
			txtRedCurveStrokeWeight.Text = (-.Value + .Maximum + .Minimum).ToString
		End With
		p_redCurveStrokeWeight = CInt(txtRedCurveStrokeWeight.Text)
		appliedDone = True
		mdiDendro.refreshSamplesAndAdjustSize()
	End Sub
	
	''' <summary>
	''' Right-most control edge seen during the current layout pass; doResize resets it and uses it
	''' for the button row and form width.
	''' </summary>
	Private maxW As Integer = 0
	
	''' <summary>
	''' Places one control at x = 20 and the current y, then advances freePos by its height plus
	''' margin. For example, freePos 10 with a 50-pixel control and margin 5 becomes 65.
	''' </summary>
	Private Sub setObject(ByVal ctrl As System.Windows.Forms.Control, ByRef freePos As Integer, ByVal heightMargin As Integer)
		With ctrl
			.Top = freePos
			.Left = 20
			freePos = freePos + (.Height + heightMargin)
			maxW = System.Math.Max(maxW, .Left + .Width)
		End With
	End Sub
	
    Private Sub frmPlotWinSet_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        doResize()
    End Sub

	Private cl As Boolean
    ''' <summary>
    ''' Without arguments (from Resize) it only repositions the controls; from Load the ByRef
    ''' arguments receive the form size.
    ''' </summary>
    Private Sub doResize(Optional ByRef formHeight As Integer = 0, Optional ByRef formWidth As Integer = 0)
        On Error GoTo L0
        cl = True
        Dim i As Integer = 10
        Dim MARGINHORIZ As Integer = 20
        maxW = 0
        Dim margin As Integer = 5

        Dim j As Integer
        Dim smallMargin As Integer = 2

        setObject(GroupBox1, i, margin)
        setObject(chkPlotOldestToRight, i, margin)
        setObject(chkDisplayStartYearToRight, i, margin)
        setObject(chkTabsAlignedAtLeft, i, margin)

        setObject(lblSetPlotWinHeight, i, smallMargin)
        setObject(trbBasicRelH, i, smallMargin)
        setObject(lblHeightExpansion, i, smallMargin)
        setObject(trbRelHForRings, i, smallMargin)
        setObject(lblRelHNorm, i, smallMargin)
        setObject(trbRelDWHeight, i, smallMargin)
        setObject(lblRelHRings, i, smallMargin)
        setObject(trbRelRWHeight, i, smallMargin)

        setObject(chkShowStemsOfCollection, i, margin)
        setObject(chkShowSameTrend, i, margin)
        setObject(chkIndividualRingWidthScalingByDefault, i, margin)
        setObject(chkScaleForRWStdDev, i, smallMargin)
        setObject(Frame1, i, margin)
        ' j remembers the row top so the index-gap text box can sit beside its label on the same
        ' line.
        j = i
        ' The margin adds the height difference between text box and label, so the next row starts
        ' below the taller text box.
        setObject(lblPrintRingIndex, i, smallMargin + txtIndexGap.Height - lblPrintRingIndex.Height)
        With txtIndexGap
            .Top = j
            .Left = lblPrintRingIndex.Left + lblPrintRingIndex.Width + 5
        End With
        lblSayRing.Top = txtIndexGap.Top
        lblSayRing.Left = txtIndexGap.Left + txtIndexGap.Width + 5
        setObject(grpRedCurve, i, 10)
        setObject(cmdDefault, i, 10)
        ' Stretches Default to the widest control's right edge; Cancel is then right-aligned to
        ' it, and OK sits 20 pixels left of Cancel on Apply's row.
        cmdDefault.Width = maxW - cmdDefault.Left
        setObject(cmdApply, i, 20)
        cmdOK.Top = cmdApply.Top
        cmdCancel.Top = cmdApply.Top
        cmdCancel.Left = cmdDefault.Left + cmdDefault.Width - cmdCancel.Width
        cmdOK.Left = cmdCancel.Left - cmdOK.Width - 20
        ' i is now the bottom of the last row, so the caption and border are added to get the
        ' outer height.
        formHeight = SystemInformation.CaptionHeight + i + SystemInformation.FrameBorderSize.Height
        formWidth = maxW + 20 + 2 * SystemInformation.FrameBorderSize.Width
L0:
        cl = False
    End Sub
End Class
