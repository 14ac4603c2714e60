' Event handlers for the sample form's scrolling, skeleton plot, detrending and block-correlation
' controls, plus a statistics summary. Most handlers check input, store it in myRingchain or the
' p_ settings, and then redraw through cmdRefresh_Click, doRefreshCurves or doRefreshCmd.
' Detrending choices travel in a deTrendingMessage: getCurrentDeTrend fills one from myRingchain,
' and takeCareOfDeTrendApplyCommand writes one back, so a field added to the message must be
' handled in both. Several checkbox handlers test formInfo.IAmLoaded first, so state changes made
' before the form is loaded cause no refresh. Skeleton critical levels are edited as whole-number
' percentages but stored as fractions.
Option Strict Off
Option Explicit On
Partial Friend Class frmSample
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    'When set to false in the lightbulb timer event the distracting paints dont happens

    Public WithEvents chkSortByTTest As System.Windows.Forms.CheckBox
    Public WithEvents chkCorrCHighPos As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Screen position paired with a relative year; not used by any code in this file.
    ''' </summary>
    Private Structure matchData
        Public xPos As Integer
        Public yPos As Integer
        Public relYear As Integer
    End Structure

    ''
    '' What to show in Y-scale of the graph.
    ''

    Enum curveSelection
        ''' <summary>
        ''' Numbering starts at 1, so a zero value of this type matches no selection.
        ''' </summary>
        eRINGNORMSELECTED = 1
        eCORRFUNCSELECTED = 2
        eTTESTFUNCSELECTED = 3
        eBLOCKWISESELECTED = 4
    End Enum

