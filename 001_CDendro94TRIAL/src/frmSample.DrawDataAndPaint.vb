' Works out the vertical and horizontal scales for drawing a sample's ring-width and detrended
' curves, with or without a reference chain drawn against it, and then calls drawAllCurves.
' updateDrawData does the main work. It clears the shared drawing fields, settles the offset
' against the reference, counts the rings to span, derives pixel scales and baselines, and sets up
' HScroller so that leftYears marks the first ring shown. ringIndexAtX, XAtRingIndex and
' sampleVisibleOnScreen read the leftYears and xStep values it leaves behind. setCurrentCurveType
' saves and restores the scroller's state for each curve type, and allowPrint uses static tables
' to keep text labels in slots 1 to 15 from overlapping.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Friend Class frmSample
    Inherits System.Windows.Forms.Form

    Public WithEvents lblBlockLngCurve As System.Windows.Forms.Label
    Public WithEvents lblBlockDistCurve As System.Windows.Forms.Label
    Public WithEvents chkShowNormalized As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Returns True when the label for slot codePos may be printed; x and y are ByRef and may be
    ''' moved. A slot that already holds a label returns False (the default) until x passes its
    ''' stored x plus printWidth. For example, slot 3 stored at x=100 with width 30 refuses x=120
    ''' but accepts x=131. A reset call clears occupancy and also returns False.
    ''' </summary>
    Private Function allowPrint(ByRef codePos As Integer, ByRef doReset As Boolean,
                        ByRef x As Single, ByRef y As Single,
                        Optional ByRef printWidth As Integer = 30) As Boolean
        'make sure that two prints does not overlap
        On Error GoTo L4
        ' These static tables keep their values between calls and are indexed 1 to 15; index 0 is
        ' never used.
        Static printedPlaces(0 To 15) As Integer, xx(0 To 15) As Integer,
            yy(0 To 15) As Integer, placeOccupied(0 To 15) As Boolean
        Dim ok As Boolean
        Dim ix As Integer

        If parameters.p_plotOldestToRight Then
            'nothing
        Else
            ' When the oldest ring is not plotted to the right, x is raised to at least
            ' printWidth, and the caller's variable is changed too.
            If x < printWidth Then
                x = printWidth
            End If
        End If
        If doReset Then
            ' Only the occupancy flags are cleared; stored positions stay but are ignored until
            ' their slot is occupied again.
            For ix = 1 To 15
                placeOccupied(ix) = False
            Next
            Exit Function
        End If
        ' Codes outside 1 to 15 have no slot, so they are always allowed and never tracked.
        If codePos < 1 Or codePos > 15 Then
            allowPrint = True
            Exit Function
        End If
        If (Not placeOccupied(codePos)) Or (x > xx(codePos) + printWidth) Then
            'if it is already allowed it is not necessary to check for overlap, because the no change in position
            While Not ok
                ok = True
                For ix = 1 To 15
                    If placeOccupied(ix) And ix <> codePos Then
                        If tooNear(xx(ix), yy(ix), printedPlaces(ix), x, y) Then
                            ' Moves the label 5 pixels down and restarts the scan from slot 1,
                            ' because the new y may now collide with a slot already checked.
                            y = y + 5
                            ok = False
                            Exit For
                        End If
                    End If
                Next
            End While
            xx(codePos) = CInt(x)
            yy(codePos) = CInt(y)
            printedPlaces(codePos) = printWidth
            placeOccupied(codePos) = True
            allowPrint = True
        End If

        Exit Function
