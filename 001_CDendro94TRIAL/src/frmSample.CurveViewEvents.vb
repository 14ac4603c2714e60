Imports VB = Microsoft.VisualBasic
Partial Friend Class frmSample
	Inherits System.Windows.Forms.Form

#Region "Correlation functions"

	''' <summary>
	''' A left click searches the full range. A right click first asks for limits.
	''' </summary>
	Private Sub cmdDoKorr3_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdDoKorr3.MouseDown
		'Floating the reference is extremely cool!
        'For making it possible to drape any floating sample chain along the reference
        'Search the best alignment on a restricted range. Set the software limits to these values...
        'Search's scope is limited to the range set by the user.
        If mdiDendro.refChain Is Nothing Then
            MsgBox("Please, first select a reference")
            Exit Sub
        End If
        'A Right-Click starts a search within the range set by the user.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' A cancelled limits dialog aborts the search.
            If Not frmLimitSearch.getSearchLimits(mdiDendro.refChain, myRingchain, False) Then Exit Sub
        End If
		cmdDoKorr3_Click()
		' Clears the user's limits so later searches cover the full range again.
		selectorDef.limitedSearchReset()
	End Sub
	Sub cmdDoKorr3_Click()
        ' Exits silently because initialPlot also calls this without checking for a reference.
        If mdiDendro.refChain Is Nothing Then Exit Sub
		Dim record_qualityOfPos As selectorDef.qualityOfPosExtendedT
		record_qualityOfPos = doFullCorrelationReport()
        If record_qualityOfPos Is Nothing Then
            MsgBox("An error occurred in cmdDoKorr3")
            Exit Sub
        End If
		Dim myOffset As Integer = record_qualityOfPos.offsetInRef
        With record_qualityOfPos
            Me.lblCorrCoff.Text = CRound(record_qualityOfPos.corr, treelib.selectorsGlobal(treelib.p_sortBy)._displayFieldDecimals(0))
            'The calculation of T-Test was done as correlation was done:
            If treelib.selectorsGlobal(treelib.p_sortBy).maySortByTTest Then
                ' The correlation and the t-value on two lines need the taller label.
                Me.lblCorrCoff.Height = 30
                Me.lblCorrCoff.Text &= vbCrLf & CRound(calcTTest(record_qualityOfPos.corr, record_qualityOfPos.overlap), 1)
            Else
                Me.lblCorrCoff.Height = 18
            End If
            Me.lblRWCorrCoff.Text = ""
        End With
        'Alle felter er nu opdateret og skærmet færdig til visning
        setCorrInfoVisible(True)
        ' A changed offset is written to the box. An unchanged one only updates the draw data.
        If Not Me.txtOffset.Text = myOffset.ToString() Then
            Me.txtOffset.Text = CStr(myOffset)
            ' Only an off-screen sample gets a full curve refresh here.
            If Not sampleVisibleOnScreen() Then
                doRefreshCurves(False)
            End If
        Else
            updateDrawData(sampleVisibleOnScreen())
        End If
        'When an offset for aligning the chains is found, do tell reference's offset to all the world:
        tellReference(True)
	End Sub
#End Region

	'==========================================================================================
    '                       K O R R E L A T I O N S - P L O T T   (Plot aligning)
    '==========================================================================================
    'Draws the sample's curve after the offset related to the reference is adjusted
    Function initialPlot() As Boolean
        ' Every error jumps to L2, which clears the re-entry flag. The function then returns
        ' False.
        On Error GoTo L2
        Static firstRun As Boolean = True
        Static inPlotFunc As Boolean = False
        Static afterPlot As Boolean
        Static lastRef As ringChain
        ' A nested call returns False at once. Any exit that bypasses L2 must clear inPlotFunc
        ' itself, or every later plot is skipped.
        If inPlotFunc Then Exit Function
        inPlotFunc = True

        ' The current reference is never plotted against itself.
        refForPlotExist = Not mdiDendro.refChain Is Nothing And Not (Me.formInfo.isCurrentReference)
        afterPlot = False

        If refForPlotExist And (selectedCurve(curveSelection.eCORRFUNCSELECTED) Or selectedCurve(curveSelection.eTTESTFUNCSELECTED)) Then
            ' Re-correlates only when the sample has no correlation yet or was correlated against
            ' a different reference, compared by fullCoreIdent.
            If myRingchain.correlatedTowards = "" Or (myRingchain.correlatedTowards <> mdiDendro.refChain.fullCoreIdent) Then
                cmdDoKorr3_Click()
            End If
        End If

        If selectedCurve(curveSelection.eBLOCKWISESELECTED) Then
            'Block wise correlation curve is plotted:
            setCurrentCurveType(curveTypeT.BLOCKWISECORR)
            plotUniqueCurves(False, afterPlot)
        ElseIf selectedCurve(curveSelection.eCORRFUNCSELECTED) Or selectedCurve(curveSelection.eTTESTFUNCSELECTED) Then
            'Check, if correlation or T-test functions can be displayed (if reference is available...)
            If Not refForPlotExist Then
                ' This exit does not pass L2, so the flag has to be cleared here.
                inPlotFunc = False
                cmdShowCorr_Click()
                Exit Function
            Else
                setCurrentCurveType(curveTypeT.CORRORTTESTFUNC)
                myRingchain.transformInfo = myRingchain.selectors(treelib.p_sortBy).algorithmDescript()
                If Not lblTransforminfo.Text = myRingchain.transformInfo Then
                    lblTransforminfo.Text = myRingchain.transformInfo
                End If
                Call refreshcorrArr(False)
            End If
        ElseIf selectedCurve(curveSelection.eRINGNORMSELECTED) Then
            'Check, if rings densities can be displayed (restrictions due to reference sample)
            'Note: Earlier plotting of the sample curve was only possible if a reference was laying on screen, on non-visible reference, we had to use data from the reference,
            '      for plotting out the rings widths...
            '      This feature is not implemented in BETA 1.0!
            'Trying to find out, if the user clicked for showing other curves:
            setCurrentCurveType(curveTypeT.RINGNORMDATA)
            If refForPlotExist Then
                Dim scrollValue As Integer
                Dim scrollMax As Integer
                Dim yearsPerLngSaved As Integer
                ' The order of precedence is: a fresh correlation's matched offset first, then the
                ' offset kept for this sample when the reference has changed, then, on the first
                ' plot only, the offset from the two dating years.
                If newCorrDone And Len(myRingchain.matchedTo) > 0 Then
                    'This is the most important case:
                    'It is clear, if the sample is correlated (both for sortBy timeline and correlation functions):
                    offsetWanted = myRingchain.matchedAtOffset
                    offsetIsWanted = True
                ElseIf Not lastRef Is Nothing And Not lastRef Is mdiDendro.refChain Then
                    'The sample has been correlated to a different reference just previously...
                    'Need to plot it by its previously correlated offset:
                    scrollValue = HScroller.Value
                    ' The scroll position, maximum and years-per-length are captured before the
                    ' offset lookup and reapplied after it.
                    scrollMax = HScroller.Maximum
                    yearsPerLngSaved = CInt(sayYearsPerLng())
                    offsetWanted = myOffsetInfoKeeper.getOffset(myRingchain, scrollValue, scrollMax, yearsPerLngSaved)
                    offsetIsWanted = True
                    setYearsPerLng(yearsPerLngSaved)
                    HScroller.Maximum = scrollMax
                    ' Maximum is set before Value because a ScrollBar throws when Value lies
                    ' outside Minimum..Maximum.
                    HScroller.Value = scrollValue
                ElseIf firstRun And mdiDendro.refChain.dated And myRingchain.dated And Not offsetIsWanted Then
                    'Empty-curve with a wanted offset is read abstract of the sample's and the reference's ending year!
                    offsetWanted = mdiDendro.refChain.yearDated - myRingchain.yearDated
                    offsetIsWanted = True
                End If
            End If
            ' Cleared so a correlation's matched offset is applied only on the first plot after
            ' it.
            newCorrDone = False
            myRingchain.transformInfo = myRingchain.selectors(treelib.p_sortBy).algorithmDescript()
            updateDrawData(True, True)
            Call drawAllCurves()
        End If
        firstRun = False
        ' Kept so the next call can detect a change of reference.
        lastRef = mdiDendro.refChain
        initialPlot = Not (afterPlot)

L2:
        inPlotFunc = False
    End Function

#Region "'Updating' menues"
    Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
        cmdRefresh_Click()
    End Sub
	Sub cmdRefresh_Click()
		' calcDW runs with True here, then again with False inside doRefreshCmd.
		myRingchain.calcDW(True)
		calcCorrAndRefresh()
	End Sub
	Private Sub calcCorrAndRefresh()
		calcCorrAndRefresh(True)
	End Sub
    Sub calcCorrAndRefresh(ByVal setFocus As Boolean)
        Calc_Display_CorrCoff(True)
        Call doRefreshCmd(setFocus)
    End Sub
    Sub doRefreshCmd(ByRef doSetFocus As Boolean)
        On Error GoTo ErrHandler
        ' No refresh while the form is closing. Any error below simply leaves the method.
        If Me.formInfo.nowClosing Then Exit Sub
        If Not Me.formInfo.IAmLoaded Then Me.Show()
        'Added FALSE for reading the inner normalized data after X-mode was rings
        myRingchain.calcDW(False)

        'Set the right alignment:
        If SSTab1.Alignment <> frmPlotWinSet.p_TabAlignment Then
            SSTab1.Alignment = CType(frmPlotWinSet.p_TabAlignment, TabAlignment)
        End If

        ' Plotting happens only while the plot tab (index 1) is shown.
        If SSTab1.SelectedIndex = 1 Then
            'while all data are calculated we can go plotting:
            Call initialPlot()
            'New version 2.12 April 2005
            'New version 6.1 0 May 2009
            tellReference(True)
        End If
        If doSetFocus And Not inModalMode Then
            'If we are debugging, the next call is contraindicated:
            Me.Activate()
            If Me.SSTab1.SelectedIndex = 1 Then pBox.Focus()
        End If
        Exit Sub
ErrHandler:
        Exit Sub
    End Sub
	Private Sub cmdReload_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReload.Click
		cmdReload_Click()
	End Sub
	''' <summary>
	''' Reloads the sample from its file into a new form and carries over the offset, the scroller
	''' state and the collection it came from.
	''' </summary>
	Sub cmdReload_Click()
		Dim initialized_framework As Boolean
        initialized_framework = False
        On Error GoTo ErrHandler
        If Not storedInFile Then
            MsgBox("This dataset is not yet stored in a file." & vbCrLf & "So it cannot be reloaded!")
            GoTo ErrHandler
        End If
        ' Everything the reload needs is copied into locals before this form is closed. The
        ' reloaded chain gets its own frm.
        Dim myFullFileName As String
        myFullFileName = myRingchain.fullFileName
        Dim reloadCoreId As String
        reloadCoreId = myRingchain.coreId
        Dim offset As String
        offset = txtOffset.Text
        Dim curMin As Integer
        Dim curMax As Integer
        Dim currentZoom As Integer
        curMin = HScroller.Value
        curMax = HScroller.Maximum
        currentZoom = HScroller.Minimum
        Dim reloadedChain As ringChain
        Dim collectionWasLoadedFrom As dendroCollection
        Dim sampleOriginatesFromSampleFile As Object
        Dim reloadedFileType As fileTypeT
        collectionWasLoadedFrom = myRingchain.createdFromCollection
        sampleOriginatesFromSampleFile = myRingchain.loadedFromSampleFile
        reloadedFileType = myRingchain.fType
        disableNext_close_UnUsed_decadalfiles()
        If Me.formInfo.unSaved Then
            If cancelCloseOperation("Reload requested for an unsaved sample") Then GoTo ErrHandler
            ' Cleared only after the user has accepted losing the changes.
            Me.formInfo.unSaved = False
        End If

        Close()
        If Not Me.formInfo.IAmLoaded Then 'Saved by question box: cancelCloseOperation
            useWaitCursorSet()

            ' This value is declared Object and is converted to Boolean here.
            If sampleOriginatesFromSampleFile Then
                reloadedChain = mdiDendro.loadSampleDataFile(myFullFileName, reloadCoreId, reloadedFileType, initialized_framework, False)
            Else
                'else it is loaded from a data file...
                reloadedChain = mdiDendro.loadDataFile(myFullFileName, reloadedFileType, reloadCoreId, True, True, False, collectionWasLoadedFrom, Nothing)
            End If
            If reloadedChain Is Nothing Then
                MsgBox("Failed to reload!")
                GoTo ErrHandler
            End If
            Dim extractedFromCollection_comment As String
            If originalCommentFromCollection <> "" Then
                'Regard the comment from the original collection.
                'If that comment has been preserved, we only need to decode it
                'so that keyed-information will not be lost in the chain's original comment...
                extractedFromCollection_comment = reloadedChain.decHeader.comment(False)
                reloadedChain.decHeader.makeEmpty()
                reloadedChain.decHeader.decodeKeyedInfoAndComments(extractedFromCollection_comment)
                ' The chain's own comment is decoded before the collection's, so the collection's
                ' keyed information is applied last.
                reloadedChain.decHeader.decodeKeyedInfoAndComments(originalCommentFromCollection)
                'Now following will be shown in slightly twisted sequence:
                'Maybe there is a reasonable way to get the right sequence, but it will not be easy to propose that solution!
                reloadedChain.doDisplay(1, False)
            End If
            reloadedChain.createdFromCollection = collectionWasLoadedFrom
            reloadedChain.frm.txtOffset.Text = offset
            ' The offset text is always restored. The numeric offset is restored only when the
            ' text is a number.
            If aNumber(offset) Then
                reloadedChain.frm.offset = CInt(offset)
            End If

            ' The first plot sets up the reloaded form at the restored offset, before its scroller
            ' state is restored.
            reloadedChain.frm.initialPlot()
            reloadedChain.frm.HScroller.Minimum = currentZoom
            reloadedChain.frm.HScroller.Maximum = curMax
            ' Minimum and Maximum are restored before Value so that Value falls inside the range.
            ' The second initialPlot then draws with the restored view.
            reloadedChain.frm.HScroller.Value = curMin
            reloadedChain.frm.initialPlot()
        End If
        ' The GoTo ErrHandler paths skip this call and only reset the wait cursor.
        mdiDendro.enableMenues()
ErrHandler:
        If Err.Number <> 0 Then MsgBox("Failed to reload!" & vbCrLf & Err.Description)
        useWaitCursorReset()
    End Sub
	Private Sub rdSeasonFull_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdSeasonFull.CheckedChanged
        If Me.formInfo.IAmLoaded = False Then Exit Sub
        ' CheckedChanged also fires on the button being unchecked. Only the newly checked button
        ' acts.
        If rdSeasonFull.Checked = False Then Exit Sub
        selectedWoodType = seasonWoodTypeT.eFULLRING
        doRefreshCmd(False)
	End Sub
	Private Sub rdSeasonEarly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdSeasonEarly.CheckedChanged
		If rdSeasonEarly.Checked = False Then Exit Sub
		selectedWoodType = seasonWoodTypeT.eEARLYWOOD
        doRefreshCmd(False)
	End Sub
    ''' <summary>
    ''' Setting Checked raises that button's CheckedChanged handler, which refreshes the plot,
    ''' unless the button is already checked. Any value other than early or late wood selects full
    ''' ring.
    ''' </summary>
    Sub showWoodTypeSelection(ByVal woodType As seasonWoodTypeT)
        If Me.formInfo.nowClosing Then Exit Sub
        If woodType = seasonWoodTypeT.eEARLYWOOD Then
            rdSeasonEarly.Checked = True
        ElseIf woodType = seasonWoodTypeT.eLATEWOOD Then
            rdSeasonLate.Checked = True
        Else
            rdSeasonFull.Checked = True
        End If
    End Sub
	Private Sub rdSeasonLate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdSeasonLate.CheckedChanged
		If rdSeasonLate.Checked = False Then Exit Sub
		selectedWoodType = seasonWoodTypeT.eLATEWOOD
        doRefreshCmd(False)
	End Sub
	Private Sub trbCurveSeparator_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbCurveSeparator.Scroll
        separateCurves = CDbl(trbCurveSeparator.Value)
        updateDrawData(True)
        drawAllCurves()
	End Sub

	Private Sub trbCurveHeight_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbCurveHeight.Scroll
        ' Maps the track bar onto 0..3. Example: Value 5 of Maximum 10 gives 1.5.
        curveheight = CSng(3 * trbCurveHeight.Value / trbCurveHeight.Maximum)
        updateDrawData(True)
        drawAllCurves()
	End Sub
    Private Sub chkPlotNormalizedCurves_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPlotNormalizedCurves.CheckStateChanged
        If Me.formInfo.IAmLoaded = False Then Exit Sub
        plotNormalizedCurves = chkPlotNormalizedCurves.CheckState = System.Windows.Forms.CheckState.Checked
        updateDrawData(True)
        drawAllCurves()
    End Sub

