' Manages a sample window inside the main MDI window. It lays out the tab control, report box,
' plot box and scrollers for the current window state. It steps or fits the plot's time scale,
' keeping a separate years-per-length value for each curve type chosen by selectedCurve. It also
' handles load and close bookkeeping with the parent's window list, the block-correlation input
' fields, dating, and the report text. Shared flags order the calls: formLoading makes Form_Resize
' do nothing until Load ends and calls it once itself. incallResize, enteredAlready and
' disableTabClick stop the resize and tab handlers from re-entering when a handler changes sizes
' or the selected tab.
Imports AxWindowsControlLibrarySyrenia1
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports WindowsControlLibrarySyrenia1

Partial Friend Class frmSample
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Static enteredAlready flag blocks re-entry, because setting Me.Width here raises Resize,
    ''' which reaches this method again through Form_Resize. The flag is cleared only at the end.
    ''' </summary>
    Public Sub adaptSize()
        Static enteredAlready As Boolean

        If enteredAlready Or WindowState = FormWindowState.Minimized Then Exit Sub

        ' While another child window is maximized in the parent, a window that is not itself
        ' maximized keeps its layout.
        If mdiDendro.someCWindowMaximizedNow And WindowState <> FormWindowState.Maximized Then Exit Sub

        enteredAlready = True

        If WindowState = FormWindowState.Normal Then
            SSTab1.Top = 0
            ' When windows cascade, a normal window is pinned to the left edge and widened to the
            ' parent's width minus a margin, but never below minimumFrameSize.
            If mdiDendro.windowsCascading Then
                Me.Left = 0
                Dim niceWidth = Math.Max(minimumFrameSize, mdiDendro.Width - niceMdiDendroWidthMargin)
                If Me.Width <> niceWidth Then Me.Width = niceWidth
            End If
            SSTab1.Height = Me.ClientSize.Height - SSTab1.Top - 17

        ElseIf WindowState = FormWindowState.Maximized Then
            ' In maximized state the tab control is moved down 20 pixels. Both states leave 17
            ' pixels below it.
            SSTab1.Top = 20
            SSTab1.Height = Me.ClientSize.Height - SSTab1.Top - 17
        End If
        SSTab1.Width = Me.Width - 7

        ' Tab 0 holds only the report box; other tabs hold the plot and its scrollers.
        If SSTab1.SelectedIndex = 0 Then
            ' The report box is never shorter than 70 pixels, even in a very small window.
            txtReport.Height = Math.Max(70, (SSTab1.ClientSize.Height - txtReport.Top - 30))
            txtReport.Width = SSTab1.Width - 33
            txtReport.Left = 3
            txtReport.Visible = True
        Else
            txtReport.Visible = False
            ' Collection plots get a vertical scroller placed right of pBox, so 15 more pixels are
            ' reserved (35 or 55 instead of 20 or 40). Right-aligned tabs take another 20.
            If myRingchain.plotCollectionMembers Then
                pBox.Width = SSTab1.Width - IIf(frmPlotWinSet.p_TabAlignment = TabAlignment.Right, 55, 35)
                VScroller.Left = pBox.Left + pBox.Width
                VScroller.Top = pBox.Top
            Else
                pBox.Width = SSTab1.Width - IIf(frmPlotWinSet.p_TabAlignment = TabAlignment.Right, 40, 20)
            End If
            HScroller.Width = pBox.Width
            lblReference.Width = SSTab1.Width - lblReference.Left - 7
            lblOlderTimes.Left = SSTab1.Width - lblOlderTimes.Width - 33
        End If
        Call upd_Caption()
        enteredAlready = False
    End Sub

    ''' <summary>
    ''' Button 0 calls with Index 0 (increase) and button 1 with Index 1 (decrease). A right click
    ''' asks for a slow step of a tenth of a gap instead of a jump to the next ladder value.
    ''' </summary>
    Private Sub cmdTimeScale0_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdTimeScale0.MouseDown
        Dim zoomSlow As Boolean = eventArgs.Button = System.Windows.Forms.MouseButtons.Right
        Call cmdTimeScale_Click(0, zoomSlow)
    End Sub
    Private Sub cmdTimeScale1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdTimeScale1.MouseDown
        Dim zoomSlow As Boolean = eventArgs.Button = System.Windows.Forms.MouseButtons.Right
        Call cmdTimeScale_Click(1, zoomSlow)
    End Sub
    ''' <summary>
    ''' Moves the selected curve's years-per-length along a ladder of preset values. "increase"
    ''' moves to a smaller value and "decrease" to a larger one. Index -1 only rewrites the scale
    ''' label.
    ''' </summary>
    Private Sub cmdTimeScale_Click(ByVal Index As Integer, ByVal zoomSlow As Boolean)
        'zoomSlow = Button 2
        Dim p_timeScale(27) As Integer
        Dim increase, decrease, valueIx As Boolean
        Dim f, readValue, g As Integer
        Dim pvCurve As Single
        increase = (Index = 0) : decrease = (Index = 1)

        ' pvCurve starts as the scale currently in use for the selected curve type.
        pvCurve = sayYearsPerLng()

        If Index = -1 Then
            lblScaleInfo.Text = "Relative time scale 1:" & Trim(CInt(pvCurve))
            Exit Sub
        End If
        ' The ladder fills indices 1 to 27 in ascending order. The searches below rely on that
        ' order, so SMAX must keep its place between 75 and 125.
        g = 1
        p_timeScale(g) = 1 : g = g + 1 '/1
        p_timeScale(g) = 2 : g = g + 1 '/2
        p_timeScale(g) = 3 : g = g + 1 '/3
        p_timeScale(g) = 4 : g = g + 1 '/4
        p_timeScale(g) = 5 : g = g + 1 '/5
        p_timeScale(g) = 6 : g = g + 1 '/6
        p_timeScale(g) = 7 : g = g + 1 '/7
        p_timeScale(g) = 8 : g = g + 1 '/8
        p_timeScale(g) = 10 : g = g + 1 '/10
        p_timeScale(g) = 12 : g = g + 1 '/12
        p_timeScale(g) = 14 : g = g + 1 '/14
        p_timeScale(g) = 16 : g = g + 1 '/16
        p_timeScale(g) = 20 : g = g + 1 '/20
        p_timeScale(g) = 24 : g = g + 1 '/24
        p_timeScale(g) = 30 : g = g + 1 '/30
        p_timeScale(g) = 40 : g = g + 1 '/40
        p_timeScale(g) = 50 : g = g + 1 '/50
        p_timeScale(g) = 75 : g = g + 1 '/75
        p_timeScale(g) = SMAX : g = g + 1
        p_timeScale(g) = 125 : g = g + 1 '/125
        p_timeScale(g) = 150 : g = g + 1 '/150
        p_timeScale(g) = 175 : g = g + 1 '/175
        p_timeScale(g) = 250 : g = g + 1 '/250
        p_timeScale(g) = 375 : g = g + 1 '/375
        p_timeScale(g) = 500 : g = g + 1 '/500
        p_timeScale(g) = 750 : g = g + 1 '/750
        p_timeScale(g) = 1000 : g = g + 1 '/1000

        With Me
            ' g ends one past the last filled slot, so it is stepped back to 27, the index of the
            ' top value.
            g = g - 1
            readValue = CInt(pvCurve) : valueIx = False
            ' Off the ladder, a value moves only toward it, clamped to the nearest end. For
            ' example, 0.5 with decrease becomes 1, while 0.5 with increase is left as it is.
            If pvCurve < p_timeScale(1) Or pvCurve > p_timeScale(g) Then
                If pvCurve < p_timeScale(1) And decrease Then pvCurve = p_timeScale(1)
                If pvCurve > p_timeScale(g) And increase Then pvCurve = p_timeScale(g)
            Else
                ' At the ladder's ends, a step further off it is ignored: 1 with increase, or 1000
                ' with decrease.
                If Not ((Math.Abs(pvCurve - p_timeScale(1)) < 0.1 And increase) Or (Math.Abs(pvCurve - p_timeScale(g)) < 0.1 And decrease)) Then
                    Dim sRd, lastCorrect, newCorrect, diff As Integer
                    Dim newDiff As Single
                    sRd = 0
                    ' readValue is the rounded scale. On an exact match, increase takes the
                    ' previous entry and decrease the next. For example, 10 (index 9) goes to 8 or
                    ' 12. lastCorrect and newCorrect bracket the gap a slow step uses.
                    For f = 1 To g
                        If readValue = p_timeScale(f) And Not (increase And f = 1) Then
                            valueIx = True
                            If increase Then
                                sRd = f - 1 : lastCorrect = f - 1 : newCorrect = f
                            Else
                                sRd = f + 1 : lastCorrect = f : newCorrect = f + 1
                            End If
                            Exit For
                        End If
                    Next f
                    ' Without an exact match, the first entry above readValue gives the bracketing
                    ' pair. For example, 9 lies between 8 and 10: increase snaps to 8 and decrease
                    ' to 10.
                    If Not valueIx Then
                        For f = 2 To g
                            If readValue < p_timeScale(f) Then
                                lastCorrect = f - 1 : newCorrect = f
                                Exit For
                            End If
                        Next f
                        If increase Then
                            sRd = lastCorrect
                        Else
                            sRd = newCorrect
                        End If
                    End If
                    ' A slow step moves a tenth of the bracketing gap. For example, at exactly 10,
                    ' increase uses the gap 8 to 10 and gives 9.8, and decrease uses the gap 10 to
                    ' 12 and gives 10.2.
                    If Not zoomSlow Then
                        pvCurve = p_timeScale(sRd)
                    Else
                        diff = p_timeScale(newCorrect) - p_timeScale(lastCorrect)
                        newDiff = (IIf(increase, -1, 1) * diff) / 10
                        pvCurve = pvCurve + newDiff
                    End If
                End If
            End If
        End With
        ' The new scale is stored and the plot refreshed even when no step was taken, such as at a
        ' blocked end.
        Call setYearsPerLng(pvCurve)
        timeScaleChg = True
        Call doRefreshCmd(False)
        If Not inModalMode Then pBox.Focus()
    End Sub

    ''' <summary>
    ''' Writes the scale label and the one per-curve field chosen by the same three-way
    ''' selectedCurve test used by the fit and step code. Ring-norm curves, blockwise curves and
    ''' correlation curves each keep their own value.
    ''' </summary>
    Private Sub setYearsPerLng(ByVal yearsPerLng As Single)
        lblScaleInfo.Text = "Relative time scale 1:" & timeScaleTxt(yearsPerLng)
        If selectedCurve(curveSelection.eRINGNORMSELECTED) Then
            yearsPerLngGrowthCurves = yearsPerLng
        ElseIf selectedCurve(curveSelection.eBLOCKWISESELECTED) Then
            yearsPerLngBlockwise = yearsPerLng
        Else
            yearsPerLngCorrCurves = yearsPerLng
        End If
    End Sub

    Private Sub cmdFitToScreen_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdFitToScreen.Click
        cmdFitToScreen_Click()
    End Sub

    ''' <summary>
    ''' Chooses the years-per-length so the whole curve spans pBox.Width minus 5 pixels, using 67 /
    ''' (pixels / years). For example, a width of 505 and 100 years give 67 / 5 = 13.4. Any run-time
    ''' error leaves the method silently.
    ''' </summary>
    Private Sub cmdFitToScreen_Click()
        On Error GoTo proc_err
        Dim fittingLng As Integer = myRingchain.dWn
        ' Growth curves use dWn, falling back to the ring count when dWn is 0.
        If fittingLng = 0 Then fittingLng = myRingchain.rings

        If selectedCurve(curveSelection.eRINGNORMSELECTED) Then
            yearsPerLngGrowthCurves = CSng(67 / ((pBox.Width - 5) / fittingLng))
        ElseIf selectedCurve(curveSelection.eBLOCKWISESELECTED) Then
            yearsPerLngBlockwise = CSng(67 / ((pBox.Width - 5) / CDbl(refUniqueEndIx - refUniqueStartIx + 1)))
        Else
            yearsPerLngCorrCurves = CSng(67 / ((pBox.Width - 5) / yearsInCorrAndTTest))
        End If

        timeScaleChg = True
        lblScaleInfo.Text = "Relative time scale 1:" & Trim(CInt(sayYearsPerLng))
        Call initialPlot()
        If Not inModalMode Then pBox.Focus()
        Exit Sub
proc_err:
        Exit Sub
    End Sub

    Public Sub refreshMe()
        doRefreshCmd(False)
    End Sub


    '*******************End Methods******************
    '*******************Functions********************
    Public Function currentWoodType() As seasonWoodTypeT
        ' Early or late wood is reported only when late-wood data exists, tab 1 is showing and the
        ' selector is visible. In every other case, including when neither radio button is
        ' checked, the full ring is used.
        If myRingchain.lateWoodAvailable AndAlso SSTab1.SelectedIndex = 1 AndAlso fraSelectSeasonWood.Visible() Then
            If rdSeasonEarly.Checked Then Return seasonWoodTypeT.eEARLYWOOD
            If rdSeasonLate.Checked Then Return seasonWoodTypeT.eLATEWOOD
        End If
        Return seasonWoodTypeT.eFULLRING
    End Function

    '*******************End Functions****************

    Public Sub updateTimeDirectionInfo()
        Dim txt1 As String = "--> older times -->"
        Dim txt2 As String = "--> later times -->"

        ' When the oldest years are plotted to the right, the scroller runs normally. Otherwise it
        ' is mirrored with RightToLeft to match the reversed axis.
        If p_plotOldestToRight Then
            lblOlderTimes.Text = txt1
            HScroller.RightToLeft = Windows.Forms.RightToLeft.No
        Else
            lblOlderTimes.Text = txt2
            HScroller.RightToLeft = Windows.Forms.RightToLeft.Yes
        End If
        Call upd_Caption()
    End Sub
    Private Sub frmSample_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' Activation is ignored while the form is closing or during the parent's latency period.
        If formInfo.nowClosing Then Exit Sub
        If mdiDendro.latencyTime() Then Exit Sub
        mdiDendro.tellFormActivated(formInfo, False)

        If WindowState = FormWindowState.Maximized Then Call upd_Caption()

        showWoodTypeSelection(selectedWoodType)

        Dim lookForNewRefChain As Boolean = True
        ' justLoaded is set at the end of Load, so only the first activation after loading skips
        ' the search for a new reference chain.
        If justLoaded Then
            lookForNewRefChain = False
            justLoaded = False
        End If
        ' Without a reference there is no correlation to show, so the offset box and the
        ' correlation display are left unchanged.
        If mdiDendro.refChain Is Nothing Then Exit Sub
        txtOffset.Visible = Not formInfo.isCurrentReference
        Call Calc_Display_CorrCoff(lookForNewRefChain)

    End Sub
    Public Sub updateSortByTTestCheckbox()
        ' The checkbox mirrors the global selector for the current p_sortBy entry.
        chkSortByTTest.Checked = selectorsGlobal(p_sortBy).doSortByTTest
    End Sub

    Private Sub Form_Initialize_Renamed()
        Call initFormInfo()
        Me.MdiParent = mdiDendro
        curveheight = 1
        separateCurves = 5
        plotNormalizedCurves = True
    End Sub
    ''' <summary>
    ''' The defaults 30 and 10 are assigned before parsing, so a parse error jumps to proc_err and
    ''' keeps them. If only the distance fails, the parsed length stays and the distance stays 10.
    ''' Lengths below 10 become 10 and distances below 1 become 1.
    ''' </summary>
    Public Sub getBlockProperties(ByRef blockLng As Integer, ByRef blockDist As Integer)
        On Error GoTo proc_err
        blockLng = 30
        blockDist = 10
        blockLng = CInt(txtBlockLng.Text)
        If blockLng < 10 Then blockLng = 10
        blockDist = CInt(txtBlockDist.Text)
        If blockDist < 1 Then blockDist = 1
