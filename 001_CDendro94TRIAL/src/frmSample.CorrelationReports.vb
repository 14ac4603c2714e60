' Runs and reports correlations of this form's sample ring chain against the reference chain held
' by mdiDendro, and also sets up drawing pens and refreshes the plot when display checkboxes
' change. The correlate and block buttons first require a reference. A right-click asks
' frmLimitSearch for search limits, and limitedSearchReset is called after each run so those
' limits apply to that run only. printNewCorrReport builds a text summary, asks the sort selector
' for the best positions, and appends a formatted table to txtReport. commentsAndDating then adds
' a match note and may propose a year for an undated sample. formInfo.IAmLoaded and
' disableCheckbox gate the checkbox refreshes, and cancelCommand is the stop flag shared between
' cmdDoBlock clicks.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmSample
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can bind to them;
    ''' chkExtendedBlockLengthTest is passed to doExtensiveCorr, and chkShowSameTrend is read live
    ''' by showSameTrend.
    ''' </summary>
    Public WithEvents chkExtendedBlockLengthTest As System.Windows.Forms.CheckBox
    Public WithEvents chkShowSameTrend As System.Windows.Forms.CheckBox

	''' <summary>
	''' True only when keyRepeats exceeds 1 and _bigCurveShifting is set; with keyRepeats = 1 the
	''' result is False whatever the flag holds.
	''' </summary>
	Function bigCurveShifting() As Boolean
		bigCurveShifting = (keyRepeats > 1) And _bigCurveShifting
	End Function
	
	''' <summary>
	''' Marks formInfo as belonging to a sample form and stores this instance in it.
	''' </summary>
	Private Sub initFormInfo()
		With formInfo
			.isFrmSample = True
			.frm = Me
		End With
	End Sub
	
	''' <summary>
	''' The first call builds the whole pen and brush set and sets pensMade; later calls only
	''' rebuild the three norm pens, and only when the red-curve stroke weight setting differs from
	''' PenNorm's width. Several fields share one Pen object (penSkeleton is PenRed2, penWidthREF is
	''' PenBlue1, and after a rebuild penCCNorm is PenNorm), so changing a property on one changes
	''' the other.
	''' </summary>
	Private Sub makePens()
        If pensMade Then
            If PenNorm.Width <> frmPlotWinSet.p_redCurveStrokeWeight Then
                PenNorm = New Pen(Color.Red, frmPlotWinSet.p_redCurveStrokeWeight)
                penCCNorm = PenNorm
                penTTNorm = New Pen(Color.Blue, frmPlotWinSet.p_redCurveStrokeWeight)
            End If
        Else
            penBig = New Pen(Color.Magenta, 4)
            PenBlack1 = New Pen(Color.Black, 1)
            penBlack2 = New Pen(Color.Black, 2)
            PenBlue1 = New Pen(Color.Blue, 1)
            PenBlue2 = New Pen(Color.Blue, 2)
            PenRed1 = New Pen(Color.Red, 1)
            PenRed2 = New Pen(Color.Red, 2)
            PenNorm = New Pen(Color.Red, frmPlotWinSet.p_redCurveStrokeWeight)
            penCCNorm = New Pen(Color.Red, frmPlotWinSet.p_redCurveStrokeWeight)
            penTTNorm = New Pen(Color.Blue, frmPlotWinSet.p_redCurveStrokeWeight)
            penSkeleton = PenRed2
            penNormStdDev = PenRed1
            penWidth = New Pen(colorCode(Mathlib.colorT.eGREEN), 2)
            penWidthStdDev = New Pen(colorCode(Mathlib.colorT.eOLIV), 1)
            penNormREF = New Pen(Color.Black, 1)
            penNormSecRef = New Pen(Color.Violet, 2)
            penSkeletonREF = PenBlue2
            penNormREFStdDev = New Pen(Color.Black, 1)
            penWidthREF = PenBlue1
            penWidthREFStdDev = New Pen(colorCode(Mathlib.colorT.eLIGHTBLUE), 1)
            penWidthSameTrend = New Pen(Color.LightGray, 10)
            brushNorm = Brushes.Red
            brushWidth = New SolidBrush(colorCode(Mathlib.colorT.eGREEN))
            brushWidthREF = Brushes.Blue
            brushNormREF = Brushes.Black
            brushNormSecRef = Brushes.Violet
            penMultiLines = New Pen(Color.Magenta, 2)
            penCCFat = New Pen(Color.Red, 2)
            penTTFat = New Pen(Color.Blue, 2)
            penCCNextBest = New Pen(Color.SandyBrown, 1)
            penTTNextBest = New Pen(Color.Violet, 1)
            fontForIndex = Me.Font
            fontForSkeleton = Me.Font
            pensMade = True
        End If
    End Sub
	
	''' <summary>
	''' Toggles a vertical line on the reference at curveIx + offset, or on this sample's own chain
	''' otherwise. For example, curveIx 12 with offset 40 toggles index 52 on the reference.
	''' </summary>
	Private Function toggleSomeVerticalLine(ByVal curveIx As Integer) As Boolean
		' True only when a reference exists and it is not this sample's own chain, so a sample
		' never anchors a line in itself.
		Dim b As Boolean = If(mdiDendro.refChain Is Nothing, False, Not (mdiDendro.refChain Is myRingchain))
		If chkAnchorInRef.Checked And b And selectedCurve(curveSelection.eRINGNORMSELECTED) Then
			toggleSomeVerticalLine = mdiDendro.refChain.toggleVerticalLine(curveIx + offset)
		Else
			toggleSomeVerticalLine = myRingchain.toggleVerticalLine(curveIx)
		End If
	End Function
	
	''' <summary>
	''' Maps a curve type to the current view state: the ring-norm curve counts as selected exactly
	''' when cmdShowCorrSaysClose is False, and the three function views need it True. A type not
	''' listed leaves the default False.
	''' </summary>
	Function selectedCurve(ByRef selectionType As curveSelection) As Boolean
		Select Case selectionType
			Case curveSelection.eRINGNORMSELECTED
				selectedCurve = Not cmdShowCorrSaysClose()
			Case curveSelection.eCORRFUNCSELECTED
				selectedCurve = cmdShowCorrSaysClose And (optCCFunc.Checked Or optTTestFunc.Checked And chkCorrAndTTestFunc.CheckState = 1)
			Case curveSelection.eTTESTFUNCSELECTED
				selectedCurve = cmdShowCorrSaysClose And (optTTestFunc.Checked Or optCCFunc.Checked And chkCorrAndTTestFunc.CheckState = 1)
			Case curveSelection.eBLOCKWISESELECTED
				selectedCurve = cmdShowCorrSaysClose And optBlockwise.Checked
		End Select
	End Function
	
	''' <summary>
	''' These handlers ignore events until the form is loaded, and they store the flag before the
	''' disableCheckbox test. Code that sets several boxes while disableCheckbox is on therefore
	''' still updates the flags without triggering a refresh for each one.
	''' </summary>
	Private Sub chkShowMeanV_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowMeanV.CheckStateChanged
		If Not formInfo.IAmLoaded Then Exit Sub
		showMeanV = chkShowMeanV.CheckState = 1 'checkb
		If disableCheckbox Then Exit Sub
		doRefreshCmd(False)
	End Sub
	
	Private Sub chkShowStdDev_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowStdDev.CheckStateChanged
		If Not formInfo.IAmLoaded Then Exit Sub
		showStdDev = chkShowStdDev.CheckState = 1 'checkb
		If disableCheckbox Then Exit Sub
		doRefreshCmd(False)
	End Sub
	
	Private Sub chkShowRefMeanV_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowRefMeanV.CheckStateChanged
		If Not formInfo.IAmLoaded Then Exit Sub
		' The reference flags stay False when no reference plot data exists, even if the box is
		' checked.
		showRefMeanV = chkShowRefMeanV.CheckState = 1 And refForPlotExist 'checkb
		If disableCheckbox Then Exit Sub
		doRefreshCmd(False)
	End Sub
	
	Private Sub chkShowRefStdDev_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowRefStdDev.CheckStateChanged
		If Not formInfo.IAmLoaded Then Exit Sub
		showRefStdDev = chkShowRefStdDev.CheckState = 1 And refForPlotExist 'checkb
		If disableCheckbox Then Exit Sub
		doRefreshCmd(False)
	End Sub
	
	''' <summary>
	''' No flag is stored here because showSameTrend reads the checkbox directly each time it is
	''' called.
	''' </summary>
	Private Sub chkShowSameTrend_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowSameTrend.CheckStateChanged
		If Not formInfo.IAmLoaded Then Exit Sub
		If disableCheckbox Then Exit Sub 'ev.mean?
		doRefreshCmd(False)
	End Sub
	
	Private Function showSameTrend() As Boolean
		showSameTrend = chkShowSameTrend.Checked And refForPlotExist
	End Function
	
	''' <summary>
	''' Unlike the other checkbox handlers, this one has no IAmLoaded or disableCheckbox guard and
	''' passes True to doRefreshCmd.
	''' </summary>
	Private Sub chkNoYearNumbers_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoYearNumbers.CheckStateChanged
		doRefreshCmd(True)
	End Sub
	
	Private Sub chkReverseRingNumbers_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReverseRingNumbers.CheckStateChanged
		Call cmdRefresh_Click(cmdRefresh, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Empty or non-numeric text is replaced with "0" in the box itself. When this form is the
	''' current reference the result is always 0; otherwise the text is converted implicitly to
	''' Integer (Option Strict Off), so "-15" gives -15.
	''' </summary>
	Private Function currentOffset() As Integer
		Dim s As String
		s = txtOffset.Text
		If s = "" Or Not aNumber(s) Then
			s = "0"
			txtOffset.Text = s
		End If
		currentOffset = If(formInfo.isCurrentReference, 0, s)
	End Function
	
	Private Sub cmdAddToCollection_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddToCollection.Click
		cmdAddToCollection_Click()
	End Sub
	
	''' <summary>
	''' If the addition fails, addAndGetNextRequested is cleared before getNextRequested is read.
	''' When a next dataset is requested, the form closes with requestContinuedAddition set;
	''' otherwise only the caption is updated. frmOffset is told the procedure finished on every
	''' path.
	''' </summary>
	Private Sub cmdAddToCollection_Click()
		If Not addOpenDatasetToCollection(formInfo, myRingchain, currentOffset) Then
			frmOffset.addAndGetNextRequested = False
		End If
		extraAdditionInfo = ""
		If CBool(frmOffset.getNextRequested) Then
			requestContinuedAddition = True
			Me.Close()
		Else 
			upd_Caption()
		End If
		frmOffset.tellAdditionProcedureFinished()
	End Sub
	
	Private Sub cmdAddToCollection2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddToCollection2.Click
		cmdAddToCollection_Click()
	End Sub
	
	''' <summary>
	''' Text that isDigits rejects, or exactly "0", is reset to 30, and the result is never below 5;
	''' for example, "3" yields 5.
	''' </summary>
	Function getBlockLength() As Integer
		If Not isDigits(txtBlockLng.Text) Or txtBlockLng.Text = "0" Then
			txtBlockLng.Text = CStr(30)
		End If
		Dim cv As Integer = CVal(txtBlockLng.Text)
		getBlockLength = Math.Max(cv, 5)
	End Function
	
	''' <summary>
	''' Same reset rule with a default of 10, but no minimum is enforced beyond rejecting "0"; the
	''' text is converted implicitly to Integer.
	''' </summary>
	Function getBlockDist() As Integer
		If Not isDigits(txtBlockDist.Text) Or txtBlockDist.Text = "0" Then
			txtBlockDist.Text = CStr(10)
		End If
		getBlockDist = txtBlockDist.Text
	End Function
	
	''' <summary>
	''' Works as a start/stop toggle. While a run is in progress the caption reads stopTxt, so a
	''' further press only sets cancelCommand, the flag passed to doExtensiveCorr, and returns
	''' without reaching TheEnd. The reference check and the right-click limits dialog come before
	''' that stop test.
	''' </summary>
	Private Sub cmdDoBlock_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdDoBlock.MouseDown
		'COMMENT: IF YOU CHANGE HERE, ALSO MAY NEED CHANGE COMMAND BELOW
		Dim blockLength As Integer
        Dim sortBy As sortByT
		' Static, so it persists across calls; it is set before the long run and cleared at
		' TheEnd, so a mouse-down arriving while events are pumped during the run exits early.
		Static cr As Boolean = False
		' Any error jumps to TheEnd, so the limited search, p_sortBy and cr are still restored.
		On Error GoTo TheEnd

        If mdiDendro.refChain Is Nothing Then
            MsgBox("Please, first select a reference")
            Exit Sub
        End If

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If Not frmLimitSearch.getSearchLimits(mdiDendro.refChain, myRingchain, False) Then
                Exit Sub
            End If
        End If
		' Saved here and written back at TheEnd, so whatever the extensive run leaves in p_sortBy
		' is replaced by the value from before it.
		sortBy = p_sortBy

        If cmdDoBlock.Text = stopTxt Then
            cancelCommand = True
            Exit Sub
        End If

        If cr Then Exit Sub
        cr = True
		blockLength = getBlockLength()
		cancelCommand = False
		cmdDoBlock.Text = stopTxt
		syrenia_DoEvents(0)
		Call myRingchain.doExtensiveCorr(mdiDendro.refChain, chkYounger.Checked, chkExtendedBlockLengthTest.Checked, blockLength, cancelCommand)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		cmdDoBlock.Text = cmdDoBlockTxt
        Call tellIfCancelledOperation()