#End Region

    '==========================================================================================
    '                          U P   A N D   D O W N   B U T T O N S
    '==========================================================================================
    Private Sub cmdUp_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdUp.Click
        ' Val gives 0 for non-numeric text, so the step then starts from 0.
        Me.txtOffset.Text = CStr(Val(Me.txtOffset.Text) + 1)
        If Not inModalMode Then pBox.Focus()
    End Sub

    Private Sub cmdUp_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdUp.MouseDown
        ' The first four timer ticks are a delay. After that, every tick repeats one step until
        ' the mouse button is released.
        timCmdTick.Enabled = True
        tickDelay = 4
        cmdUpPressed = True
    End Sub

    ''' <summary>
    ''' Shared by both buttons, so releasing either one stops the repeat.
    ''' </summary>
    Private Sub cmdUp_MouseUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdUp.MouseUp, cmdDown.MouseUp
        timCmdTick.Enabled = False
    End Sub

    Private Sub cmddown_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdDown.Click
        Me.txtOffset.Text = CStr(Val(Me.txtOffset.Text) - 1)
        If Not inModalMode Then pBox.Focus()
    End Sub

    Private Sub cmdDown_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdDown.MouseDown
        timCmdTick.Enabled = True
        tickDelay = 4
        cmdUpPressed = False
    End Sub

    Private Sub txtCoorInfo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtCoorInfo.MouseDown
        Dim infoToPrint As String
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            infoToPrint = "Click on a point in the diagram to see "
            If myRingchain.rings = 0 Then
                infoToPrint = "No width information available."
            Else
                If myRingchain.coordinateFile Then
                    infoToPrint &= "coordinate and ring width information here!"
                ElseIf myRingchain.rings > 0 Then
                    infoToPrint &= "ring width information here!"
                End If
                infoToPrint &= vbCrLf & "First (outermost) ring has number 0!"
                infoToPrint &= vbCrLf & vbCrLf & "To insert a zero ring in the diagram: Right-click! To remove it: Shift-right-click"
                infoToPrint &= vbCrLf & vbCrLf & "To remove a NON-ZERO RING, also Shift-right-click on the curve!"
            End If
            MsgBox(infoToPrint)
        End If
    End Sub

    Private Sub chkShowWidths_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowWidths.CheckedChanged
        'Must have at least one of these two above pressed
        If Not disableCheckbox And Me.formInfo.IAmLoaded Then
            'To guarantee showing of an empty curve:
            If Not chkShowNormalized.Checked And Not chkShowWidths.Checked Then
                chkShowNormalized.Checked = True
            End If
            plotWithWidths = chkShowWidths.Checked
            If plotWithWidths Then
                ' Showing widths switches the ring-width curve to no detrending.
                saidShowDeTrendingCurve = 0
                '20090526:
                myRingchain.selectDeTrendForRW(eDETRENDED.eNODETREND)
            End If
            doRefreshCurves(False)
            pBox.Focus()
        End If
    End Sub

    Private Sub chkShowNormalized_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowNormalized.CheckedChanged
        'Normalized set by round clicking... Is that the right programming technique?
        'Must have at least one of these two above pressed
        If Not disableCheckbox And Me.formInfo.IAmLoaded Then
            'To guarantee showing of an empty curve:
            If Not chkShowNormalized.Checked And Not chkShowWidths.Checked Then
                chkShowWidths.Checked = True
            End If
            doRefreshCurves(False)
            pBox.Focus()
        End If
    End Sub

    Private Sub chkIndividualWidthScaling_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkIndividualWidthScaling.CheckStateChanged
        ' disableCheckbox lets code set these boxes without triggering a redraw.
        If disableCheckbox Then Exit Sub
        individualRingWidthScaling = chkIndividualWidthScaling.CheckState = System.Windows.Forms.CheckState.Checked
        doRefreshCurves(True)
    End Sub

    Private Sub chkIndividualNormScaling_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkIndividualNormScaling.CheckStateChanged
        If disableCheckbox Then Exit Sub
        individualDWScaling = chkIndividualNormScaling.CheckState = System.Windows.Forms.CheckState.Checked
        doRefreshCurves(True)
    End Sub
    Private Sub timCmdTick_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timCmdTick.Tick
        If tickDelay > 0 Then
            tickDelay = tickDelay - 1
        ElseIf cmdUpPressed Then
            cmdUp_Click(Me.cmdUp, New System.EventArgs())
        Else
            cmddown_Click(Me.cmdDown, New System.EventArgs())
        End If
    End Sub

#Region "Moving Sample curve (up/down)"
    '==========================================================================================
    '           M O V I N G  S A M P L E   C U R V E   ( U P / D O W N )   (KeyDown & KeyUp)
    '==========================================================================================
    Private Sub frmSample_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode

        ' Arrow keys move the sample only on the plot tab and only after the plot box has been
        ' clicked.
        If SSTab1.SelectedIndex = 1 And pBoxClicked Then 'If plot area is active?
            If KeyCode = System.Windows.Forms.Keys.Left Then 'Left arrow key
                cmddown_Click(cmdDown, New System.EventArgs())
                eventArgs.Handled = True
            ElseIf KeyCode = System.Windows.Forms.Keys.Right Then 'Right arrow key
                cmdUp_Click(cmdUp, New System.EventArgs())
                eventArgs.Handled = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' The correlation is recomputed once on key release rather than on each repeated step.
    ''' </summary>
    Private Sub pBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles pBox.KeyUp
        '15. dec 2003:
        _bigCurveShifting = False
        keyRepeats = 0
        'DoCorr correlation without checking the OK result
        Calc_Display_CorrCoff(True)
        initialPlot()
    End Sub

    Private Sub pBox_LeftOrRightKeyPressed(ByVal keyData As System.Windows.Forms.Keys, ByRef Cancel As Boolean) Handles pBox.LeftOrRightKeyPressed
        _bigCurveShifting = True
        keyRepeats = keyRepeats + 1
        If keyData = System.Windows.Forms.Keys.Left Then
            ' With the oldest year plotted to the right, Left lowers the offset. Otherwise the two
            ' keys are swapped.
            If parameters.p_plotOldestToRight Then
                cmddown_Click(cmdDown, New System.EventArgs())
            Else
                cmdUp_Click(cmdUp, New System.EventArgs())
            End If
            Cancel = True
        ElseIf keyData = System.Windows.Forms.Keys.Right Then
            If parameters.p_plotOldestToRight Then
                cmdUp_Click(cmdUp, New System.EventArgs())
            Else
                cmddown_Click(cmdDown, New System.EventArgs())
            End If
            Cancel = True
        End If
    End Sub