proc_err:
    End Sub
    Private Sub frmSample_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim dtren, deLatetren As eDETRENDED
        Dim f As Integer

        ' Any error shows a message and jumps to noError, so the flags are still reset and the
        ' finishing steps still run.
        On Error GoTo initializeSampleErr

        If formInfo.nowClosing Then MsgBox("load when closing?") : Exit Sub
        If formLoading Then Exit Sub
        ' formLoading both blocks re-entry into Load and makes Form_Resize return early while
        ' sizes are being set below.
        formLoading = True
        With Me
            .Left = 0 : .Top = 0
        End With
        lblLicenseInfo.Text = "CDendro licensed for " & frmRegister.regUserId

        With formInfo
            .menuHeight = properFormHeight(Me, 0)
            If mdiDendro.NoWindowsCascading Then
                ' Without cascading, the height fills the parent minus its menu, this form's menu
                ' and a margin, with 500 as the minimum.
                .heightWanted = Math.Max(mdiDendro.Height - mdiDendro.mainMenuHeight() - .menuHeight - niceMdiDendroHeightMargin, 500)
            Else
                .heightWanted = 500
            End If
            Me.Height = .heightWanted
        End With
        Me.Width = Math.Max(minimumFrameSize, mdiDendro.Width - niceMdiDendroWidthMargin)
        yearsPerLngGrowthCurves = 5
        yearsPerLngBlockwise = 5
        Me.Text = myCaption
        plotNormalizedCurves = True
        txtBlockStart.Text = "0"
        txtBlockLng.Text = CStr(dBlockLng)
        txtBlockDist.Text = CStr(dBlockDist)
        chkYounger.Checked = True
        chkShowSameTrend.Checked = p_showSameTrendByDefault
        With HScroller
            .Minimum = 0
            ' A WinForms scrollbar can only reach Maximum - LargeChange + 1 by user action, so
            ' this range makes SMAX the largest reachable value.
            .Maximum = SMAX + .LargeChange - 1
        End With
        Call upd_Caption()

        mdiDendro.registerAndPlaceWindow(formInfo)

        Dim enabled As Boolean
        ' Both "add to collection" buttons are enabled only when a target collection exists.
        enabled = Not getTargetCollection() Is Nothing
        cmdAddToCollection.Enabled = enabled
        cmdAddToCollection2.Enabled = enabled
        Call setHeader(myRingchain.decHeader, False)
        openReport(True)

        dtren = eDETRENDED.eNODETREND
        deLatetren = eDETRENDED.eNODETREND

        ' A ring chain created as a block of another chain inherits its parent's detrending
        ' requests. Any other chain starts with no detrending.
        If myRingchain.createdAsBlockOfRingchain Then
            dtren = myRingchain.myParentRingChain.detrendRequestRW
            deLatetren = myRingchain.myParentRingChain.detrendRequestNorm
        End If
        myRingchain.selectDeTrendForRW(dtren)
        myRingchain.detrendRequestNorm = deLatetren

        txtBlockLngCurve.Text = p_blockLengthCurve.ToString
        txtBlockDistCurve.Text = p_blockDistCurve.ToString

        showMeanV = True : showStdDev = True : showRefMeanV = True : showRefStdDev = True

        If Not mdiDendro.refChain Is Nothing Then setShowStdDev(False)

        ' Vertical rulers start on when the reference window has them on.
        If mdiDendro.refChain IsNot Nothing AndAlso mdiDendro.refChain.frm IsNot Nothing AndAlso mdiDendro.refChain.frm.chkVerticalRulers.Checked Then chkVerticalRulers.Checked = True

        chkIndividualWidthScaling.Checked = individualRingWidthScaling
        Call updateSortByTTestCheckbox()
        GoTo noError