' Reached both on normal completion and on error.
TheEnd:
		Call limitedSearchReset()
		p_sortBy = sortBy
		cr = False
	End Sub
	
	''' <summary>
	''' Cancelling the right-click limits dialog aborts the run; otherwise the best offset found is
	''' written to txtOffset, and the limits are reset afterwards.
	''' </summary>
	Private Sub cmdDoKorr_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdDoKorr.MouseDown
		Dim q As qualityOfPosExtendedT
        If mdiDendro.refChain Is Nothing Then
            MsgBox("Please, first select a reference")
            Exit Sub
        End If

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If Not frmLimitSearch.getSearchLimits(mdiDendro.refChain, myRingchain, False) Then
                Exit Sub
            End If
        End If
        q = doFullCorrelationReport()
		If q IsNot Nothing Then txtOffset.Text = q.offsetInRef.ToString
		limitedSearchReset()
	End Sub
	
	''' <summary>
	''' Correlates the whole sample: the block starts at 0 and its length is dWn, or rings when dWn
	''' is 0 (for example, dWn 0 and rings 120 give a length of 120).
	''' </summary>
	Function doFullCorrelationReport() As qualityOfPosExtendedT
		Dim lastYear As Integer = myRingchain.dWn
		If lastYear = 0 Then lastYear = myRingchain.rings
		doFullCorrelationReport = printNewCorrReport(CBool(chkYounger.Checked), 0, lastYear)
	End Function
	
	''' <summary>
	''' Overload that leaves missed-ring guessing off.
	''' </summary>
	Private Function printNewCorrReport(ByVal mayBeYounger As Boolean, ByVal offsetInSample As Integer, ByVal blockLng As Integer) As qualityOfPosExtendedT
		Return printNewCorrReport(mayBeYounger, offsetInSample, blockLng, False)
	End Function
	
	''' <summary>
	''' Builds a summary of both chains, their detrenders, the selectors' extra info and the overlap
	''' rule, then asks find_n_Best for ranked positions. The summary and table are appended to
	''' txtReport, and the top entry is returned. If find_n_Best fails, a message is shown,
	''' txtReport is left unchanged, and the result is Nothing.
	''' </summary>
	Private Function printNewCorrReport(ByVal mayBeYounger As Boolean, ByVal offsetInSample As Integer, ByVal blockLng As Integer, ByVal lookForMissedRings As Boolean) As qualityOfPosExtendedT
		Dim ss As String
		If offsetInSample > 0 Then
			ss = "part of the sample"
		Else
			ss = "sample"
		End If
		
		Dim sum1 As String
		' The sample is described as a block only when blockLng is shorter than dWn.
		If blockLng < myRingchain.dWn Then
			sum1 = "Block from " & myRingchain.fullCoreIdent & " starting at " & offsetInSample.ToString & ", length " & blockLng.ToString
		Else
			sum1 = myRingchain.fullCoreIdent
		End If
		With myRingchain
			sum1 = sum1 & " using " & .deTrenders(.detrendRequestNorm).name
		End With	
		
		With mdiDendro.refChain
			sum1 = sum1 & vbNewLine & "compared to the reference " & vbNewLine & .fullCoreIdent
			' The reference length is rings when positive, else dWn; IIf evaluates both operands.
			Dim lastYear As Integer = CInt(IIf(.rings > 0, .rings, .dWn))
			sum1 = sum1 & " of length " & CStr(lastYear)
			sum1 = sum1 & " using " & .deTrenders(.detrendRequestNorm).name
			If .dated Then sum1 = sum1 & "  Dated to " & CStr(.yearDated)
		End With
		
		Dim sum2 As String = ""
        Dim optString As String = ""
        ' Walks display positions and maps each to a selector index, so extra info appears in tool
        ' order and only for displayed selectors.
        For j As Integer = 0 To myRingchain.selectors.Length - 1
            Dim selIx As Integer = frmAlgoritm.toolAtThisPosition(j)
            If selectorsGlobal(selIx).display Then
                optString = myRingchain.selectors(selIx).extraInfo
                If optString <> "" Then sum2 = sum2 & vbNewLine & optString
            End If
        Next
        sum1 = sum1 & sum2

        sum1 = sum1 & vbNewLine & "Requirement on minimum overlap when finding best match"
        ' For example, with p_minOverlap 50 and blockLng 30 the text reads "(50) was reduced ...
        ' to 30", and the younger/not-younger note is printed only in the other branch.
        If parameters.p_minOverlap > blockLng Then
            sum1 = sum1 & " (" & parameters.p_minOverlap.ToString & ") was reduced to length of the sample, i.e. to " & blockLng.ToString
            sum1 = sum1 & vbNewLine & "This means that the sample was NOT considered for overlap OUTSIDE of the reference!"
        Else
            sum1 = sum1 & ": " & parameters.p_minOverlap.ToString
            If mayBeYounger Then
                sum1 = sum1 & "   Sample considered as possibly being younger than the reference."
            Else
                sum1 = sum1 & "   Sample considered not to be younger than the reference."
            End If
        End If

        If lookForMissedRings Then
            ' bl and bd start at 25 and 10 and are passed to getBlockProperties before being
            ' printed.
            Dim bl As Integer = 25, bd As Integer = 10
            getBlockProperties(bl, bd)

            sum1 = sum1 & vbNewLine & "Guessing on missing or extra rings! Blocklength/distance used when trying to guess: " & bl.ToString & "/" & bd.ToString
        End If

        If limitedSearch() Then
            sum1 = sum1 & vbNewLine & "The search was LIMITED to give the sample its endYear within the year interval " & limitedSearch_firstYear & " to " & limitedSearch_endYear
        End If

        'launch the report
        Dim neWBest() As qualityOfPosExtendedT = Nothing
        If Not myRingchain.sortBy_Selector.find_n_Best(mdiDendro.refChain, p_matchingsToDisplay, offsetInSample, blockLng, mayBeYounger, neWBest, lookForMissedRings) Then
            MsgBox("The correlation could not be calculated." & vbNewLine & "Check your setting for 'Least overlap in years between samples when correlating'")
            Exit Function
        End If

        ' The two header lines use padding of 8 and 11 spaces to match the widths of the year and
        ' OffsetTo fields written into each row below.
        Dim hsum1 As String, hsum2 As String
        hsum1 = "--Rel Over " & neWBest(0).header1
        If mdiDendro.refChain.dated Then hsum1 = hsum1 & "  (year)"
        hsum2 = "-year  lap " & neWBest(0).header2
        If Not lookForMissedRings Then
            If mdiDendro.refChain.dated Then hsum2 = hsum2 & Space(8)
            If myRingchain.dated And mdiDendro.refChain.dated Then
                If p_offsetToAsDated_Enabled Then
                    hsum1 = hsum1 & "   OffsetTo"
                    hsum2 = hsum2 & "    asDated"
                Else
                    hsum1 = hsum1 & Space(11)
                    hsum2 = hsum2 & Space(11)
                End If
            End If
            If p_corrStdDevEnable Then
                hsum1 = hsum1 & "   *Corr"
                hsum2 = hsum2 & "  StdDev"
            End If
        End If

        If lookForMissedRings Then hsum2 = hsum2 & frontFill("Approx position of inserted/removed extra rings", MAXYEARSTEP, " "c)

        Dim t1 As String, t2 As String, t3 As String
        Dim noOfMatches As Integer, yearOffset As Integer
        Dim csdv As Double = 0
        Dim beginReportString As String = vbNewLine & vbNewLine & "Table sorted by " & sortByTxt() & " " & vbNewLine & vbNewLine & hsum1 & vbNewLine & hsum2 & vbNewLine
        For noOfMatches = 0 To neWBest.Length - 1
            t1 = frontFill(CStr(neWBest(noOfMatches).offsetInRef), 5, " "c)
            t2 = frontFill(neWBest(noOfMatches).overlap.ToString, 5, " "c) & " "
            If mdiDendro.refChain.dated Then
                ' The dated year of this position is the reference's dated year minus offsetInRef;
                ' for example, 1900 - 30 = 1870. A sample dated 1870 gets "(as dated)". A sample
                ' dated 1865 gives a discrepancy of 5, which is star-padded to width 7 when
                ' offsetToAsDated_Lookfor_Found accepts it, and then space-padded to 11.
                yearOffset = mdiDendro.refChain.yearDated - neWBest(noOfMatches).offsetInRef
                t3 = frontFill("(" & yearOffset.ToString & ")", 8, " "c)
                If myRingchain.dated Then
                    If yearOffset = myRingchain.yearDated Then
                        t3 = t3 & " (as dated)"
                    ElseIf p_offsetToAsDated_Enabled Then
                        Dim discreppancy As Integer = yearOffset - myRingchain.yearDated
                        Dim sDisc As String = discreppancy.ToString
                        If offsetToAsDated_Lookfor_Found(discreppancy) Then
                            sDisc = frontFill(sDisc, 7, "*"c)
                        End If
                        sDisc = frontFill(sDisc, 11, " "c)
                        t3 = t3 & sDisc
                    Else
                        t3 = t3 & Space(11)
                    End If
                End If
            Else
                t3 = ""
            End If
            beginReportString = beginReportString & t1 & t2 & neWBest(noOfMatches).result & t3
            ' The correlation standard deviation is added only outside missed-ring mode and only
            ' when blockCorrelationStdDev succeeds, rounded to 2 decimals.
            If Not lookForMissedRings And p_corrStdDevEnable Then
                If myRingchain.blockCorrelationStdDev(neWBest(noOfMatches).offsetInRef, csdv) Then
                    beginReportString = beginReportString & "  (" & CRound(csdv, 2) & ")"
                End If
            End If
            If lookForMissedRings Then beginReportString = beginReportString & "   " & neWBest(noOfMatches).shiftingInfo
            ' RTrim applies to the whole accumulated string, removing trailing padding from the
            ' row just added before the newline.
            beginReportString = RTrim(beginReportString) & vbNewLine
        Next
        txtReport.Text = txtReport.Text & sum1 & beginReportString

        ' Runs after the table is appended. An undated sample gets its date button caption
        ' updated, and the reference identity is recorded on the sample.
        commentsAndDating(ss, offsetInSample, neWBest)
        If Not myRingchain.dated Then setCmdDateCaption()
        myRingchain.correlatedTowards = mdiDendro.refChain.fullCoreIdent
        printNewCorrReport = neWBest(0)

    End Function

    ''' <summary>
    ''' Reads only the top entry. The correlation comes from column 0 of the correlation selector's
    ''' quality row, and the t-value is computed from it and the overlap. A match is announced only
    ''' when overlap &gt; 70, t &gt; 6.5 and the sort selector is not a selectorGLK; otherwise just
    ''' two blank lines are appended.
    ''' </summary>
    Private Sub commentsAndDating(ByVal typeOfData As String, ByVal offsetInSample As Integer, ByRef best() As qualityOfPosExtendedT)
        Dim overlap As Integer, posCorr As Single
        Dim ix As Integer, tTest As Single
        Dim offsetInRef As Integer, longest As Integer, yearOffset As Integer
        Dim tempString As String
        Dim posCorrData As Boolean
        Dim t1 As String = ""

        ix = corrSelectorIx()
        posCorr = best(0).quality(ix, 0)
        tTest = calcTTest(posCorr, best(0).overlap)
        offsetInRef = best(0).offsetInRef
        overlap = best(0).overlap
        posCorrData = TypeOf selectorsGlobal(p_sortBy) Is selectorGLK
        If overlap > 70 And tTest > 6.5 And Not posCorrData Then
            t1 = vbNewLine & "There is a possible match at relative year " & CStr(offsetInRef)
            If mdiDendro.refChain.dated Then
                yearOffset = mdiDendro.refChain.yearDated - offsetInRef
                t1 = t1 & "  i.e. at " & Str(yearOffset)
                If Not myRingchain.dated Then
                    ' For an undated sample the proposal adds the block start; for example, 1870 +
                    ' 0 gives 1870, and yearIsProposed marks it as not yet a real dating.
                    myRingchain.proposedYear = yearOffset + offsetInSample
                    myRingchain.yearIsProposed = True
                End If
            Else
                longest = Math.Abs(offsetInRef)
                ' Sign chooses the wording: -12 gives "12 years younger than", 0 gives "the same
                ' age as", and positive values give "older than". Str prefixes non-negative
                ' numbers with a space.
                tempString = IIf(offsetInRef < 0, CStr(Str(longest)) & " years younger than", IIf(offsetInRef = 0, "the same age as", CStr(Str(longest)) & " years older than")) & " the reference."
                t1 = t1 & "  saying that this " & typeOfData & " is " & tempString
            End If
        End If
        txtReport.Text = txtReport.Text & t1 & vbNewLine & vbNewLine
    End Sub
	
	''' <summary>
	''' Runs missed-ring guessing over dWn rings starting at 0, without the rings fallback used by
	''' doFullCorrelationReport, and returns silently when no reference is selected.
	''' </summary>
	Private Sub cmdDoShBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDoShBlock.Click
		Dim qp As qualityOfPosExtendedT

		If mdiDendro.refChain Is Nothing Then Exit Sub
		qp = printNewCorrReport(CBool(chkYounger.Checked), 0, myRingchain.dWn, True)
		If qp IsNot Nothing Then txtOffset.Text = qp.offsetInRef.ToString
	End Sub
	

End Class
