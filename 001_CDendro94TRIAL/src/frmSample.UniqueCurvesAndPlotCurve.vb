Option Strict Off
Option Explicit On
Imports WindowsControlLibrarySyrenia1.SetControlValue
Imports WindowsControlLibrarySyrenia1
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Math


Partial Friend Class frmSample
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Correlates every blockLength-long block of the sample with every block of the reference.
    ''' Results go into arrays indexed by reference start position 1..refUniqueEndIx. Returns False
    ''' on a missing reference, a bad dating setup, a too-short curve or a runtime error.
    ''' </summary>
    Public Function getUniquenessdata(ByRef blockLength As Integer, ByRef doStop As Boolean, _
            ByVal useExternRefChain As Boolean, ByRef atCorrectOffset As Boolean, _
            ByRef myOffsetInRef As Integer, ByVal minOverlap As Integer) As Boolean
        'find all correlations values for unique test at maxx minx position per row
        'returns TRUE if ok, never mind doStop!


        On Error GoTo errHand
        Dim acceptDistance As Integer 'acceptable minx inside this interval
        Dim qStart As Integer 'tested interval (qstart  .. qEnd), upper floor excluded
        Dim qEnd As Integer 'these intervals are in myRingChain
        Dim corrVal As Single
        Dim ttestVal As Single 'the ttest value
        Dim qPos As Integer 'overlap at correlation
        Dim opos As Integer 'overlap at t-test-test

        'the min.position where we allow the program to look for alternative matchings
        Dim leftminx As Integer

        Dim minOverlapRef As Integer 'min overlap to find the best match
        Dim maxMinx As Integer
        Dim referenceChain As ringChain  'for convenience
        Call setCmdShowCorrSayClose(True)
        If mdiDendro.refChain IsNot Nothing Then
            ' Whenever a reference is loaded, the passed useExternRefChain is replaced. It becomes
            ' True only if that reference is not this sample's own chain, so the argument only
            ' counts when no reference is selected.
            useExternRefChain = Not (mdiDendro.refChain Is myRingchain)
        End If

        correctUniqueDataExist = False
        uniqueRefUsed = ""

        acceptDistance = parameters.p_acceptDistance
        minOverlapRef = blockLength


        uniquenessBlockLng = blockLength
        If useExternRefChain Then
            If mdiDendro.refChain Is Nothing Then
                MsgBox("You have to select a reference!")
                Return False
            End If
            referenceChain = mdiDendro.refChain
            With mdiDendro.refChain
                uniqueRefUsed = .fullFileName & IIf(.coreId <> "", ":" & .coreId, "")
            End With
            If chkUseCurrentOffset.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' When this form shows the current reference, myOffsetInRef keeps the value the
                ' caller passed in.
                If Not formInfo.isCurrentReference Then
                    If aNumber(txtOffset.Text) Then
                        ' aNumber is checked first because the text is converted implicitly under
                        ' Option Strict Off.
                        myOffsetInRef = txtOffset.Text
                    Else
                        MsgBox("Error in offset value!")
                        myOffsetInRef = 0
                    End If
                End If
            Else 'determine offset plusquamperfectum
                If mdiDendro.refChain.dated And myRingchain.dated Then
                    ' Example: reference yearDated 1950 and sample yearDated 1900 give offset 50.
                    myOffsetInRef = referenceChain.yearDated - myRingchain.yearDated
                Else
                    MsgBox("You should set the 'Use current offset..' checkbox as" & vbCrLf & _
                        "sample and reference are not both dated!")
                    Return False
                End If
            End If

            ' True only when both chains are dated and the offset used equals their date
            ' difference, including a typed offset that happens to match.
            atCorrectOffset = mdiDendro.refChain.dated And myRingchain.dated And myOffsetInRef = referenceChain.yearDated - myRingchain.yearDated
        Else
            referenceChain = myRingchain
            atCorrectOffset = False  'unknown
            myOffsetInRef = 0
        End If

        leftminx = 1 'changed in version 7.8.2 because this is the first
        ' Last start position where a full block fits: 100 rings and block length 50 give 51.
        maxMinx = Max(myRingchain.dWn - minOverlapRef + 1, 0) ' the last position to test (qstart is then used as endinterval (where no cor.coeff is computed )
        refUniqueStartIx = 1
        refUniqueEndIx = Max(referenceChain.dWn - minOverlapRef + 1, 0)

        ' leftminx is 1, so this stops when no full block fits in the sample.
        If (maxMinx - leftminx) < 0 Then
            MsgBox("Too short curve to test uniqueness with that blocklength value!")
            Return False
        End If
        'firstProcess this part of the platform
        ReDim misPlacedCorr(refUniqueEndIx)  'stores the correlation in the match positions (offset taken into account)
        ReDim misPlacedTTest(refUniqueEndIx)  'stores the ttest in the match positions (offset taken into account)
        Dim myix As Integer
        If useExternRefChain Then
            ReDim correctPlacedCorr(refUniqueEndIx)  'stores the correlation in the correct match positions
            ReDim correctPlacedTTest(refUniqueEndIx)  'stores the ttest in the correct match positions
            correctUniqueDataExist = True
            ReDim highestNextBestCorr(refUniqueEndIx)
            ReDim highestNextBestTTest(refUniqueEndIx)
            For myix = 0 To refUniqueEndIx
                ' -1 is the lowest possible correlation, so any computed value replaces it in the
                ' Max below.
                highestNextBestCorr(myix) = -1
                highestNextBestTTest(myix) = 0
            Next
        End If

        For myix = refUniqueStartIx To refUniqueEndIx
            misPlacedCorr(myix) = -1
            If useExternRefChain Then
                correctPlacedCorr(myix) = -1
            End If
        Next

        'calculate
        Dim curPos As Integer 'position on own series
        Dim highestCorrPos As Integer
        Dim highestCorr As Single
        Dim highestTt As Single  'highest ttest of lng block corr test
        Dim currentButtonText As String
        Dim qualStore As selectorDef.qualityOfPosExtendedT

        currentButtonText = cmdCalcNew.Text
        ' The progress bar and Cancel caption are shown only for more than two positions.
        If (maxMinx - leftminx) > 1 Then 'display the progressbar
            prgbarCrossDiag.Value = 0
            prgbarCrossDiag.Maximum = (maxMinx - leftminx)
            prgbarCrossDiag.Visible = True
            cmdCalcNew.Text = "Cancel"
        End If

        'find the correlationvalues, place them in their boxes
        qualStore = New selectorDef.qualityOfPosExtendedT
        For curPos = leftminx To maxMinx
            ' doStop is checked in both loops, so a cancel takes effect within one reference scan.
            If doStop Then Exit For 'the test may be cancelled

            If prgbarCrossDiag.Visible Then
                prgbarCrossDiag.Value = (curPos - leftminx)
            End If
            ' Reference positions inside qStart..qEnd count as the correct placement of this
            ' block, all others as misplaced. Example: curPos 5, offset 10 and acceptDistance 2
            ' give 13..17.
            qEnd = curPos + myOffsetInRef + acceptDistance
            qStart = curPos + myOffsetInRef - acceptDistance
            highestCorr = -1 'initialize to a suspicously low value
            highestTt = 0 'initialize
            highestCorrPos = -1 'no in-window reference position seen yet for this block
            For myix = refUniqueStartIx To refUniqueEndIx

                If doStop Then Exit For
                ' The selector takes zero-based start positions, hence the -1 on both.
                myRingchain.sortBy_Selector.qualityOfPosGetExtendedObj(referenceChain, curPos - 1, myix - 1, _
                            minOverlapRef, qPos, opos, qualStore)
                ' Skipped pairs leave their entries at the starting values: correlation -1 and
                ' t-test 0.
                If opos < minOverlap Then
                    GoTo dontBother
                End If

                If (p_sortBy = treelib.sortByT.eSORTBYSKELETONCORR) Then
                    corrVal = qualStore.skeletonCorr()
                Else
                    corrVal = qualStore.corr()
                End If
                ttestVal = calcTTest(corrVal, opos)



                ' The misplaced arrays are indexed by reference position and keep the maximum over
                ' all sample blocks, so each entry is the best wrong fit any block found there.
                If myix < qStart Or myix > qEnd Then 'no truemin
                    misPlacedCorr(myix) = Max(misPlacedCorr(myix), corrVal)
                    highestCorr = Max(highestCorr, corrVal)
                    misPlacedTTest(myix) = Max(misPlacedTTest(myix), ttestVal)
                    highestTt = Max(highestTt, ttestVal)
                ElseIf useExternRefChain Then 'no error!
                    correctPlacedCorr(myix) = corrVal
                    correctPlacedTTest(myix) = ttestVal
                    highestCorrPos = myix
                End If


dontBother:

            Next myix
            If useExternRefChain AndAlso highestCorrPos >= 0 Then
                ' highestCorrPos is the last in-window reference position seen for this block, so
                ' the best misplaced value of the block is stored at its correct position.
                highestNextBestCorr(highestCorrPos) = highestCorr
                highestNextBestTTest(highestCorrPos) = highestTt
            End If
            Application.DoEvents()

        Next curPos
        If prgbarCrossDiag.Visible Then
            prgbarCrossDiag.Visible = False
        End If
        cmdCalcNew.Text = currentButtonText
        ' doStop is ByRef and left as is, so the caller can still see a cancel. A cancelled run
        ' still returns True.
        Return True
errHand:
        prgbarCrossDiag.Visible = False
        If currentButtonText IsNot Nothing Then
            cmdCalcNew.Text = currentButtonText
        End If
        MsgBox("Program error in getUniquenessdata" & vbCrLf & Err.Description)
        Return False
    End Function

    Private Sub plotUniqueCurves(ByRef getNewData As Boolean, ByRef sayCancel As Boolean)
        'plots the uniqueCurves
        'getNewData may be false in which case only print the curve
        Static plotRunning As Boolean = False
        ' These statics persist across calls. plotRunning and gettingNewData keep a nested call,
        ' possible through DoEvents during the computation, from starting a second plot or
        ' computation.
        Static gettingNewData As Boolean = False
        Static blockLng As Integer 'block length used for the uniqueness test
        Static atCorrectOffset As Boolean 'true when the reference is placed at its dated offset
        Static offsetInRef As Integer 'offset of the sample in the reference
        Static plotCancel As Boolean
        Dim pbf As Integer
        Dim i As Integer

        If plotRunning Then
            Exit Sub
        End If

        pbf = pBox.Height - 5

        Static plotMinimumOverlap As Integer = 0

        ' plotCancel is the same variable getUniquenessdata receives ByRef as doStop, so a call
        ' with sayCancel True while data is being computed makes that loop exit.
        If sayCancel Then
            plotCancel = True
        Else
            plotCancel = False
            Dim dataOk As Boolean = True

            ' refUniqueEndIx is 0 until a computation has set it, so the first call always
            ' computes, even when getNewData is False.
            If (refUniqueEndIx = 0) Or getNewData Then
                Dim blockMaxOverlap As Integer = SMAX 'default initialisation

                If gettingNewData Then
                    Exit Sub
                End If
                gettingNewData = True

                'Added on version 9.2 by finding best minimum overlap before getting the data
                If Not frmGetBlockLngQ.getBlockLengthForUniquenessTest(blockLng, blockMaxOverlap) Then
                    closeQualityCurves()
                    sayCancel = True
                    dataOk = False
                Else
                    plotMinimumOverlap = blockMaxOverlap

                    Dim useExternRefChain As Boolean
                    Dim dataFailed As Boolean
                    useExternRefChain = (mdiDendro.refChain IsNot Nothing) And Not formInfo.isCurrentReference
                    Call blockUnnecessarySelectors(True)
                    dataFailed = Not getUniquenessdata(blockLng, plotCancel, useExternRefChain, atCorrectOffset, offsetInRef, blockMaxOverlap)
                    Call blockUnnecessarySelectors(False)
                    If dataFailed Then
                        dataOk = False
                    Else
                        ' Chosen so that 67 / yearsPerLngBlockwise is the pixel width of one
                        ' position and all positions fill pBox. Example: width 505 and 250
                        ' positions give 2 px each and yearsPerLngBlockwise 33.5.
                        yearsPerLngBlockwise = 67 / ((pBox.Width - 5) / (refUniqueEndIx - refUniqueStartIx + 1))

                        If plotCancel Then
                            dataOk = False
                        End If
                    End If
                End If
            End If

            If dataOk Then
                plotRunning = True
                Dim pBoxG As Graphics = Nothing
                Dim graph As BufferedGraphics = Nothing
                Dim bufferedGraphicsContext As BufferedGraphicsContext
                bufferedGraphicsContext = BufferedGraphicsManager.Current
                Dim pBoxScreenG As Graphics = Me.pBox.CreateGraphics
                graph = bufferedGraphicsContext.Allocate(pBoxScreenG, pBox.DisplayRectangle)
                pBoxG = graph.Graphics
                pBoxG.Clear(White) 'select backgroundcolor

                Dim yPos As Integer
                Call updateLeftYearsByScroll(yearsPerLngBlockwise, refUniqueStartIx, refUniqueEndIx, blockwiseLeftYears)

                Dim leftYear As Integer = 0
                If Not (mdiDendro.refChain Is Nothing) Then
                    If mdiDendro.refChain.dated Then
                        leftYear = mdiDendro.refChain.yearDated - blockwiseLeftYears
                    End If
                End If

                ' When a reference is loaded, its dating sets the left year, and leftYear stays 0
                ' if it is undated. Only without a reference is the sample's dating used.
                If Not (mdiDendro.refChain Is Nothing) Then
                    If mdiDendro.refChain.dated Then
                        leftYear = mdiDendro.refChain.yearDated - blockwiseLeftYears
                    End If
                Else
                    If myRingchain.dated Then
                        leftYear = myRingchain.yearDated - blockwiseLeftYears
                    End If
                End If

                ' Correlation uses yScale pbf/2 around baseline pbf/2, so -1..1 spans the full
                ' height and 0 lies on the middle line.
                plotCurve(pBoxG, penCCNorm, fontForIndex, Brushes.Red, Not (chkNoYearNumbers.CheckState = CheckState.Checked), 1, _
                    misPlacedCorr, refUniqueStartIx, refUniqueEndIx, (blockwiseLeftYears + 1), _
                         (pbf / 2), (67 / yearsPerLngBlockwise), pbf / 2, leftYear, 0)


                pBoxG.DrawLine(penCCNorm, CSng(xOnDisplay(0)), CSng(pbf / 2), _
                    CSng(xOnDisplay(Me.pBox.Width)), CSng(pbf / 2))

                ' The t-test uses yScale pbf/20 from baseline pbf, so t 0..20 spans the full
                ' height.
                plotCurve(pBoxG, penTTNorm, fontForIndex, Brushes.Blue, False, 0, _
                    misPlacedTTest, refUniqueStartIx, refUniqueEndIx, (blockwiseLeftYears + 1), _
                        (pbf / 20), (67 / yearsPerLngBlockwise), pbf, leftYear, 0)

                If correctUniqueDataExist Then
                    plotCurve(pBoxG, penCCFat, fontForIndex, Brushes.Red, False, 0, _
                    correctPlacedCorr, refUniqueStartIx, refUniqueEndIx, (blockwiseLeftYears + 1), _
                         (pbf / 2), (67 / yearsPerLngBlockwise), pbf / 2, leftYear, 0)
                    plotCurve(pBoxG, penTTFat, fontForIndex, Brushes.Blue, False, 0, _
                        correctPlacedTTest, refUniqueStartIx, refUniqueEndIx, (blockwiseLeftYears + 1), _
                            (pbf / 20), (67 / yearsPerLngBlockwise), pbf, leftYear, 0)

                    plotCurve(pBoxG, penCCNextBest, fontForIndex, Brushes.SandyBrown, False, 0, _
                    highestNextBestCorr, refUniqueStartIx, refUniqueEndIx, (blockwiseLeftYears + 1), _
                         (pbf / 2), (67 / yearsPerLngBlockwise), pbf / 2, leftYear, 0)
                    plotCurve(pBoxG, penTTNextBest, fontForIndex, Brushes.Violet, False, 0, _
                        highestNextBestTTest, refUniqueStartIx, refUniqueEndIx, (blockwiseLeftYears + 1), _
                            (pbf / 20), (67 / yearsPerLngBlockwise), pbf, leftYear, 0)

                End If
                Dim scalePen As Pen
                For i = 0 To 20  'make scaleline
                    yPos = pbf - (i * pbf / 20)
                    scalePen = IIf(i = 0 Or i = 5 Or i = 10 Or i = 15 Or i = 20, penTTFat, penTTNorm)
                    pBoxG.DrawLine(scalePen, xOnDisplay(0), yPos, xOnDisplay(Me.pBox.Width), yPos)
                Next i

                pBoxG.DrawLine(penCCNorm, 0, pbf \ 2, pBox.Width, pbf \ 2)

                Dim xPosPbox As Integer
                xPosPbox = 3
                Dim yOffset As Integer
                Dim IncrementOffset As Integer
                Dim textHeight As Integer
                IncrementOffset = pbf / 20
                textHeight = fontForIndex.Height
                ' Places the legend text just above the second scale line from the top.
                yOffset = 2 * IncrementOffset - textHeight - 2

                Dim myText As String
                myText = "Corr.coeff"
                pBoxG.DrawString(myText, fontForIndex, Brushes.Red, xPosPbox, yOffset)
                xPosPbox += pBoxG.MeasureString(myText, fontForIndex).Width
                myText = " and "
                pBoxG.DrawString(myText, fontForIndex, Brushes.Black, xPosPbox, yOffset)
                xPosPbox += pBoxG.MeasureString(myText, fontForIndex).Width
                myText = "TTest"
                pBoxG.DrawString(myText, fontForIndex, Brushes.Blue, xPosPbox, yOffset)
                xPosPbox += pBoxG.MeasureString(myText, fontForIndex).Width
                If correctUniqueDataExist Then
                    If atCorrectOffset Then
                        myText = " values of correct match (bold lines) and of best incorrect match (thin lines) of " & uniquenessBlockLng & " years long blocks"
                    Else
                        myText = " values of correlation at offset " & offsetInRef & " (bold lines) and of best alternative match (thin lines) of " & uniquenessBlockLng & " years long blocks"
                    End If
                Else
                    myText = "Best incorrect match (thin lines) of " & uniquenessBlockLng & " years long blocks"
                End If
                myText = myText & " Min.overlap " & plotMinimumOverlap.ToString
                pBoxG.DrawString(myText, fontForIndex, Brushes.Black, xPosPbox, yOffset)
                xPosPbox += pBoxG.MeasureString(myText, fontForIndex).Width

                Dim tX As Single
                If uniqueRefUsed <> "" Then 'print it as well!!!
                    myText = "Reference: " & uniqueRefUsed
                    tX = (pBoxG.MeasureString(myText, fontForIndex).Width)
                    ' The reference label is right-aligned 9 px from the edge. If it would overlap
                    ' the legend text, it moves one row down.
                    If tX > (pBox.Width - xPosPbox - 9) Then
                        yOffset += IncrementOffset
                    End If
                    xPosPbox = pBox.Width - tX - 9
                    pBoxG.DrawString(myText, fontForIndex, Brushes.Black, xPosPbox, yOffset)

                    'next line: the highest next best corr line of reference
                    yOffset += IncrementOffset
                    xPosPbox = 3
                    myText = "CorrCoeff"
                    pBoxG.DrawString(myText, fontForIndex, Brushes.SandyBrown, xPosPbox, yOffset)
                    xPosPbox += pBoxG.MeasureString(myText, fontForIndex).Width
                    myText = " and TTest"
                    pBoxG.DrawString(myText, fontForIndex, Brushes.Violet, xPosPbox, yOffset)
                    xPosPbox += pBoxG.MeasureString(myText, fontForIndex).Width
                    myText = " curves for Next best value found elsewhere"
                    pBoxG.DrawString(myText, fontForIndex, Brushes.Black, xPosPbox, yOffset)

                End If

                yOffset += IncrementOffset


                Call printPBoxScaleInfo(pBoxG, yOffset, IncrementOffset, True, False, True, False)


                Call drawVerticalRuler(pBoxG)
                plotSomeVerticallines(pBoxG)
                graph.Render()
                If graph IsNot Nothing Then
                    graph.Dispose()
                End If
                pBoxScreenG.Dispose()
            End If
        End If

        plotRunning = False
        gettingNewData = False
        If getNewData Then
            Call blockUnnecessarySelectors(False)
        End If
    End Sub

    Private Sub printPBoxScaleInfo(ByRef g As System.Drawing.Graphics, ByVal yPos As Integer, ByVal yIncrement As Integer, _
                                   ByVal withCC As Boolean, ByVal limitedCorrRange As Boolean, ByVal withTT As Boolean, ByVal withCC2 As Boolean)
        'prints cc and tt scale info in uper left corner
        If withCC Then
            Dim myCC As String
            myCC = "Correlation: -1..1"
            If limitedCorrRange Then
                myCC = "Correlation: 0..1"
            End If
            g.DrawString(myCC, fontForIndex, Brushes.Red, 3, yPos)
        End If
        yPos += yIncrement
        If withTT Then
            Dim myTT As String
            myTT = "TTest-values " & IIf(chkShowTNeg.Checked, "-10..10", "0..20").ToString
            g.DrawString(myTT, fontForIndex, Brushes.Blue, 3, yPos)
        ElseIf withCC2 Then
            g.DrawString("CC2-values 0.. 0.5 .. 1", fontForIndex, Brushes.Blue, 3, yPos)
        End If

    End Sub

    ''' <summary>
    ''' Sizes HScroller for the positions that do not fit in pBox and returns the left-edge index
    ''' offset in retLeftYears. It returns 0 and hides the scrollbar when everything fits.
    ''' </summary>
    Private Sub updateLeftYearsByScroll(ByVal yearsPerLng As Single, ByVal firstIx As Integer, ByVal lastIx As Integer, _
            ByRef retLeftYears As Integer)
        'retunrs the leftyear to show so that scroll is set and the correct leftyear is known
        On Error GoTo errhand
        Dim XScale As Single
        Dim lngyears As Integer
        Dim nskMax As Single 'the maximum number allowed for scroll
        Dim newLargeChange As Integer 'the new length if largechange on scr if ny
        Dim chainLng As Integer 'the length of this chain
        Dim noAction As Integer


        ' 67 / yearsPerLng is pixels per position, the same xScale that plotUniqueCurves passes to
        ' plotCurve.
        XScale = 67 / yearsPerLng 'xScale ie number of pixels for one year
        lngyears = CInt((pBox.Width - 5) / XScale) 'number of years in the graph pBox
        chainLng = lastIx - firstIx + 1  'first Integer is Usually 1)
        disableScroll = True

        If chainLng > lngyears Then
            ' A scrollbar Value can reach only Maximum - LargeChange + 1, so this makes
            ' 0..chainLng - lngyears reachable. Example: 300 positions, 100 visible and
            ' LargeChange 10 give Maximum 209 and a top value of 200.
            HScroller.Maximum = chainLng - lngyears + HScroller.LargeChange - 1
            ' Eight large steps per extra screen width: 300 positions with 100 visible give 16.
            nskMax = 8 * ((chainLng / lngyears) - 1) 'the maximum number on scroll is a multiple of curve length
            If nskMax < 1 Then nskMax = 1
            ' The reachable range is divided into nskMax pages: 200 / 16 = 12.5, stored as 12 by
            ' banker's rounding.
            newLargeChange = Max((HScroller.Maximum - HScroller.LargeChange + 1) / nskMax, 1)
            ' Re-bases Maximum for the new LargeChange so the top reachable value stays the same:
            ' 209 + 12 - 10 = 211, and 211 - 12 + 1 = 200.
            HScroller.Maximum = (HScroller.Maximum + newLargeChange - HScroller.LargeChange)
            HScroller.LargeChange = newLargeChange
            ' About 20 small steps per large step, and at least 1: 200 / 320 rounds up to the
            ' floor of 1.
            HScroller.SmallChange = Max((HScroller.Maximum - HScroller.LargeChange + 1) / (20 * nskMax), 1)
            If HScroller.Visible Then
                ' After a scale change, the requested left position is kept, clamped to the new
                ' range. Otherwise the scrollbar position decides.
                If timeScaleChg Then
                    HScroller.Value = Min(HScroller.Maximum - HScroller.LargeChange + 1, retLeftYears)
                Else
                    retLeftYears = HScroller.Value
                End If
            Else
                retLeftYears = 0
                HScroller.Value = Min(HScroller.Maximum - HScroller.LargeChange + 1, retLeftYears)
                HScroller.Visible = True
            End If
        Else
            retLeftYears = 0
            HScroller.Visible = False
        End If
        disableScroll = False
        timeScaleChg = False
        Exit Sub
errhand:
        noAction = 0

    End Sub

    Private Function plotCurveYearOfX(ByVal x As Single) As Integer
        'returns the year of plotcurve at xPos
        If plotCurve_leftYearSample = 0 Then
            plotCurveYearOfX = 0
        Else
            ' Years decrease to the right: left year 1900, xScale 2 and x 40 give 1880. A left
            ' year of 0 means no dating and returns 0.
            plotCurveYearOfX = plotCurve_leftYearSample - CInt(x / plotCurve_xScale)
        End If
    End Function
    Private Function plotCurve_X_ofRingIx(ByVal ringIx As Integer, ByRef x As Integer) As Boolean
        'returns the x position at ringinx, False if NOT
        Dim dx As Single
        dx = (ringIx - plotCurve_LeftRingNum) * plotCurve_xScale
        ' Off-screen positions leave x unchanged and return the default False.
        If dx >= 0 And dx <= pBox.Width Then
            plotCurve_X_ofRingIx = True
            x = dx
        End If
    End Function
    Private Function plotCurve_CurveIndexAtX(ByVal x As Single) As Integer
        'returns the curveindex at x pixels
        plotCurve_CurveIndexAtX = CInt(x / plotCurve_xScale + plotCurve_LeftRingNum)
    End Function

    ''' <summary>
    ''' Shorter form for plain curves. It passes no scale pens and piled 0, and startYear serves as
    ''' both the scale start year and the real start year.
    ''' </summary>
    Private Sub plotCurve(ByRef pBoxG As Graphics, ByRef aPen As Pen, _
                ByRef aFont As Font, ByRef aBrush As Brush, ByVal withYears As Boolean, ByVal startYear As Integer, _
                ByRef arr() As Single, ByVal firstIxOfArr As Integer, ByVal endIxOfArr As Integer, ByVal startIx As Integer, _
                ByVal yScale As Single, ByVal xScale As Single, ByVal yBase As Integer, _
                ByVal leftYear As Integer, ByVal leftRingNum As Integer)
        'plots the curve in pBoxG with Pen aPen at pixels corresponding to array sorted by myComparerObject
        'if withYears then places the years on the curve
        'from year startyear
        'instead of piled profiles.
        'does not update the array of y
        'plotCurveRingNums() hold corresponding ring index for x position

        Call plotCurve(pBoxG, aPen, Nothing, Nothing, aFont, aBrush, withYears, startYear, startYear, _
            arr, firstIxOfArr, endIxOfArr, startIx, _
             yScale, xScale, yBase, leftYear, leftRingNum, 0)
    End Sub

    ''' <summary>
    ''' With piled &gt; 0 this draws vertical bars from yBase with scale ticks and labels the two
    ''' highest. With piled 0 it draws a connected line.
    ''' </summary>
    Private Sub plotCurve(ByRef pBoxG As Graphics, ByRef aPen As Pen, ByRef scalePen1 As Pen, scalePen2 As Pen, _
                ByRef aFont As Font, ByRef aBrush As Brush, ByVal withYears As Boolean, ByVal scaleStartYear As Integer, ByVal startYear As Integer, _
                ByRef arr() As Single, ByVal firstIxOfArr As Integer, ByVal endIxOfArr As Integer, ByVal startIx As Integer, _
                ByVal yScale As Single, ByVal xScale As Single, ByVal yBase As Integer, _
                ByVal leftYear As Integer, ByVal leftRingNum As Integer, piled As Integer)
        'plots the curve in pBoxG with Pen aPen at pixels corresponding to array sorted by myComparerObject
        'if withYears then places the years on the curve
        'if piled then plots the curve piled upwards, i.e. value 5 is plotted 5
        'before the other curves, only diagonal lines in this case!
        'startyear is the real dated startyear, used for scale (normally years start at first year in the core used for scale
        'does not update the array of y
        'plotCurveRingNums() hold corresponding ringnumbers for x positions

        '20110420: each year inteval has up to two coordinates: the minimum is stored!
        Dim myMinimumLine1 As matchData
        Dim myMinimumLine2 As matchData

        Dim curIx As Integer 'current ringnumber
        Dim pBoxx As Integer
        Dim pBoxy As Integer
        Dim i As Integer 'used to plot verticalline when piled profiles
        Dim xRingIncrement As Integer 'increment in the loop given by increments in ringnumber
        Dim iGra As Integer
        Dim yearNum As Integer
        Dim showSmallScaleLines As Boolean 'draw small vertical scale lines
        Dim showVerticalScaleLine As Boolean
        Dim stopIx As Integer 'ix where loop stops

        On Error GoTo plotError
        If chkShowTNeg.Checked And chkShowAllPiles.Checked Then
            ' With negative t values and all piles shown, the baseline moves to mid height.
            yBase = yBase / 2
        End If

        showSmallScaleLines = xScale > 5 'draw also vertical scale line

        ' Counts the positions that fit to the right of startIx: width 505 and xScale 2 give
        ' startIx + 250, capped at the last array index.
        stopIx = startIx + CInt((pBox.Width - 5) / xScale)
        stopIx = Min(stopIx, endIxOfArr)
        Dim dx As Single 'pixel x of the previous point
        Dim dy As Single 'pixel y of the previous point
        Dim pBoxxx As Single
        Dim pBoxyy As Single
        Dim Wi As Integer

        dy = 0
        dx = 0

        If withYears Then
            Call allowPrint(0, True, dx, dy, 30) ' prepare print tagged year
        End If

        'initialize the paier that is broken when values are out of pBoxspace
        'added 20110420:
        myMinimumLine1.yPos = yBase
        myMinimumLine2.yPos = yBase
        'added 20110420-end
        xRingIncrement = 0
        pBoxx = 0
        pBoxy = yBase

        ' Each step draws from curIx to curIx + 1, so the first point comes from arr(startIx) and
        ' the loop stops one short of stopIx.
        If startIx > 0 Then  'initialize to a valid value at startIx - 1
            pBoxy = yBase - arr(startIx) * yScale
        End If
        showVerticalScaleLine = False
        i = 0
        'define stepping of years depending on if possible to show all years
        'error 20110420 corrected
        Dim myStep As Integer

        myStep = IIf(xScale > 3, 10, 50)

        ' Year labels every 10 years above 3 px per year, every 50 above 0.65 px, otherwise step
        ' SMAX.
        Select Case xScale
            Case Is > 3
                myStep = 10
            Case Is > 0.65
                myStep = 50
            Case Else
                myStep = SMAX
        End Select

        If parameters.p_plotOldestToRight = False Then
            If piled > 0 Then
                i = 9 'show vertical line showing start of segment with 8 pixels from right to the left
            End If
        End If

        For curIx = startIx To stopIx - 1
            showVerticalScaleLine = False
            dx = pBoxx
            dy = pBoxy
            pBoxx = (xRingIncrement + 1) * xScale
            pBoxy = yBase
            If curIx + 1 > 0 Then  'must be valid unless in summation file
                pBoxy = yBase - arr(curIx + 1) * yScale
            End If

            If withYears Then 'show years
                ' Years are numbered from scaleStartYear at firstIxOfArr, counting the positions
                ' shown from startIx.
                yearNum = scaleStartYear + startIx - firstIxOfArr + xRingIncrement
                If (yearNum Mod myStep = 0) Then
                    'error 20110420 corrected
                    If piled > 0 Then
                        pBoxxx = dx - 5 + i
                        pBoxyy = yBase + 2
                        Wi = pBoxG.MeasureString(yearNum.ToString, aFont).Width + 3

                        If allowPrint(1, False, pBoxxx, pBoxyy, Wi) Then
                            pBoxG.DrawString(yearNum.ToString, aFont, aBrush, xOnDisplay(pBoxxx), pBoxyy)
                            showVerticalScaleLine = True
                        End If
                    Else
                        pBoxxx = dx
                        pBoxyy = dy
                        If allowPrint(1, False, pBoxxx, pBoxyy, 30) Then
                            pBoxG.DrawString(yearNum.ToString, aFont, aBrush, xOnDisplay(pBoxxx), pBoxyy)
                            showVerticalScaleLine = True
                        End If
                    End If
                End If
            End If 'must show year

            If piled > 0 Then 'independent piles
                If curIx = startIx Then
                    iGra = yBase - dy
                    ' piled 2 draws every bar; otherwise only values above the baseline are drawn.
                    If piled = 2 Or iGra > 0 Then
                        pBoxG.DrawLine(aPen, xOnDisplay(dx), yBase, xOnDisplay(dx), dy)
                        myMinimumLine1.xPos = dx
                        myMinimumLine1.yPos = dy

                    End If 'within range
                End If 'startix

                iGra = yBase - dy
                If piled = 2 Or (curIx + 1 > 0 AndAlso arr(curIx + 1) > 0) Then 'not over upper limit
                    pBoxG.DrawLine(aPen, xOnDisplay(dx + xScale), yBase, xOnDisplay(pBoxx), pBoxy)
                    ' Keeps the two highest bars (lowest y) for the year labels drawn after the
                    ' loop. relYear is one past the year of the segment start.
                    If pBoxy < myMinimumLine1.yPos Then
                        myMinimumLine2 = myMinimumLine1
                        myMinimumLine1.xPos = pBoxx
                        myMinimumLine1.yPos = pBoxy
                        myMinimumLine1.relYear = yearNum + 1
                    ElseIf pBoxy < myMinimumLine2.yPos Then
                        myMinimumLine2.xPos = pBoxx
                        myMinimumLine2.yPos = pBoxy
                        myMinimumLine2.relYear = yearNum + 1
                    End If
                End If

                If showVerticalScaleLine Then
                    pBoxG.DrawLine(scalePen2, xOnDisplay(dx), yBase, xOnDisplay(dx), yBase + 5)
                ElseIf showSmallScaleLines Then
                    pBoxG.DrawLine(scalePen1, xOnDisplay(dx), yBase, xOnDisplay(dx), yBase + 3)
                End If
            Else 'normal curves
                If curIx + 1 >= 0 Then
                    pBoxG.DrawLine(aPen, CSng(xOnDisplay(dx)), dy, CSng(xOnDisplay(dx + xScale)), yBase - arr(curIx + 1) * yScale)
                End If
            End If
            xRingIncrement = xRingIncrement + 1
        Next curIx
        If piled > 0 And myMinimumLine1.yPos < yBase Then
            Dim pBoxi As Integer
            Dim relyear1 As Integer
            Dim isRelative As Boolean
            Dim xPos As Integer
            pBoxi = 0
            ' Labels show the relative year unless a dated reference is loaded, in which case they
            ' show startYear minus relYear.
            isRelative = Not (mdiDendro.refChain IsNot Nothing AndAlso mdiDendro.refChain.dated)
            xPos = 0
            If Not (mdiDendro.refChain Is Nothing) AndAlso mdiDendro.refChain.dated Then
                pBoxi = startYear
            End If

            If isRelative Then
                relyear1 = myMinimumLine1.relYear
            Else
                relyear1 = pBoxi - myMinimumLine1.relYear
            End If
            xPos = myMinimumLine1.xPos - 4 + i

            xPos = adjustedXPosition(pBoxG, fontForIndex, relyear1.ToString, xPos)

            ' Keeps the label at least 25 px from the top.
            pBoxG.DrawString(relyear1.ToString, aFont, aBrush, xPos, _
                Max(myMinimumLine1.yPos - 12, 25))
            If myMinimumLine2.yPos < yBase Then
                If isRelative Then
                    relyear1 = myMinimumLine2.relYear
                Else
                    relyear1 = pBoxi - myMinimumLine2.relYear
                End If
                xPos = myMinimumLine2.xPos - 4 + i

                xPos = adjustedXPosition(pBoxG, fontForIndex, relyear1.ToString, xPos)

                pBoxG.DrawString(relyear1.ToString, aFont, aBrush, xPos, _
                    Max(myMinimumLine2.yPos - 12, 25))
            End If

        End If


        ' Set only after drawing finishes. An error jumps past these lines, and the helper
        ' functions keep the previous plot's scale.
        plotCurve_xScale = xScale 'used when printing to screen position of colored area when tt for posx
        plotCurve_leftYearSample = leftYear  'leftYearOfSample
        leftExtendedCurveYears = -leftRingNum
        plotCurve_LeftRingNum = startIx 'left most ring number
plotError:
    End Sub

End Class