initializeSampleErr:
        MsgBox("Form-load error for sample:" & vbCrLf & Err.Description)
noError:
        Call updateTimeDirectionInfo()
        formInfo.IAmLoaded = True
        formLoading = False

        ' Form_Resize is called only now, after formLoading is cleared, because it returns early
        ' while loading.
        Call Form_Resize()

        justLoaded = True
        formInfo.updateMyNameInWindowsList()

        Dim sum As Single
        If Not myRingchain Is Nothing Then
            If myRingchain.rings > 0 Then
                sum = 0
                ' Ring widths are summed over indices 1 to rings. The label is skipped when there
                ' is no ring chain or it has no rings.
                For f = 1 To myRingchain.rings
                    sum = sum + myRingchain.rW_Value(f)
                Next f
                lblSumRW.Text = "SumRw:" & CRound(sum, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when the user presses Cancel in the prompt. The prompt appears only for
    ''' unsaved data that is not part of a collection. The message names the core id, when present,
    ''' then the file name without its path.
    ''' </summary>
    Private Function cancelCloseOperation(ByVal msgBoxHeader As String) As Boolean
        Dim cancel As Boolean = False
        Dim msg2, msg As String
        msg2 = ""
        If formInfo.unSaved And Not myRingchain.sonOfCollection Then
            msg = ""
            If myRingchain.coreId <> "" Then
                msg = myRingchain.coreId & " of "
            End If
            msg = msg & removePath(myRingchain.fullFileName, msg2)
            If vbCancel = MsgBox("Ignore unsaved data in " & msg & "?", MsgBoxStyle.Question + MsgBoxStyle.OKCancel, msgBoxHeader) Then cancel = True
        End If
        cancelCloseOperation = cancel
    End Function
    Private Sub frmSample_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim fType As fileTypeT
        Dim X As CloseReason = eventArgs.CloseReason

        On Error GoTo C1

        ' A close that does not come from the parent closing is cancelled when this window is not
        ' the active child, unless the parent allows killing all windows. The unsaved-data prompt
        ' still follows.
        If X <> CloseReason.MdiFormClosing And Not (Me Is mdiDendro.ActiveMdiChild) And Not mdiDendro.allowKillAllWindows Then
            Cancel = True
        End If
        fType = myRingchain.fType
        If cancelCloseOperation("Closing current sample") Then Cancel = True
        ' A maximized window that will close is hidden and detached from its parent first.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized And Not Cancel Then
            Me.Hide() : Me.Parent = Nothing
        End If
' Errors jump here, so any cancel decided before the error still takes effect.
C1:
        If Cancel Then eventArgs.Cancel = True
    End Sub

    Private Sub frmSample_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        formInfo.IAmLoaded = False
        formInfo.nowClosing = True
        ' The parent's reference pointers are cleared before myRingchain is released, and
        ' setAllShowStdDev runs only after the reference is gone.
        If formInfo.isCurrentReference Then mdiDendro.refChain = Nothing
        If formInfo.isCurrentReferenceSecondary Then mdiDendro.refChainSecondary = Nothing
        myRingchain.frm = Nothing
        If formInfo.isCurrentReference Then Call setAllShowStdDev()
        myRingchain = Nothing

        mdiDendro.unregisterWindow(formInfo)
        ' When successive addition was requested, closing this window resumes adding members on
        ' the source form.
        If requestContinuedAddition AndAlso Not sourceForSuccessiveAddition Is Nothing Then
            sourceForSuccessiveAddition.cmdTryAddMembers_Click(False)
        End If

        close_UnUsed_decadalfiles()

        frmOffset.checkTerminateSuccessiveAdditionMode()
    End Sub
    ''' <summary>
    ''' The window state seen at the previous resize, used to detect a restore to Normal.
    ''' </summary>
    Dim formerWindowState As FormWindowState
    Public Sub frmSample_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        If formInfo.IAmLoaded Then
            ' WindowState 0 is Normal. Only a change from Maximized or Minimized to Normal tells
            ' the parent again that this form is active.
            If Me.WindowState = 0 And formerWindowState <> 0 Then
                mdiDendro.tellFormActivated(formInfo, True)
            End If
            Call Form_Resize()
            formerWindowState = Me.WindowState
        End If
    End Sub
    ''' <summary>
    ''' incallResize stops Form_Resize from re-entering when adaptSize changes the form's size.
    ''' </summary>
    Dim incallResize As Boolean
    Public Sub Form_Resize()
        On Error GoTo proc_Err

        If formLoading Or incallResize Then Exit Sub
        ' While a window on top is maximized, non-maximized windows keep their layout.
        If WindowState <> FormWindowState.Maximized AndAlso mdiDendro.winOnTopMaximized Then Exit Sub
        If WindowState = FormWindowState.Maximized Or WindowState = FormWindowState.Normal Then

            incallResize = True
            Call adaptSize()
        End If

        ' Scales that are still 0 get defaults. Correlation curves use the same 67-based fit
        ' formula as cmdFitToScreen over dWn. Blockwise curves use the reference span length, or 5
        ' when there is no span.
        If yearsPerLngCorrCurves = 0 Then yearsPerLngCorrCurves = CSng(67 / ((pBox.Width - 5) / myRingchain.dWn))
        If yearsPerLngBlockwise = 0 Then If refUniqueEndIx > 0 Then yearsPerLngBlockwise = refUniqueEndIx - refUniqueStartIx + 1 Else yearsPerLngBlockwise = 5
' The normal path also falls through this label, so incallResize is cleared on every exit.
proc_Err:
        incallResize = False
    End Sub

    Private Sub Form_Terminate_Renamed()
    End Sub
    '*******************End Event Procedures******************
    Public Sub setCurveDisplay()
        ' When both the sample and the reference are dated, the wanted offset is the difference of
        ' their years. For example, reference 1800 and sample 1790 give 10.
        If myRingchain.dated And Not (mdiDendro.refChain Is Nothing) Then
            If mdiDendro.refChain.dated Then
                offsetIsWanted = True
                offsetWanted = mdiDendro.refChain.yearDated - myRingchain.yearDated
            End If
        End If

        initializeTab(1)
    End Sub
    Dim inTabReEntry As Boolean

    Private Sub SSTab1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab1.SelectedIndexChanged
        Static oldTabIndex As Short = CShort(SSTab1.SelectedIndex)
        ' disableTabClick is set while initializeTab changes the tab itself, so that programmatic
        ' change does not run initialization a second time.
        If disableTabClick Or inTabReEntry Then Exit Sub

        initializeTab(SSTab1.SelectedIndex)
        oldTabIndex = SSTab1.SelectedIndex
    End Sub

    ''' <summary>
    ''' Selects newTab when it is not already selected. Tab 1, the plot tab, lays out, processes
    ''' pending events, recalculates the correlation, replots, shows the reference line and takes
    ''' focus. Other tabs only lay out.
    ''' </summary>
    Private Sub initializeTab(ByRef newTab As Short)
        If newTab <> Me.SSTab1.SelectedIndex Then
            disableTabClick = True
            Me.SSTab1.SelectedIndex = newTab
            disableTabClick = False
        End If

        If SSTab1.SelectedIndex = 1 Then
            Call adaptSize()
            syrenia_DoEvents(0)
            Call calcCorrAndRefresh()
            Call initialPlot()
            Call tellReference(True)
            If Not inModalMode Then pBox.Focus()
        Else
            Call adaptSize()
        End If
    End Sub
    Private Sub txtBlockStart_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBlockStart.TextChanged
        ' Text that is not digits is reset to "0" with a beep.
        If Not (isDigits(txtBlockStart.Text)) Then
            txtBlockStart.Text = "0" : Call BeepNow()
        End If

    End Sub

    Private Sub txtBlockLng_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBlockLng.TextChanged
        On Error GoTo BadValues
        ' Empty text is accepted without changing dBlockLng. Text that is not digits, or that
        ' fails conversion, resets both the box and dBlockLng to 50.
        If txtBlockLng.Text <> "" Then
            If Not (isDigits(txtBlockLng.Text)) Then
                GoTo BadValues
            Else
                dBlockLng = CInt(txtBlockLng.Text)
            End If
        End If
        Exit Sub
BadValues:
        txtBlockLng.Text = "50" : dBlockLng = 50 : Call BeepNow()
    End Sub

    Private Sub txtBlockDist_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBlockDist.TextChanged
        On Error GoTo BadValues
        If txtBlockDist.Text <> "" Then
            If Not (isDigits(txtBlockDist.Text)) Then
                ' Text that is not digits resets the box to "0" but leaves dBlockDist at its last
                ' valid value.
                txtBlockDist.Text = "0" : Call BeepNow()
            Else
                dBlockDist = CInt(txtBlockDist.Text)
            End If
        End If
        Exit Sub
BadValues:
        txtBlockDist.Text = "0" : Call BeepNow()
    End Sub

    Private Function validateBlockData() As Boolean
        On Error GoTo ErrorOccured
        Dim start, length, dist As Integer
        ' When any field is not digits, the If is skipped and control falls into the error
        ' message. Cancelling the overlap warning returns False without a message.
        If isDigits(txtBlockStart.Text) And isDigits(txtBlockLng.Text) And isDigits(txtBlockDist.Text) Then
            start = CInt(txtBlockStart.Text) : length = CInt(txtBlockLng.Text) : dist = CInt(txtBlockDist.Text)
            ' The length is clipped to fit the sample. For example, with dWn 100, start 80 and
            ' length 30, the test gives 110 > 100, so the length becomes 20.
            If start + length > myRingchain.dWn Then length = myRingchain.dWn - start
            If length < p_minOverlap Then
                If MsgBox("Warning! Blocklength less than minimum overlap!", MsgBoxStyle.Question + MsgBoxStyle.OKCancel) = MsgBoxResult.Cancel Then Exit Function
            End If
            ' The clipped length is written back, so callers must re-read the box.
            txtBlockLng.Text = CStr(length)
            Return True
        End If
ErrorOccured:
        MsgBox("Bad block values") : Err.Clear()
        Exit Function
    End Function
    Private Sub cmdDoSBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDoSBlock.Click
        Dim start, lng As Integer
        Dim yIsWanted As Boolean

        On Error GoTo writingError

        ' Block correlation needs a reference chain.
        If mdiDendro.refChain Is Nothing Then Exit Sub
        If isDigits(txtBlockStart.Text) Then
            start = CInt(txtBlockStart.Text)
        Else
            Call BeepNow() : txtBlockStart.Focus() : Exit Sub
        End If
        If isDigits(txtBlockLng.Text) Then
            lng = CInt(txtBlockLng.Text)
        Else
            Call BeepNow() : txtBlockLng.Focus() : Exit Sub
        End If
        If Not validateBlockData() Then Exit Sub
        ' The length is read again because validateBlockData may have clipped it.
        lng = CInt(txtBlockLng.Text)
        yIsWanted = chkYounger.Checked

        Call printNewCorrReport(yIsWanted, start, lng)

        Exit Sub
writingError:
        Exit Sub
    End Sub

    Private Sub cmdDate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDate.Click
        Dim newDateValue, oldDateValue As Integer
        Dim old_yIsProposed, oldDated As Boolean

        newDateValue = myRingchain.yearDated : old_yIsProposed = myRingchain.dated
        ' An undated sample that has a proposed year offers that year as the starting value in the
        ' dating dialog.
        If Not myRingchain.dated And myRingchain.yearIsProposed Then newDateValue = myRingchain.proposedYear : old_yIsProposed = True

        oldDated = myRingchain.dated : oldDateValue = myRingchain.yearDated
        If frmDate.getNewDating(myRingchain.dated, newDateValue, "sample", old_yIsProposed) Then
            ' After the dialog, a sample that is neither dated nor proposed gets year 0.
            If myRingchain.dated Or old_yIsProposed Then myRingchain.yearDated = newDateValue Else myRingchain.yearDated = 0
            ' The sample becomes unsaved when its dated state changes, or when an already dated
            ' sample's year changes. An unsaved flag is never cleared here.
            If Not formInfo.unSaved Then formInfo.unSaved = (formInfo.unSaved Or (myRingchain.dated <> oldDated) Or (oldDated AndAlso oldDateValue <> newDateValue))
            setCmdDateCaption()
            upd_Caption(True)
            mdiDendro.enableMenues()
        End If
    End Sub
    Public Sub setCmdDateCaption()
        If myRingchain.dated Then
            cmdDate.Text = "Dated to " & myRingchain.yearDated
        Else
            cmdDate.Text = IIf(myRingchain.yearIsProposed, "Proposed year " & myRingchain.proposedYear, "Set date of youngest ring")
        End If
    End Sub

    Private Sub cmdClearReport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClearReport.Click
        Call openReport(True)
    End Sub
    Public Sub openReport(ByRef clear As Boolean)
        If clear Then txtReport.Text = ""
    End Sub
    Public Sub printReport(ByVal txt As String)
        ' The first text goes in as it is. Later texts have their trailing spaces removed and go
        ' on a new line.
        If txtReport.Text = "" Then txtReport.Text = txt Else txt = RTrim(txt) : txtReport.Text = txtReport.Text & vbCrLf & txt
    End Sub
    Private Sub tellIfCancelledOperation()
        ' The cancellation notice is appended once, and the flag is cleared so the next report
        ' does not repeat it.
        If cancelCommand Then
            txtReport.Text = txtReport.Text & "  ...the calculation was cancelled by you..." & vbCrLf & "-----------------------------------------" & vbCrLf
            cancelCommand = False
        End If
    End Sub
    Public Sub takeFocusAway()
        ' Focus errors, such as when the form is not loaded, are swallowed.
        On Error GoTo Not_Loaded
        If Not inModalMode Then cmdRefresh.Focus()
Not_Loaded:
    End Sub

    Private Sub tellReference(ByRef doShow As Boolean)
        Dim txt As String
        txt = ""
        ' The reference is named only when showing is requested, a reference exists and this
        ' sample is not itself the reference. Otherwise the label is cleared.
        If (doShow) And Not mdiDendro.refChain Is Nothing And Not formInfo.isCurrentReference Then
            txt = "Reference: " & mdiDendro.refChain.fullCoreIdent
            If mdiDendro.refChain.dated Then
                txt = txt & "  Dated to " & mdiDendro.refChain.yearDated
            End If
        End If
        lblReference.Text = txt
    End Sub

    Public Sub markCorrQualityDataAsObsolete()
        ' A new corrAndTTestId differs from any id stored with earlier correlation results, so
        ' those results no longer match.
        myRingchain.corrAndTTestId = myRingchain.corrAndTTestId + 1
    End Sub
End Class