' Any runtime error lets the print go ahead rather than suppress it.
L4: allowPrint = True
    End Function

    ''' <summary>
    ''' Keeps a separate saved scroller Maximum, Value and Visible for ring-norm, block-wise and
    ''' correlation/t-test curves in static variables. It stores the outgoing type's values and
    ''' loads the incoming type's values. The saved maximum is the highest reachable Value, Maximum
    ''' − LargeChange + 1; for example, Maximum 109 with LargeChange 10 saves 100. It is converted
    ''' back by adding LargeChange − 1.
    ''' </summary>
    Private Sub setCurrentCurveType(ByRef curveType As treelib.curveTypeT)
        'remeber and restore scroller data
        On Error GoTo L0
        Static scrollerDataSet As Boolean
        Static ringNormMax, ringNormValue As Integer, ringNormVisible As Boolean
        Static blockMax, blockValue As Integer, blockVisible As Boolean
        Static corrMax, corrValue As Integer, corrVisible As Boolean

        ' On the first call no maxima have been saved yet, so every type starts from SMAX.
        If Not scrollerDataSet Then
            ringNormMax = SMAX
            corrMax = SMAX
            blockMax = SMAX
            scrollerDataSet = True
        End If

        If currentCurveType = curveType Then Exit Sub
        ' disableScroll is held True while the scroller is rewritten and is cleared only on the
        ' normal path.
        disableScroll = True
        If currentCurveType = treelib.curveTypeT.RINGNORMDATA Then
            ringNormMax = HScroller.Maximum - HScroller.LargeChange + 1
            ringNormValue = HScroller.Value
            ringNormVisible = HScroller.Visible
        ElseIf currentCurveType = treelib.curveTypeT.BLOCKWISECORR Then
            blockMax = HScroller.Maximum - HScroller.LargeChange + 1
            blockValue = HScroller.Value
            blockVisible = HScroller.Visible
        ElseIf currentCurveType = treelib.curveTypeT.CORRORTTESTFUNC Then
            corrMax = HScroller.Maximum - HScroller.LargeChange + 1
            corrValue = HScroller.Value
            corrVisible = HScroller.Visible
        End If

        If curveType = treelib.curveTypeT.CORRORTTESTFUNC Then
            HScroller.Maximum = corrMax + HScroller.LargeChange - 1
            HScroller.Value = corrValue
            HScroller.Visible = corrVisible
        ElseIf curveType = treelib.curveTypeT.BLOCKWISECORR Then
            HScroller.Maximum = blockMax + HScroller.LargeChange - 1
            HScroller.Value = blockValue
            HScroller.Visible = blockVisible
        ElseIf curveType = treelib.curveTypeT.RINGNORMDATA Then
            HScroller.Maximum = ringNormMax + HScroller.LargeChange - 1
            ' The ring-norm value is clamped because the restored Maximum may be smaller than the
            ' saved value.
            HScroller.Value = Min(ringNormValue, HScroller.Maximum)
            HScroller.Visible = ringNormVisible
        End If

        disableScroll = False
        currentCurveType = curveType
        ' Redraws with the restored scroller through the time-scale handler.
        cmdTimeScale_Click(-1, False)
        Exit Sub
L0:
        Dim ii As Integer = 0
    End Sub

    Public Sub doRefreshCurves(ByRef manualscroll As Boolean)
        ' The checks run in order, so block-wise wins if several selections are set.
        If selectedCurve(curveSelection.eBLOCKWISESELECTED) Then
            plotUniqueCurves(False, False)
        ElseIf selectedCurve(curveSelection.eCORRFUNCSELECTED) Or selectedCurve(curveSelection.eTTESTFUNCSELECTED) Then
            refreshcorrArr(False)
        ElseIf selectedCurve(curveSelection.eRINGNORMSELECTED) Then
            Call updateDrawData(manualscroll)
        End If
    End Sub

    ''' <summary>
    ''' Converts a pixel x to a ring index as leftYears + x/xStep, rounded by CInt. For example,
    ''' leftYears 10 with xStep 6.7 gives 20 at x=67. An error such as overflow returns 0.
    ''' </summary>
    Public Function ringIndexAtX(ByRef x As Single) As Integer
        On Error GoTo L0
        ringIndexAtX = CInt(leftYears + (x / xStep))
        Exit Function
L0:
        Exit Function
    End Function

    ''' <summary>
    ''' Inverse of ringIndexAtX: it writes the pixel x into the ByRef argument and returns whether
    ''' that x lies within pBox's width.
    ''' </summary>
    Private Function XAtRingIndex(ByVal ringIx As Integer, ByRef x As Single) As Boolean
        x = (ringIx - leftYears) * xStep
        XAtRingIndex = x >= 0 And x <= pBox.Width
    End Function

    Private Sub frmSample_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    End Sub

    Private Sub pBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pBox.Paint
        ' The static flag stops a paint that doRefreshCmd triggers from re-entering. Nothing is
        ' drawn until the form reports it is loaded.
        Static inPaint As Boolean
        If inPaint Then Exit Sub
        If formInfo.IAmLoaded Then
            inPaint = True
            doRefreshCmd(False)
            inPaint = False
        End If
    End Sub

    ''' <summary>
    ''' True when more than 5 rings of the sample would be on screen. With leftYears 0 it is always
    ''' True. With maxYearsOnScreen 100 and leftYears −97, only 3 rings show, so it is False.
    ''' </summary>
    Public Function sampleVisibleOnScreen() As Boolean
        If leftYears > 0 Then
            sampleVisibleOnScreen = (myRingchain.dWn - leftYears) > 5
        Else
            sampleVisibleOnScreen = leftYears >= 0 OrElse (maxYearsOnScreen + leftYears > 5)
        End If
    End Function

    Private Sub updateDrawData(ByRef manualscroll As Boolean)
        ' Plain refreshes keep the scroller's Maximum unless the call is not a manual scroll.
        updateDrawData(manualscroll, False)
    End Sub

    ''' <summary>
    ''' Shows the offset, and for a dated reference also the calendar year refChain.yearDated −
    ''' offset. For example, 1900 with offset 5 shows "5  (1895)". It adds the dated or proposed
    ''' year and the overlap. Reference years are plotted only in the dated case.
    ''' </summary>
    Private Sub displayDatedOffsetAndOverlap()
        Dim tempYr As String, tempOffset As String
        tempYr = ""
        tempOffset = ""
        lblOffsetWithinRef.Text = "Offset within reference: "
        If mdiDendro.refChain.dated Then
            ' Single-line If with Else If: the proposed year is shown only when the sample is not
            ' dated.
            If myRingchain.dated Then tempYr = "Dated to " & CStr(myRingchain.yearDated) _
                    Else If myRingchain.yearIsProposed Then tempYr = "Proposed to " & CStr(myRingchain.proposedYear)
            tempOffset = "  Overlap: " & CStr(overlapAtOffsetWanted)
            lbl_isOffset.Text = CStr(offset) & "  (" & CStr(mdiDendro.refChain.yearDated - offset) & ")   " & tempYr & tempOffset
            plotRefYears = frmPlotWinSet.p_plotYears
        Else
            'here deal with relative years
            lbl_isOffset.Text = CStr(offset) & tempOffset
        End If

        lbl_isOffset.Visible = True
    End Sub

    ''' <summary>
    ''' A zero argument means "keep the last shown value", so callers can update one figure and pass
    ''' 0 for the other.
    ''' </summary>
    Private Sub displayOverlappingPositions(ByVal requirementOnOverlap As Integer, ByVal overlapPositions As Integer)
        Static lastRequirementOnOverlap As Integer, lastOverlapPositions As Integer
        If requirementOnOverlap = 0 Then requirementOnOverlap = lastRequirementOnOverlap
        If overlapPositions = 0 Then overlapPositions = lastOverlapPositions
        lbl_isOffset.Visible = False
        lblOffsetWithinRef.Text = "Requirement on overlap: " & requirementOnOverlap.ToString() &
                  "  Overlapping positions: " & overlapPositions.ToString()
        lastOverlapPositions = overlapPositions
        lastRequirementOnOverlap = requirementOnOverlap
    End Sub
    ''' <summary>
    ''' Height is pBoxSTDHeight × p_relStdHeight, multiplied by p_relBigHeight when widths or
    ''' collection members are drawn, and then by 1.3 for collection members. For example, 200 × 1 ×
    ''' 1.5 × 1.3 gives 390. VScroller and the controls below are then realigned.
    ''' </summary>
    Public Sub adaptPBoxHeight()
        Dim relativeHeight As Integer = pBoxSTDHeight * frmPlotWinSet.p_relStdHeight

        If plotWithWidths Or myRingchain.plotCollectionMembers Then
            relativeHeight = relativeHeight * frmPlotWinSet.p_relBigHeight
        End If

        Dim controlHeight As Integer = relativeHeight * IIf(myRingchain.plotCollectionMembers, 1.3, 1)
        If pBox.Height <> controlHeight Then
            pBox.Height = controlHeight
        End If
        VScroller.Height = pBox.Height
        positionBelowPBox()

    End Sub

    ''' <summary>
    ''' Rebuilds all drawing state and then draws. The first handler covers only the flag
    ''' assignment. After it, any error jumps to L0, which still calls drawAllCurves with whatever
    ''' state was reached.
    ''' </summary>
    Private Sub updateDrawData(ByRef manualscroll As Boolean, ByVal updateScrollerMaximum As Boolean)
        On Error GoTo L1
        Static inUpdateDrawData As Boolean
        inUpdateDrawData = True

        On Error GoTo L0
        ' Every shared scale and baseline is zeroed first, so an error midway draws with zeros
        ' rather than values left from an earlier call.
        ywidth = 0
        yDWBaseMy = 0
        yDWBaseRef = 0
        yDWBaseRefSec = 0

        myPoints = 0
        refPoints = 0
        offset = 0
        plotOnlyRingWidths = False
        plotRefYears = False
        plotSampleYears = False
        scaleMyYRw = 0
        scaleRefYRw = 0
        heightForRings = 0
        scaleMyYDw = 0
        scaleRefYDw = 0
        scaleRefSecYDw = 0

        Dim i As Integer, txt As String
        Dim chainMaxVal, refMaxVal, commonMaxVal, refSecMaxVal As Single
        Dim chainMinVal, refMinVal, commonMinVal, refSecMinVal As Single
        Dim chainDetrendMax, refDetrendMax, commonDetrendMax, refSecDetrendMax As Single
        Dim requestedOffsetFromText As Integer


        ' With the curve controls hidden, the user cannot choose, so normalized curves are forced
        ' on.
        If Not fraCurveControl.Visible Then
            plotNormalizedCurves = True
        End If
        ' The reference is drawn only when it exists and this form is not itself showing the
        ' current reference.
        refForPlotExist = mdiDendro.refChain IsNot Nothing And Not formInfo.isCurrentReference

        Dim x1, x2, ydw, deltax, x, y, w, xRef, yRef As Single
        Dim wRef As Single

        Dim fillColor, myFrgColor, refFrgColor, corrFrgColor, printWidth, xReal, yReal As Integer
        Dim after86, drawingPossible, drawMyRw, drawRefRw, drawLeft, drawRight As Boolean
        Dim datedCh, datedAl As Integer
        Dim yearInRef As Integer, rads As Single
        Dim myLeftYear, myRightYear, myNPoints As Integer
        Dim refNormStdDevAvailable, refWidthStdDevAvailable As Boolean
        Dim scrollStep As Single
        Dim tempVal As Integer
        Dim myDateMin, myDateMax As Integer
        ' Clears the label slots before any curve text is placed.
        allowPrint(0, True, 0, 0)

        With myRingchain.selectors(treelib.p_sortBy)
            ' Only ring widths are drawn when the current sort selector has no detrended data or a
            ' zero count, or when "show normalized" is unchecked.
            plotOnlyRingWidths = .dW Is Nothing OrElse (myRingchain.selectors(treelib.p_sortBy).dWn = 0 Or Not chkShowNormalized.Checked)
        End With

        after86 = myRingchain.rings > 0
        If refForPlotExist AndAlso mdiDendro.refChain.rings = 0 Then after86 = False

        If plotOnlyRingWidths Then
            plotWithWidths = False
        Else
            plotWithWidths = chkShowWidths.Checked
        End If

        'set relative years to reference right away
        If refForPlotExist Then

            ' A pending offsetWanted is used once and then consumed; otherwise the offset comes
            ' from txtOffset if it parses as an integer. The text box is then resynced with
            ' disableCalculationFromOffsetText raised while it is written.
            If offsetIsWanted Then
                offset = offsetWanted
                offsetIsWanted = False
            Else
                If isInteger(txtOffset.Text, requestedOffsetFromText) Then
                    offset = requestedOffsetFromText
                End If
            End If
            If txtOffset.Text <> offset.ToString() Then
                disableCalculationFromOffsetText = True
                txtOffset.Text = CStr(offset)
                disableCalculationFromOffsetText = False
            End If

        End If

        Dim frgMy As Integer
        frgMy = ColorTranslator.ToOle(Color.Red)

        adaptPBoxHeight()
        If refForPlotExist Then
            'determine plotYears
            displayDatedOffsetAndOverlap()
            ' Reference years, if chosen in displayDatedOffsetAndOverlap, take precedence;
            ' otherwise a dated sample may show its own years.
            If Not plotRefYears Then plotSampleYears = myRingchain.dated And frmPlotWinSet.p_plotYears
            setCorrInfoVisible(True)
        Else
            setCorrInfoVisible(False)
            If myRingchain.dated Then plotSampleYears = frmPlotWinSet.p_plotYears
        End If

        ' The point count is never below the number of rings, even when fewer detrended values
        ' exist.
        myPoints = IIf(plotOnlyRingWidths, myRingchain.rings, myRingchain.dWn)
        myPoints = Max(myPoints, myRingchain.rings)
        If refForPlotExist Then
            refPoints = IIf(plotOnlyRingWidths, mdiDendro.refChain.rings, mdiDendro.refChain.dWn)
            refPoints = Max(refPoints, mdiDendro.refChain.rings)
            ' The span is measured in ring positions relative to the reference's first ring. With
            ' offset 80, 50 sample points and 100 reference points, it runs 0 to 130 (130 points).
            ' With offset −10 and 150 sample points, it runs −10 to 140 (150 points).
            myLeftYear = IIf(offset < 0, offset, 0) 'relative to ref
            myRightYear = refPoints '= firstyear in ref to draw
            If offset >= 0 Then
                myRightYear = Max(myRightYear, offset + myPoints)
            End If

            If offset < 0 And myPoints > refPoints - offset Then
                myRightYear = myPoints + offset
            End If
            myNPoints = myRightYear - myLeftYear

            refNormStdDevAvailable = mdiDendro.refChain.stdDevNormAvailable
            refWidthStdDevAvailable = mdiDendro.refChain.stdDevWidthAvailable
            chkShowRefStdDev.Visible = True
        Else
            myNPoints = myPoints
            chkShowRefStdDev.Visible = False
        End If

        'remember scales for mouseMove
        Dim fck As Integer = IIf(refForPlotExist, ColorTranslator.ToOle(Color.Red), ColorTranslator.ToOle(Color.Black))
        ' 15 pixels are left free below the curves.
        ywidth = pBox.Height - 15

        ' The detrended band takes 1/1.3 of the height when ring widths share the box.
        ydw = (IIf(plotWithWidths And myRingchain.rings > 0, ywidth / 1.3, ywidth) * frmPlotWinSet.p_relDWHeight)
        Dim dWMaxRpos As Single
        Dim dWMaxR As Single  'Max Ring value for norm datum also for plot
        Dim dWMaxRch As Single = 0

        ' dWMaxRch always includes the std-dev maximum. dWMaxRpos, which sets the ring-width
        ' scale, includes it only when p_scaleForRWStdDev is on.
        For i = 1 To myRingchain.rings
            dWMaxRch = Max(dWMaxRch, myRingchain.isRWidthDetrended(i))
        Next i

        dWMaxRpos = dWMaxRch
        If parameters.p_scaleForRWStdDev Then
            dWMaxRpos = Max(dWMaxRch, myRingchain.maxStdDevRingValue)
        End If

        dWMaxRch = Max(dWMaxRch, myRingchain.maxStdDevRingValue) 'alltid skala för stdDev
        'get max in myRingchain dW-data
        myRingchain.getMinMaxOfDW(chainMinVal, chainMaxVal)

        If showStdDev And myRingchain.stdDevNormAvailable Then
            chainMaxVal = Max(chainMaxVal, myRingchain.maxStdDevDWValue)
            chainMinVal = Min(chainMinVal, myRingchain.minStdDevDWValue(False))
        End If

        ' The detrended range is max − min, widened by the std-dev envelope when it is shown.
        chainDetrendMax = chainMaxVal - chainMinVal

        If refForPlotExist Then
            mdiDendro.refChain.getMinMaxOfDW(refMinVal, refMaxVal)
            If showRefStdDev And mdiDendro.refChain.stdDevNormAvailable Then
                refMaxVal = Max(refMaxVal, mdiDendro.refChain.maxStdDevDWValue)
                refMinVal = Min(refMinVal, mdiDendro.refChain.minStdDevDWValue(False))
            End If

            refDetrendMax = refMaxVal - refMinVal

            If mdiDendro.refChainSecondary IsNot Nothing Then
                mdiDendro.refChainSecondary.getMinMaxOfDW(refSecMinVal, refSecMaxVal)
                refSecDetrendMax = refSecMaxVal - refSecMinVal
            End If
        End If

        commonMaxVal = chainMaxVal
        commonMinVal = chainMinVal

        If refForPlotExist Then
            commonMaxVal = Max(commonMaxVal, refMaxVal)
            commonMinVal = Min(commonMinVal, refMinVal)
        End If
        commonDetrendMax = commonMaxVal - commonMinVal

        ' With individual scaling each chain fills ydw on its own. Since base = ydw + min·scale,
        ' base − min·scale = ydw and base − max·scale = 0. For example, min −2, max 3 and ydw 100
        ' give scale 20 and base 60. A zero chain range leaves every scale at 0.
        If individualDWScaling Then
            If chainDetrendMax > 0 Then
                scaleMyYDw = ydw / chainDetrendMax
                If refForPlotExist Then
                    If refDetrendMax > 0 Then scaleRefYDw = ydw / refDetrendMax
                    If mdiDendro.refChainSecondary IsNot Nothing AndAlso refSecDetrendMax > 0 Then scaleRefSecYDw = ydw / refSecDetrendMax
                End If
                yDWBaseMy = (ydw + chainMinVal * scaleMyYDw)
                yDWBaseRef = (ydw + refMinVal * scaleRefYDw)
                If mdiDendro.refChainSecondary IsNot Nothing Then yDWBaseRefSec = (ydw + refSecMinVal * scaleRefSecYDw)
            End If
        Else
            ' Common scaling uses one scale and one baseline for the sample, the reference and the
            ' secondary reference, so their amplitudes compare directly.
            If commonDetrendMax > 0 Then
                scaleMyYDw = ydw / commonDetrendMax
                scaleRefYDw = scaleMyYDw
                scaleRefSecYDw = scaleMyYDw

                yDWBaseMy = (ydw + commonMinVal * scaleMyYDw)
                yDWBaseRef = yDWBaseMy
                yDWBaseRefSec = yDWBaseMy

            End If
        End If

        'scale the biggest datum from both curves
        Dim drMaxRpos As Single
        Dim drMaxR As Single  'Max Ring value for norm datum also for plot
        Dim drMaxRch As Single = 0
        Dim commonMaxRpos As Single
        If refForPlotExist Then
            For i = 1 To mdiDendro.refChain.rings
                drMaxRch = Max(drMaxRch, mdiDendro.refChain.isRWidthDetrended(i))
            Next i
            drMaxRpos = drMaxRch
            If showRefStdDev And mdiDendro.refChain.stdDevWidthAvailable Then
                If parameters.p_scaleForRWStdDev Then
                    drMaxRpos = Max(drMaxRch, mdiDendro.refChain.maxStdDevRingValue)
                End If
                drMaxRch = Max(drMaxRch, mdiDendro.refChain.maxStdDevRingValue)
            End If
        End If

        drMaxR = Max(dWMaxRch, drMaxRch)
        commonMaxRpos = Max(dWMaxRpos, drMaxRpos)

        'get proportionality factor if maxRRed Exist
        If ((dWMaxRpos > 0) And plotWithWidths) Or plotOnlyRingWidths Then
            ' The ring-width height is the larger of pBoxSTDHeight and ywidth, divided by 1.8 when
            ' it shares the box with detrended curves. Scales use each chain's own maximum or the
            ' common maximum.
            heightForRings = (Max(pBoxSTDHeight, ywidth) / IIf(plotOnlyRingWidths, 1, 1.8)) * frmPlotWinSet.p_relRWHeight
            scaleMyYRw = heightForRings / IIf(individualRingWidthScaling, dWMaxRpos, commonMaxRpos)
            If drMaxRpos > 0 Then scaleRefYRw = heightForRings / IIf(individualRingWidthScaling, drMaxRpos, commonMaxRpos)
        End If

        ' 67 pixels cover yearsPerLngGrowthCurves rings. For example, 10 gives 6.7 px per ring, so
        ' a 670-pixel box shows 100 rings.
        xStep = 67 / yearsPerLngGrowthCurves
        maxYearsOnScreen = CInt(pBox.Width / xStep)
        leftMostYears = Min(0, -offset)

        disableScroll = True
        ' Scrolling is needed only when the span exceeds the screen. The offset is then clamped so
        ' the sample lies at most 3 rings beyond either end of the reference, and the text box is
        ' updated to match.
        If myNPoints > maxYearsOnScreen Then
            If offset > refPoints + 3 Then
                offset = refPoints + 3
                disableCalculationFromOffsetText = True
                txtOffset.Text = CStr(offset)
                disableCalculationFromOffsetText = False
                myNPoints = Max(offset + myPoints, maxYearsOnScreen)
            ElseIf offset < -myPoints - 3 Then
                offset = -myPoints - 3
                disableCalculationFromOffsetText = True
                txtOffset.Text = CStr(offset)
                disableCalculationFromOffsetText = False
                myNPoints = Max(refPoints - offset, maxYearsOnScreen)
            End If
            leftMostYears = Min(0, -offset)
            If Not manualscroll Or updateScrollerMaximum Then
                'setup scroller and count number of recorder values
                HScroller.Maximum = myNPoints - maxYearsOnScreen + HScroller.LargeChange - 1

                scrollStep = (8 * (myNPoints / maxYearsOnScreen - 1))
                If scrollStep < 1 Then scrollStep = 1
                tempVal = CInt(Max((HScroller.Maximum - HScroller.LargeChange + 1) / scrollStep, 1))

                HScroller.Maximum = HScroller.Maximum + tempVal - HScroller.LargeChange
                HScroller.LargeChange = tempVal
                HScroller.SmallChange = CInt(Max((HScroller.Maximum - HScroller.LargeChange + 1) / (20 * scrollStep), 1))

            End If

            ' Scroller Value is leftYears − leftMostYears, and leftMostYears is never above 0.
            ' After a time-scale change the scroller follows leftYears; otherwise leftYears
            ' follows the scroller. An automatic refresh with a reference returns to 0 when the
            ' view sits more than maxYearsOnScreen − 15 rings away.
            If HScroller.Visible Then
                If timeScaleChg Then
                    HScroller.Value = Min(HScroller.Maximum - HScroller.LargeChange + 1, leftYears - leftMostYears)
                Else
                    leftYears = HScroller.Value + leftMostYears
                    If (Not manualscroll) And refForPlotExist And Abs(leftYears) > (maxYearsOnScreen - 15) Then
                        leftYears = 0
                        HScroller.Value = Min(HScroller.Maximum - HScroller.LargeChange + 1, leftYears - leftMostYears)
                    End If
                End If
            Else
                leftYears = 0
                HScroller.Value = Min(HScroller.Maximum - HScroller.LargeChange + 1, leftYears - leftMostYears)
                HScroller.Visible = True
            End If 'end visible
        Else
            ' Everything fits, so no scroller is shown. A positive offset starts the view at
            ' −offset.
            leftYears = IIf(refForPlotExist And offset > 0, -offset, 0)
            HScroller.Visible = False
        End If
        disableScroll = False
        timeScaleChg = False