#End Region

    ''' <summary>
    ''' Only ThumbTrack and EndScroll redraw, so the curves follow the thumb while it is dragged;
    ''' First and Last are ignored.
    ''' </summary>
    Private Sub HScroller_Scroll(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles HScroller.Scroll

        ' Any runtime error in the handler jumps to L1, which ends the handler without reporting
        ' the error.
        On Error GoTo L1
        Dim a As Integer

        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.Last
                'Do nothing
            Case System.Windows.Forms.ScrollEventType.First
                'Do nothing
            Case System.Windows.Forms.ScrollEventType.ThumbTrack
                ' Focus goes back to the picture box unless a modal dialog is up, so keyboard
                ' input keeps reaching the plot.
                If Not inModalMode Then pBox.Focus()
                ' disableScroll lets code move the scroller without a redraw on every scroll
                ' event.
                If disableScroll = False Then doRefreshCurves(True)
            Case System.Windows.Forms.ScrollEventType.EndScroll
                If Not inModalMode Then pBox.Focus()
                If disableScroll = False Then doRefreshCurves(True)
        End Select

        Exit Sub
L1:
        a = 0

    End Sub

    ''' <summary>
    ''' Same handling as the horizontal scroller, minus the error trap.
    ''' </summary>
    Private Sub VScroller_Scroll(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles VScroller.Scroll
        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.ThumbTrack
                If Not inModalMode Then pBox.Focus()
                If disableScroll = False Then doRefreshCurves(True)
            Case System.Windows.Forms.ScrollEventType.EndScroll
                If Not inModalMode Then pBox.Focus()
                If disableScroll = False Then doRefreshCurves(True)
        End Select
    End Sub


    ''' <summary>
    ''' Paints requested elsewhere through paintRequest are done here, but only while the tab at
    ''' index 1 of SSTab1 is selected.
    ''' </summary>
    Private Sub timPainter_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timPainter.Tick
        ' Static, so it keeps its value between ticks and blocks a new refresh while one is still
        ' running.
        Static modal As Boolean

        '   ** If we are onscreen and do not have a request from within a paint event then check for paints.
        If paintRequest And (Not modal) And SSTab1.SelectedIndex = 1 Then
            ' Cleared before refreshing, so a request raised during the refresh is kept for the
            ' next tick rather than lost.
            paintRequest = False '   ** Coming from a Non-Paint event so require another.
            modal = True            '   ** Set busy in a paint event
            doRefreshCmd(False)          '   ** Cause event.
            modal = False       '   ** Must come through unless somehow hung in the DoRefresh.
        End If
    End Sub

    ''' <summary>
    ''' Redraws first, then shows the parameter frame only when the plot is on and
    ''' p_showSkeletonParameters allows it.
    ''' </summary>
    Private Sub chkSkeletonPlot_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSkeletonPlot.CheckStateChanged

        Dim frameTop As Integer
        Call cmdRefresh_Click(cmdRefresh, New System.EventArgs())
        fraSkeleton.Visible = chkSkeletonPlot.Checked
        fraSkeleton.Visible = (chkSkeletonPlot.Checked And p_showSkeletonParameters)
        ' Frame top follows the checkbox, 50 units higher. Example: fraRWDisplay.Top 100 and
        ' chkSkeletonPlot.Top 200 give 250; if fraCrossFunc is visible with its bottom at 300, the
        ' frame moves down to 303 so they do not overlap.
        frameTop = fraRWDisplay.Top + chkSkeletonPlot.Top - 50
        If fraCrossFunc.Visible Then
            frameTop = Math.Max(frameTop, fraCrossFunc.Top + fraCrossFunc.Height + 3)
        End If
        With fraSkeleton
            .Top = frameTop
            ' Right edge of the frame touches the left edge of fraRWDisplay.
            .Left = fraRWDisplay.Left - .Width
        End With

        ' The textboxes are filled from the p_ defaults on the first show only, so later toggles
        ' keep the user's edits.
        If chkSkeletonPlot.Checked And firstShowOfSkeletonPlot Then
            ' Update textboxes for parameters, but only if they are visible.
            ' In that case updates them with the corresponding label.
            If p_showSkeletonParameters Then
                txtSkeletonFilterFrameWidth.Text = p_skeletonFilterWidth.ToString
                txtSkeletonNeighboursFrameWidth.Text = p_skeletonNeighboursWidth.ToString
                txtSkeletonCriticalLevelPercentNarrow.Text = p_skeletonCriticalLevelPercentNarrow.ToString
                txtSkeletonCriticalLevelPercentWide.Text = p_skeletonCriticalLevelPercentWide
            End If
            firstShowOfSkeletonPlot = False
        End If
    End Sub

    Private Sub btnSkeletonUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSkeletonUpdate.Click
        skeletonUpdate()
    End Sub

    ''' <summary>
    ''' Re-runs the skeleton update so the reference choice takes effect at once, once the form is
    ''' loaded.
    ''' </summary>
    Private Sub chkUseParamForReference_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseParamForReference.CheckedChanged
        If Not formInfo.IAmLoaded Then Exit Sub
        skeletonUpdate()
    End Sub

    ''' <summary>
    ''' Reads, range-checks and applies the four skeleton parameters, then forces a recalculation
    ''' and redraw. It stops at the first value that checkForIntegerInTextbox rejects, and in that
    ''' case none of the four are stored.
    ''' </summary>
    Private Sub skeletonUpdate()
        Dim filterWidth As Integer
        Dim neighbourWidth As Integer
        Dim criticalLevelPercentNarrow As Integer
        Dim criticalLevelPercentWide As Integer

        ' Current project values are the starting values handed to the checks.
        filterWidth = myRingchain.mySkeleton.skeletonFilterWidth
        neighbourWidth = myRingchain.mySkeleton.skeletonNeighboursWidth
        ' Stored levels are fractions, edited as percent: 0.75 becomes 75. Assigning the Double to
        ' an Integer rounds it.
        criticalLevelPercentNarrow = myRingchain.mySkeleton.skeletonCriticalLevelNarrow * 100#
        criticalLevelPercentWide = myRingchain.mySkeleton.skeletonCriticalLevelWide * 100#

        ' Filter width may range from 0 to the number of rings.
        If Not checkForIntegerInTextbox(txtSkeletonFilterFrameWidth,
                                        filterWidth, 0, myRingchain.rings, True, True) Then
            Exit Sub
        End If

        ' A width of 1 is rejected even though it is in range: the box is set to 10 and nothing is
        ' applied until the user presses update again.
        If filterWidth = 1 Then
            txtSkeletonFilterFrameWidth.Text = "10"
            BeepNow()
            Exit Sub
        End If

        ' Neighbour width 3 to 25, narrow level 10 to 200 percent, wide level 10 to 300 percent.
        If Not checkForIntegerInTextbox(txtSkeletonNeighboursFrameWidth,
                                            neighbourWidth, 3, 25, True, True) Then
            Exit Sub
        End If

        If Not checkForIntegerInTextbox(txtSkeletonCriticalLevelPercentNarrow,
                                            criticalLevelPercentNarrow, 10, 200, False, False) Then
            Exit Sub
        End If

        If Not checkForIntegerInTextbox(txtSkeletonCriticalLevelPercentWide,
                                            criticalLevelPercentWide, 10, 300, False, False) Then
            Exit Sub
        End If

        ' We are done with checks if values are acceptable. If a value was not accaptable,
        ' either a message was shown to the user or the textbox was updated with the saved
        ' correct value (if we reach this point)

        ' Update values in project (if changed).
        myRingchain.mySkeleton.skeletonFilterWidth = filterWidth
        myRingchain.mySkeleton.skeletonNeighboursWidth = neighbourWidth
        ' Back to fractions: 75 typed becomes 0.75.
        myRingchain.mySkeleton.skeletonCriticalLevelNarrow = criticalLevelPercentNarrow / 100#
        myRingchain.mySkeleton.skeletonCriticalLevelWide = criticalLevelPercentWide / 100#

        ' Cached skeleton data is dropped so that the refresh below recomputes it with the new
        ' parameters.
        myRingchain.mySkeleton.invalidateSkeletonData()

        Call cmdRefresh_Click(cmdRefresh, New System.EventArgs())

    End Sub


    Private Sub chkNoNormCurves_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNoNormCurves.CheckStateChanged
        If Not formInfo.IAmLoaded Then Exit Sub
        Call cmdRefresh_Click(cmdRefresh, New System.EventArgs())
    End Sub

    Private Sub chkskeletoncurve_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSkeletonCurve.CheckedChanged
        If Not formInfo.IAmLoaded Then Exit Sub
        Call cmdRefresh_Click(cmdRefresh, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Clicks in the skeleton parameter textboxes clear pBoxClicked, as do the three handlers
    ''' below.
    ''' </summary>
    Private Sub txtSkeletonFilterFrameWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSkeletonFilterFrameWidth.Click
        pBoxClicked = False
    End Sub

    Private Sub txtSkeletonNeighboursFrameWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSkeletonNeighboursFrameWidth.Click
        pBoxClicked = False
    End Sub

    Private Sub txtSkeletonCriticalLevelPercentNarrow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSkeletonCriticalLevelPercentNarrow.Click
        pBoxClicked = False
    End Sub

    Private Sub txtSkeletonCriticalLevelPercentWide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSkeletonCriticalLevelPercentWide.Click
        pBoxClicked = False
    End Sub


    ''' <summary>
    ''' Only puts the default values in the textboxes; they are applied when btnSkeletonUpdate is
    ''' pressed.
    ''' </summary>
    Private Sub btnSkeletonDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSkeletonDefault.Click
        txtSkeletonFilterFrameWidth.Text = p_skeletonFilterWidth.ToString
        txtSkeletonNeighboursFrameWidth.Text = p_skeletonNeighboursWidth.ToString
        txtSkeletonCriticalLevelPercentNarrow.Text = p_skeletonCriticalLevelPercentNarrow.ToString
        txtSkeletonCriticalLevelPercentWide.Text = p_skeletonCriticalLevelPercentWide.ToString
    End Sub

    Private Sub chkVerticalRuler_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVerticalRulers.CheckedChanged
        If Not formInfo.IAmLoaded Then Exit Sub
        doRefreshCurves(True)
    End Sub

    ''' <summary>
    ''' Right click clears every vertical line and asks for a full refresh through doRefreshCmd, not
    ''' just a curve redraw.
    ''' </summary>
    Private Sub chkVerticalRulers_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkVerticalRulers.MouseDown
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            ' Remove all vertical lines.
            myRingchain.verticalLinesRemove()
            doRefreshCmd(False)
        End If
    End Sub


    ''' <summary>
    ''' Sets the detrending used as the normalization basis. The order in msg is passed on only to
    ''' detrenders that use one, and then the label shows it, e.g. "name (3)".
    ''' </summary>
    Private Sub selectDetrendForNormalization(ByVal msg As deTrendingMessage)
        Dim orderString As String
        Dim normText As String
        orderString = ""
        normText = ""
        With msg
            myRingchain.detrendRequestNorm = .detrendMethodForNormalization
            If myRingchain.deTrenders(.detrendMethodForNormalization).deTrendOrderUsed Then
                myRingchain.deTrenders(.detrendMethodForNormalization).setOrder(.orderToUse, .useOldCorridorMethod)
                orderString = " (" & .orderToUse.ToString() & ")"
            End If
            lblDetrendingNameNorm.Text = myRingchain.deTrenders(.detrendMethodForNormalization).name & orderString
            ' Lets selectorDef rebuild its data for the new detrending.
            selectorDef.requestUpdate(myRingchain)

        End With
    End Sub

    ''' <summary>
    ''' Fills msg with the current detrending state. The order comes from the header's deTrend
    ''' entry, and saveInParent is offered only when the sample was opened from a collection.
    ''' </summary>
    Public Sub getCurrentDeTrend(ByRef msg As deTrendingMessage)
        With msg
            .detrendMethodForNormalization = myRingchain.detrendRequestNorm
            .detrendMethodForRW = myRingchain.detrendRequestRW
            .detrendCurveToShow = myRingchain.detrendShow
            .orderToUse = myRingchain.getDeTrendOrderFromComment(deTrendTag)
            .useOldCorridorMethod = False
            .saveInParent = Not (myRingchain.openedFromCollection Is Nothing)
        End With
    End Sub

    ''' <summary>
    ''' Applies a detrending chosen in frmDeTrend, the counterpart of getCurrentDeTrend: to the
    ''' normalization basis when msg.selectForNormalization, otherwise to the ring-width display and
    ''' the detrending curve shown, and then also to the normalization with
    ''' sameDeTrendForNormalization. A changed order is kept in the header's DeTrend property, where
    ''' getCurrentDeTrend reads it. The curves and correlations are then recalculated.
    ''' </summary>
    Public Sub takeCareOfDeTrendApplyCommand(ByVal msg As deTrendingMessage)
        Dim curveText As String = ""
        With msg
            If Not .selectForNormalization Then
                myRingchain.selectDeTrendForRW(.detrendMethodForRW)
                myRingchain.detrendShow = .detrendCurveToShow
                saidShowDeTrendingCurve = myRingchain.deTrenders(.detrendCurveToShow).deTrendingCurves
                If myRingchain.deTrenders(.detrendMethodForRW).deTrendOrderUsed Then myRingchain.deTrenders(.detrendMethodForRW).setOrder(.orderToUse, .useOldCorridorMethod)
                ' No order or curve name is set when no detrending curve is shown.
                If .detrendCurveToShow <> eDETRENDED.eNODETREND Then
                    If myRingchain.deTrenders(.detrendCurveToShow).deTrendOrderUsed Then myRingchain.deTrenders(.detrendCurveToShow).setOrder(.orderToUse, .useOldCorridorMethod)
                    curveText = "(curve: " & myRingchain.deTrenders(.detrendCurveToShow).name & ")"
                End If
                lblDetrendingNameRW.Text = myRingchain.deTrenders(.detrendMethodForRW).name & vbCrLf & curveText
                selectorDef.requestUpdate(myRingchain)
            End If
            If .selectForNormalization Or .sameDeTrendForNormalization Then selectDetrendForNormalization(msg)
            ' A negative order, or one equal to the order already in the header, leaves the header
            ' unchanged.
            If .orderToUse >= 0 AndAlso .orderToUse <> myRingchain.getDeTrendOrderFromComment(deTrendTag) Then
                myRingchain.decHeader(deTrendTag) = .orderToUse.ToString
            End If
        End With
        ' Curves are redrawn before the correlation coefficients are recalculated and shown.
        doRefreshCurves(False)
        Calc_Display_CorrCoff(False)
    End Sub

    ''' <summary>
    ''' Opens the detrending dialog for the ring-width display or the normalization basis of this
    ''' sample; the choices come back through takeCareOfDeTrendApplyCommand. "Save in parent" also
    ''' keeps the order in the header of the collection member the sample was opened from.
    ''' </summary>
    Private Sub openDeTrendDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRWDisplay.Click, grpDetrendRWDisplay.Click, grpNormDetrend.Click, lblDetrendingNameNorm.Click, lblDetrendingNameRW.Click
        Dim saveInParent As Boolean
        If frmDeTrend.getDetrendingData(myRingchain, saveInParent) AndAlso saveInParent Then
            ' A member read without header lines gets one here, as frmEditMember gives it.
            If myRingchain.openedFromMember.decHeader Is Nothing Then myRingchain.openedFromMember.decHeader = New clsTextBlock(myRingchain.openedFromCollection.myKeyHolder)
            ' The order is copied into the member's header; the collection form is marked unsaved
            ' and the menus are updated for it.
            myRingchain.openedFromMember.decHeader(deTrendTag) = myRingchain.decHeader(deTrendTag, False)
            myRingchain.openedFromCollection.frm.formInfo.unSaved = True
            mdiDendro.enableMenues()
        End If
    End Sub

    ''' <summary>
    ''' Enter is swallowed and turned into Tab, which moves focus on and so runs the Leave
    ''' validation below.
    ''' </summary>
    Private Sub txtBlockCurve_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBlockLngCurve.KeyPress, txtBlockDistCurve.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then KeyAscii = 0
        e.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then
            e.Handled = True
            System.Windows.Forms.SendKeys.Send("{tab}")
        End If
    End Sub


    ''' <summary>
    ''' Applies the block length and distance only if the length box holds digits. Length below 5 or
    ''' distance below 3 restores the stored value, puts focus back and beeps. Example: length 20
    ''' with distance 2 keeps nothing and resets the distance box.
    ''' </summary>
    Private Sub txtBlockCurve_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBlockLngCurve.Leave, txtBlockDistCurve.Leave
        Dim dist, length As Integer

        If isDigits(txtBlockLngCurve.Text) Then
            length = CInt(txtBlockLngCurve.Text)
            If length < 5 Then
                txtBlockLngCurve.Text = p_blockLengthCurve.ToString
                txtBlockLngCurve.Focus()
                Beep()
                Exit Sub
            End If
            ' Text that does not parse as an integer counts as 0 and so fails the distance check.
            If Not Integer.TryParse(txtBlockDistCurve.Text, dist) Then dist = 0
            If dist < 3 Then
                txtBlockDistCurve.Text = p_blockDistCurve.ToString
                txtBlockDistCurve.Focus()
                Beep()
                Exit Sub
            End If
            ' Both values are stored and saved only after both checks pass, then the block
            ' correlations are recomputed at the current offset.
            p_blockLengthCurve = length
            p_blockDistCurve = dist
            saveBlockLengthAndDist()
            myRingchain.blockCorrelationUpdate(offset)
            doRefreshCurves(True)
        End If
    End Sub

    Private Sub frmSample_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        mdiDendro.cascadeWindowsIfNecessary()
    End Sub

    Private Sub chkAnchorInRef_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnchorInRef.CheckedChanged
        If chkAnchorInRef.Checked Then
            ' If we select anchor in ref, we set also vertical rulers to true
            '   because a vertical ruler spanning all years is necessary
            '   for an effective use of anchoring in reference.
            chkVerticalRulers.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Both buttons build the same text. A right click copies it with the header to the clipboard;
    ''' any other button shows it in a message box with a hint about the right click.
    ''' </summary>
    Private Sub btnMath_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMath.MouseDown
        Dim text1 As String
        Dim header As String
        Dim header2 As String
        Dim text2 As String

        header = "Some math parameters"
        header2 = vbNewLine & vbNewLine & "(Right click on that command button, to copy this info to the clipboard.)"
        text2 = getMathTxt()

        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            My.Computer.Clipboard.SetText(header & vbNewLine & vbNewLine & text2)
            MsgBox("The calculations have been copied to the clipboard." & vbNewLine & "You can retrieve it by pasting it into your text editor (e.g. Ctrl-V in Notepad or Word)!")
        Else
            text1 = text2 + header2
            MsgBox(text1, , header)
        End If
    End Sub

    ''' <summary>
    ''' Builds the statistics text for three series: raw ring widths, the detrended series and the
    ''' normalized series of the selector chosen by p_sortBy. Values are rounded to two decimals.
    ''' </summary>
    Private Function getMathTxt() As String
        Dim RoriginalMean As Double
        Dim RdetrMean As Double
        Dim corr1, corr1dr As Single
        Dim sensitivity, sensitivityDetrended As Single
        Dim tempDetrWidth() As Single

        Dim corr1ncr As Single
        Dim nCorCpdbh As Integer
        Dim sensitivityNorm As Single
        Dim normDetrMean As Double
        Dim normDetrSDev As Double
        Dim RoriginalSDev As Double
        Dim RDetrSDev As Double
        Dim it2 As Integer

        Dim msg As String

        RoriginalSDev = 0#

        RoriginalMean = treelib.meanValue(myRingchain.Rwidth, 1, myRingchain.rings, RoriginalSDev)
        RdetrMean = 0#
        normDetrMean = 0#
        RDetrSDev = 0#
        normDetrSDev = 0#
        ' Series are indexed 1 to rings, so the array gets rings + 1 slots and slot 0 stays
        ' unused.
        ReDim tempDetrWidth(myRingchain.rings)

        For it2 = 1 To myRingchain.rings
            ' Copies the detrended widths into a Single array so the same statistics routines as
            ' for the raw widths can be used.
            tempDetrWidth(it2) = myRingchain.isRWidthDetrended()(it2)
        Next

        RdetrMean = treelib.meanValue(tempDetrWidth, 1, myRingchain.rings, RDetrSDev)

        corr1 = autoCorr1(myRingchain.Rwidth, myRingchain.rings)

        corr1dr = autoCorr1(tempDetrWidth, myRingchain.rings)

        sensitivity = treelib.sensitivity(myRingchain.Rwidth, 1, myRingchain.rings)
        sensitivityDetrended = treelib.sensitivity(tempDetrWidth, 1, myRingchain.rings)

        corr1ncr = 0#
        sensitivityNorm = 0#
        ' When the selector holds no values, the normalized statistics stay at 0 and are reported
        ' as 0.
        nCorCpdbh = myRingchain.selectors(p_sortBy).dWn()
        If nCorCpdbh > 0 Then
            normDetrMean = treelib.meanValue(myRingchain.selectors(p_sortBy).dW, 1, nCorCpdbh, normDetrSDev)
            corr1ncr = autoCorr1(myRingchain.selectors(p_sortBy).dW, nCorCpdbh)
            sensitivityNorm = treelib.sensitivity(myRingchain.selectors(p_sortBy).dW, 1, nCorCpdbh)
        End If

        msg = "Original ring width curve:" & vbNewLine
        msg = msg & "   Mean value " & CRound(RoriginalMean, 2) & vbNewLine
        msg = msg & "   Standard deviation " & CRound(RoriginalSDev, 2) & vbNewLine
        msg = msg & "   1st order autocorr " & CRound(corr1, 2) & vbNewLine
        msg = msg & "   Sensitivity " & CRound(sensitivity, 2) & vbNewLine & vbNewLine


        msg = msg & "Detrended ring width curve: " & myRingchain.isRWidthDetrendedName() & vbNewLine
        msg = msg & "   Mean value " & CRound(RdetrMean, 2) & vbNewLine
        msg = msg & "   Standard deviation " & CRound(RDetrSDev, 2) & vbNewLine
        msg = msg & "   1st order autocorr " & CRound(corr1dr, 2) & vbNewLine
        msg = msg & "   Sensitivity " & CRound(sensitivityDetrended, 2) & vbNewLine & vbNewLine

        msg = msg & "Normalized curve:" & vbNewLine
        msg = msg & "   Mean value " & CRound(normDetrMean, 2) & vbNewLine
        msg = msg & "   Standard deviation " & CRound(normDetrSDev, 2) & vbNewLine
        msg = msg & "   1st order autocorr " & CRound(corr1ncr, 2) & vbNewLine
        msg = msg & "   Sensitivity " & CRound(sensitivityNorm, 2) & vbNewLine & vbNewLine


        getMathTxt = msg

    End Function

    Private Sub chkSortByTTest_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSortByTTest.CheckedChanged
        If Not formInfo.IAmLoaded Then Exit Sub
        frmAlgoritm.setSortByTTest(chkSortByTTest.Checked)
    End Sub

    Private Sub chkCorrCHighPos_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCorrCHighPos.CheckedChanged
        ' The handler also returns while disableCheckbox is set, leaving
        ' highPositionForSegmentsCorrC unchanged.
        If Not formInfo.IAmLoaded Or disableCheckbox Then Exit Sub
        highPositionForSegmentsCorrC = chkCorrCHighPos.Checked

        doRefreshCurves(True)
    End Sub

End Class