#End Region
    '==========================================================================================
    Private Sub SSTab1_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles SSTab1.MouseMove
        If verticalLineDrawn Then
            verticalLineDrawn = False
            doRefreshCurves(True)
        End If
    End Sub

    Private Sub pBox_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pBox.MouseMove
        If Not Me.formInfo.IAmLoaded Then Exit Sub
        Dim translatedX As Single
        translatedX = eventArgs.X
        translatedX = xOnDisplay(translatedX)
        pBox.Focus()
        If chkVerticalRulers.Checked Or myRingchain.plotCollectionMembers Then
            ' Redraws only when the pointer has moved to another x.
            If verticalLineXRequest <> translatedX Then
                verticalLineXRequest = translatedX
                verticalLineRequest = True
                doRefreshCurves(True)
            End If
        End If
    End Sub

    Private Sub pBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pBox.MouseLeave
        If myRingchain Is Nothing Then Exit Sub
        If myRingchain.plotCollectionMembers Or chkVerticalRulers.Checked Then
            doRefreshCurves(True)
        End If
        verticalLineRequest = False
    End Sub

    Private Sub pBox_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pBox.MouseDown
        Dim X As Single = eventArgs.X
        Dim Y As Single = 0
        Dim ringCurveValPos As Single = 0
        Dim curveIndex As Integer
        Dim insertOrDelete As Integer
        ' This local hides the form-level offsetWanted that initialPlot reads. Setting it here
        ' only decides whether the display is updated further down.
        Dim offsetWanted As Boolean = False
        Dim leftOffset As Integer = 0
        Dim rightOffset As Integer = 0
        Dim rightQuality, leftQuality As selectorDef.qualityOfPosExtendedT
        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            'Add or remove a ring:
            If myRingchain.plotCollectionMembers Then
                '20090521: No change information is allow on a collection!
                '=> Inform on ring's information:
                Call updateRingInfoField(ringIndexAtX(xOnDisplay(X)))
            ElseIf Not paintingQualityCurves Then
                'Adding of a ring by mouse click in the programme is NOT possible when
                'a correlation curve is on screen. (Which number should be given to the ring???)
                'Even maybe to ensure various kind of important rings are not moved (Tree rings or core delimiter rings)
                '(Use method: myRingChain.canDeleteRing)

                'Make changes on terms in the immediate area around the point to find best alignment:
                'When Shift is not pressed => insertOrDelete = 1
                If My.Computer.Keyboard.ShiftKeyDown Then
                    insertOrDelete = -1
                Else
                    insertOrDelete = 1
                End If
                'Making change on terms in the immediate area around the doted point:
                Dim tmpRingIndex As Integer
                tmpRingIndex = ringIndexAtX(xOnDisplay(X))
                ' Valid ring indexes run from 0 to dWn inclusive.
                If (tmpRingIndex > myRingchain.dWn) Or (tmpRingIndex < 0) Then
                    MsgBox("You can only insert or remove a ring when you click within the range (inside) of the sample curve!")
                    Exit Sub
                End If

                'The goal is to search the best alignment in the immediate area around the doted point while trying to increase maximal accumulated qualities:
                Dim tmpLeft, tmpMatch, tmpRight As Integer
                Dim qualityVariation As Single
                Dim offsetKnown As Boolean = False
                tmpLeft = 0
                tmpRight = 0
                qualityVariation = 0
                If Not mdiDendro.refChain Is Nothing And requestedOffset(tmpLeft) Then
                    leftOffset = tmpLeft
                    rightOffset = tmpLeft
                    leftQuality = myRingchain.sortBy_Selector.qualityOfPosGetExtendedObj(mdiDendro.refChain, 0, tmpLeft, tmpRingIndex, tmpMatch, tmpRight, False)
                    ' The quality is measured separately for the rings before the clicked ring and
                    ' for those from it on. When the later part has the higher t-value, the offset
                    ' moves one step (-1 on insert, +1 on remove) so that part keeps its place.
                    ' Otherwise the earlier part keeps its place. Example: offset 10, insert,
                    ' later part better, new offset 9.
                    rightQuality = myRingchain.sortBy_Selector.qualityOfPosGetExtendedObj(mdiDendro.refChain, tmpRingIndex, tmpLeft + tmpRingIndex, myRingchain.dWn - tmpRingIndex - 1, tmpMatch, tmpRight, False)
                    If insertOrDelete > 0 Then
                        If rightQuality.TTest > leftQuality.TTest Then
                            rightOffset = rightOffset - 1
                        End If
                    ElseIf rightQuality.TTest > leftQuality.TTest Then
                        rightOffset = rightOffset + 1
                    End If
                    offsetKnown = True
                    myRingchain.corrAndTTestId = myRingchain.corrAndTTestId + 1
                End If
                ' A zero ring is tried first. Only a remove request that this cannot serve goes on
                ' to the non-zero ring paths below.
                If myRingchain.insertOrRemoveZERO_Ring(insertOrDelete, CInt(tmpRingIndex)) Then
                    offsetWanted = True
                ElseIf insertOrDelete = -1 Then
                    If myRingchain.fType = fileTypeT.POSTYPE Then
                        MsgBox("You have to use CooRecorder to remove a non-zero ring within a .pos file!" & vbCrLf & "(CDendro can help you to remove non-zero rings within other types of files.)")
                    ElseIf myRingchain.seasonWoodType() <> seasonWoodTypeT.eFULLRING Then
                        '20090521:
                        MsgBox("To remove a ring in a season wood data file you might edit your data in a .wid file or" & vbCrLf & "create a collection containing the two side segments around the superfluous ring.")
                    Else
                        '20090521:
                        If offsetKnown Then Me.txtOffset.Text = CStr(rightOffset)
                        ' A failed or cancelled removal falls back to leftOffset. offsetWanted is
                        ' still set, so the display is refreshed either way.
                        If Not frmRemoveNonZeroRing.removeNonZeroRing(myRingchain, CInt(tmpRingIndex)) Then
                            rightOffset = leftOffset
                        End If
                        offsetWanted = True
                    End If
                End If
                If offsetWanted Then
                    If offsetKnown Then Me.txtOffset.Text = CStr(rightOffset)
                    Calc_Display_CorrCoff(True)
                    updateDrawData(True)
                    Me.formInfo.unSaved = True
                    mdiDendro.enableMenues()
                End If
            End If
            ' Right clicks never reach the selection and ruler handling below.
            Exit Sub
        End If

        If currentCurveType = curveTypeT.RINGNORMDATA Then
            curveIndex = ringIndexAtX(xOnDisplay(X))
            Call updateRingInfoField(curveIndex)
        ElseIf currentCurveType = curveTypeT.CORRORTTESTFUNC Then
            curveIndex = plotCurve_CurveIndexAtX(xOnDisplay(X))
            Call updateRingInfoField(0, True)
        ElseIf currentCurveType = curveTypeT.BLOCKWISECORR Then
            curveIndex = plotCurve_CurveIndexAtX(xOnDisplay(X))
            Call updateRingInfoField(0, True)
        End If
        pBox.Focus()
        pBoxClicked = True 'Fine, it has "really" clicked!
        Dim ctrlDown As Boolean = (ModifierKeys And Keys.Control) = Keys.Control
        If chkVerticalRulers.Checked Or ctrlDown Or myRingchain.plotCollectionMembers Then
            'INVERTING: The line to cursor position:
            If ctrlDown Then
                If Not chkVerticalRulers.Checked Then
                    ' A Ctrl-click turns the rulers on before toggling a line.
                    chkVerticalRulers.CheckState = System.Windows.Forms.CheckState.Checked 'coming here if we have clicked for a vertical ruler
                End If
                toggleSomeVerticalLine(curveIndex)
            End If
            If verticalLineXRequest <> xOnDisplay(X) Or Not verticalLineRequest Then
                verticalLineXRequest = xOnDisplay(X)
                verticalLineRequest = True
            End If
        End If
        doRefreshCurves(True)
    End Sub

    ''' <summary>
    ''' Fills the info box for one ring index. With clear set, it only empties the box.
    ''' </summary>
    Private Sub updateRingInfoField(ByVal ringIx As Integer, Optional ByVal clear As Boolean = False)
        If clear Then
            Me.txtCoorInfo.Text = ""
            Exit Sub
        End If
        Dim isWarningMsg As Boolean = False
        Dim infoToPrint As String
        infoToPrint = ""
        Dim nvnText As String
        nvnText = IIf(myRingchain.sonOfCollection, "Mean width: ", "Width: ")
        If myRingchain.coordinateFile Then
            infoToPrint = myRingchain.origMeasure(ringIx) & vbCrLf
        End If
        If myRingchain.rings > 0 Or myRingchain.dWn() > 0 Then
            Dim tmpOffset As Integer
            tmpOffset = 0
            If Not mdiDendro.refChain Is Nothing Then
                ' This is the reference index under the clicked ring, or zero without a reference.
                ' Example: offset 12 and ring 5 give 17, and a reference dated 2000 then shows
                ' 1983.
                tmpOffset = currentOffset() + ringIx
            End If
            If myRingchain.rings > 0 Then
                infoToPrint = infoToPrint & "Ring " & ringIx.ToString()
                If reversedRingNumbers Then
                    infoToPrint = infoToPrint & " (R" & CStr(myRingchain.rings - ringIx.ToString()) & ")"
                End If
            Else
                infoToPrint = infoToPrint & "Index " & ringIx.ToString()
            End If
            If myRingchain.dated Then
                ' Ring 0 is the outermost ring and carries yearDated. Example: 2000 and ring 5
                ' give 1995.
                infoToPrint = infoToPrint & "  (" & CStr(myRingchain.yearDated - ringIx) & ")"
            End If
            'Reference-auto-dating: Adds auto-dating of unknown sample:
            If Not myRingchain.dated And Not mdiDendro.refChain Is Nothing Then
                If mdiDendro.refChain.dated Then
                    infoToPrint = infoToPrint & "  Ref: " & (mdiDendro.refChain.yearDated - tmpOffset).ToString
                End If
            End If
            'If following information is not available, it is because we have a decadal file here!
            If myRingchain.rings > 0 Then 'Display rings
                ' rW_Value is read one-based, so ring 0 is element 1.
                infoToPrint = infoToPrint & vbCrLf & nvnText & CRound(myRingchain.rW_Value(ringIx + 1), 3)
            End If
            ' No reference line is shown when the sample is itself the reference.
            If (Not mdiDendro.refChain Is Nothing) And Not mdiDendro.refChain Is myRingchain Then
                infoToPrint = infoToPrint & vbCrLf & vbCrLf & "Ref:" & tmpOffset.ToString
                If mdiDendro.refChain.dated Then
                    infoToPrint = infoToPrint & "  (" & (mdiDendro.refChain.yearDated - tmpOffset).ToString & ")"
                End If
            End If
        End If
        Me.txtCoorInfo.Text = infoToPrint
    End Sub

    '==========================================================================================
    '                                   B L O C K   C O R R E L A T I O N
    '==========================================================================================
    'When new value of block TO is typed in a block correlation will start!
    Private Sub txtBlockEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txt1BlockEnd.Click, txt2BlockEnd.Click
        pBoxClicked = False
    End Sub

    Private Sub txtBlockEnd_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txt1BlockEnd.KeyPress, txt2BlockEnd.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            ' Enter is swallowed here. KeyDown moves the focus on, which raises Validating and so
            ' runs the block correlation.
            Case 13
                'Den vil gerne vælge OK-knappen (hvilket bog som helst om KeyPreview property
                'sættes til TRUE for Form1. Den gør så den samme)
                'Selv har jeg behov for en møjsommelig programhåndtering:
                eventArgs.Handled = True
        End Select
    End Sub

    Private Sub txtBlockEnd_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txt1BlockEnd.KeyDown, txt2BlockEnd.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Select Case KeyCode
            Case 13 'If Enter
                txt2StartAtYear.Focus()
        End Select
    End Sub

    Private Sub txtBlockEnd_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txt1BlockEnd.Validating, txt2BlockEnd.Validating
        ' Whatever Cancel held before is written back, so this handler never keeps the focus in
        ' the box.
        Dim cancelValidation As Boolean = eventArgs.Cancel
        Calc_Display_BlockCorrCoff()
        eventArgs.Cancel = cancelValidation
    End Sub

    Private Sub cmdCorrBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCorrBlock.Click
        Calc_Display_BlockCorrCoff()
    End Sub

    Private Sub txtDecHeader_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtDecHeader.MouseDown
        ' MouseButtons.Left is &H100000 and Right is &H200000, so integer division gives 1 or 2.
        ' Middle (4) and the extra buttons are ignored.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim newHeader As String = ""
        If Button = 1 Or Button = 2 Then
            txtDecHeader_edit()
        End If
    End Sub

End Class