' Reached both normally and from errors after the first handler, so curves are drawn in either
' case.
L0:
        drawAllCurves()
        inUpdateDrawData = False
        Exit Sub
L1:
        Dim ii As Integer = 0
        inUpdateDrawData = False
    End Sub

    ''' <summary>
    ''' Shows or hides every correlation, offset and block-correlation control together; they are
    ''' meaningful only when a reference is drawn.
    ''' </summary>
    Private Sub setCorrInfoVisible(ByVal turnOn As Boolean)
        lblBlockHd2.Visible = turnOn
        lblBlockHd3.Visible = turnOn
        txt1BlockCorr.Visible = turnOn
        txt1BlockOverlap.Visible = turnOn
        txt2BlockCorr.Visible = turnOn
        txt2BlockOverlap.Visible = turnOn
        lblRWCorrCoff.Visible = turnOn
        lblRWCorrCoffHd.Visible = turnOn
        lblCorrCoff.Visible = turnOn
        lblCorrCoffHd.Visible = turnOn
        txtOffset.Visible = turnOn
        cmdUp.Visible = turnOn
        cmdDown.Visible = turnOn
        lblOffsetWithinRef.Visible = turnOn
        lblOffset.Visible = turnOn
        lbl_isOffset.Visible = turnOn
        cmdCorrBlock.Visible = turnOn
        lblBlockLngCurve.Visible = turnOn
        lblBlockDistCurve.Visible = turnOn
        txtBlockLngCurve.Visible = turnOn
        txtBlockDistCurve.Visible = turnOn
    End Sub

    ''' <summary>
    ''' Mirrors x when the oldest ring is plotted to the left. For example, with a 500-pixel box, x
    ''' 120 becomes 380.
    ''' </summary>
    Private Function xOnDisplay(ByVal x As Integer) As Integer
        If (parameters.p_plotOldestToRight) Then
            xOnDisplay = x
        Else
            xOnDisplay = pBox.Width - x
        End If
    End Function

End Class
