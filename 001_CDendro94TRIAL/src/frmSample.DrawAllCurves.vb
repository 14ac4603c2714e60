' Draws every curve of the sample form into an off-screen buffer and then shows it on pBox in one
' step. drawAllCurves optionally marks rings where sample and reference widths move the same way,
' then draws the sample chain, the reference chain and a secondary reference normalized curve, and
' finally the vertical ruler and vertical lines on top. All series share the horizontal cursor sX,
' which starts at 0, advances by xStep per ring and is mapped through xOnDisplay. A vertical
' position is a baseline minus a value times a scale. A static busy flag blocks nested redraws,
' and drawVerticalRuler draws a requested line once and then clears the request.
Partial Friend Class frmSample
    Inherits System.Windows.Forms.Form



    'parameters for plotting

    'for drawing of vertical Ruler

    'new variables for width available

    Private Sub drawAllCurves()
        ' Static keeps busy across calls, so a call made while a drawing is still in progress
        ' returns at once without drawing anything.
        Static busy As Boolean
        If busy Then
            Exit Sub
        End If
        busy = True
        ' An error skips the rest of the drawing and the Render call, so the box keeps its
        ' previous picture, but the cleanup at mistake still runs and clears busy.
        On Error GoTo mistake
        Dim myBgOb As BufferedGraphicsContext = BufferedGraphicsManager.Current

        'Allocates a graphics buffer the same size as the display.
        Dim pBoxGraphics As Graphics = Me.pBox.CreateGraphics()
        ' Everything below draws into g, which belongs to this buffer; nothing appears on pBox
        ' until myBG.Render copies the finished picture.
        Dim myBG As BufferedGraphics = myBgOb.Allocate(pBoxGraphics, Me.pBox.DisplayRectangle)

        'sets a reference to the graphics buffer
        Dim g As Graphics = myBG.Graphics
        g.Clear(Color.White)
        ' Called before the first pen is used in this drawing.
        makePens()


        Dim myS As String
        Dim yearLimitReached As Integer
        Dim blockLength As Integer
        Dim blockDist As Integer

        'draw normal Curve
        'draw widths curve
        'draw mean, std Deviation

        Dim plX As Single
        Dim plY As Single
        Dim plyRef1 As Single
        Dim plyRef2 As Single
        Dim plyMy1 As Single
        Dim plyMy2 As Single
        Dim isLbl As Boolean
        Dim ii As Integer
        Dim skLenThis As Single
        Dim skLenNext As Single
        Dim myDevV As Single
        Dim refDevV1 As Single
        Dim plySecRef As Single
        Dim myRefChain As ringChain
        Dim refCurvePlotted As Boolean
        Dim sX As Single
        Dim strForPrintIndex As String

        Dim i As Integer

        'execute add stepvalue to sx for every indexnext bp
        'checked if sx < 0 not print
        'print year and index
        sX = 0
        ' strForPrintIndex is handed to isLbl before each printIndex call that uses it.
        ' yearLimitReached stays 0 unless a loop stops at the right edge.
        strForPrintIndex = ""
        yearLimitReached = 0

        'check and in part plot locations of possible block correlations
        blockLength = getBlockLength()
        blockDist = getBlockDist()
        Dim refDwn As Integer
        refDwn = 0
        If Not mdiDendro.refChain Is Nothing Then refDwn = mdiDendro.refChain.dWn()

        ' Refreshed from the check box on every redraw.
        reversedRingNumbers = (chkReverseRingNumbers.CheckState = CheckState.Checked)

        ''plot lines
        Dim skeletproPlot As Boolean
        Dim skeletonCurvePlot As Boolean
        skeletproPlot = chkSkeletonPlot.Checked
        skeletonCurvePlot = chkSkeletonCurve.Checked
        Dim stemDensityAlreadyDrawn As Boolean
        Dim refStemDensityAlreadyDrawn As Boolean
        Dim sampleTrend As Boolean
        Dim refTrend As Boolean

        stemDensityAlreadyDrawn = False
        refStemDensityAlreadyDrawn = False
        refTrend = False
        ''end plot lines


        If (Not myRingchain.plotCollectionMembers) AndAlso (Me.showSameTrend() And Not mdiDendro.refChain Is Nothing And (Me.plotWithWidths Or Me.plotOnlyRingWidths) And myRingchain.rings > 0) AndAlso mdiDendro.refChain.rings > 0 Then
            Dim myRefIndex As Integer
            myRefIndex = 0
            ' sX advances on every pass, even when the index test fails, so each segment stays
            ' under its own sample ring.
            For ii = leftYears + 1 To myPoints - 1
                ' Maps a sample ring to the reference ring beside it: with offset 5, sample ring
                ' 10 faces reference ring 15.
                myRefIndex = ii + Me.offset
                If ii > 0 And ii < myPoints And myRefIndex > 0 And myRefIndex < refPoints Then
                    sampleTrend = myRingchain.isRWidthDetrended()(ii) > myRingchain.isRWidthDetrended()(ii + 1)
                    refTrend = mdiDendro.refChain.isRWidthDetrended()(myRefIndex) > mdiDendro.refChain.isRWidthDetrended()(myRefIndex + 1)
                    If sampleTrend = refTrend Then
                        g.DrawLine(penWidthSameTrend, xOnDisplay(sX), ywidth - 30, xOnDisplay(sX + xStep), ywidth - 30)
                    End If
                End If
                sX += xStep
                ' Stops once the cursor has passed the right edge of pBox.
                If sX > Me.pBox.Width Then
                    Exit For
                End If
            Next

        End If
        ' Restarts the cursor at the left edge for the sample curves.
        sX = 0
        If myRingchain.plotCollectionMembers Then
            ' The last argument is True unless a reference exists and its mean or standard
            ' deviation is shown. Setting plyMy2 lets the baseline below be drawn in this mode
            ' too.
            plotMultiCurves(g, myRingchain, ywidth, heightForRings, yDWBaseMy, scaleMyYDw, scaleMyYRw, xStep, myPoints, Me.plotWithWidths, (Not (refForPlotExist And (showRefMeanV Or showRefStdDev))))
            plyMy2 = ywidth
        Else
            For i = leftYears + 1 To myPoints - 1

                ' Rings at index 0 or below draw nothing, but the cursor still advances, so a
                ' negative leftYears leaves empty space at the left.
                If i > 0 Then

                    isLbl = myRingchain.isLbl(i, strForPrintIndex)

                    ' Rings beyond index 180 are not drawn unless the sample chain is the
                    ' reference chain itself.
                    If Not (myRingchain Is mdiDendro.refChain) And i > 180 Then
                        Exit For
                    End If
                    ' A skeleton value is drawn only when skeletonLength returns True for ring i.
                    ' In curve mode the next ring's value is also needed; in bar mode, positive
                    ' values become bars rising from the middle line, and the special values
                    ' p_skeletonWide and p_skeletonNoData become red text instead.
                    If skeletproPlot Then
                        skLenThis = 0
                        If myRingchain.mySkeleton.skeletonLength(i, skLenThis) Then
                            If skeletonCurvePlot Then
                                If myRingchain.mySkeleton.skeletonLength(i + 1, skLenNext) Then
                                    ' Maps a length onto the picture height: 0 gives ywidth/2, 1
                                    ' gives ywidth and -1 gives 0.
                                    myDevV = (1 + skLenThis) * ywidth / 2
                                    refDevV1 = (1 + skLenNext) * ywidth / 2
                                    g.DrawLine(penSkeleton, xOnDisplay(sX), myDevV, xOnDisplay(sX + xStep), refDevV1)
                                End If
                            Else
                                myS = ""
                                ' A bar of length 0.5 with ywidth 200 runs from y 100 up to y 50;
                                ' the reference bars further down run the other way.
                                If skLenThis > 0 Then
                                    g.DrawLine(penSkeleton, xOnDisplay(sX), CSng(ywidth / 2), xOnDisplay(sX), CSng(ywidth / 2 - skLenThis * ywidth / 2))
                                ElseIf skLenThis = parameters.p_skeletonWide Then
                                    myS = myTrans(parameters.p_skeletonSmallIdentString)
                                ElseIf skLenThis = parameters.p_skeletonNoData Then
                                    myS = myTrans(parameters.p_skeletonUnknownDataIdentString)
                                End If
                                If myS <> "" Then
                                    g.DrawString(myS, Me.fontForSkeleton, Brushes.Red, xOnDisplay(sX), ywidth / 2 - 10)
                                End If
                            End If

                        End If


                    End If
                    ' Only ring widths: each segment runs from ring i to ring i+1 above the
                    ' baseline ywidth. The year passed is yearDated - i + 1, so with yearDated Y,
                    ' ring 1 gets Y and ring 3 gets Y - 2.
                    If plotOnlyRingWidths Then

                        ' Screen y grows downward, so wider rings are drawn higher: ywidth 300,
                        ' value 1.5 and scale 40 give y 240.
                        plyMy1 = ywidth - myRingchain.isRWidthDetrended()(i) * scaleMyYRw
                        If Me.showMeanV Then g.DrawLine(penWidth, xOnDisplay(sX), plyMy1, xOnDisplay(sX + xStep), ywidth - myRingchain.isRWidthDetrended()(i + 1) * scaleMyYRw)

                        printIndex(g, 1, sX, plyMy1, i - 1, strForPrintIndex, brushWidth, False, myPoints)
                        If Me.plotSampleYears Then printYear(g, 8, sX, i - 1, myRingchain.yearDated - i + 1, Me.brushNorm)
                        'show standard deviations
                        If Me.showStdDev And myRingchain.stdDevWidthAvailable Then
                            ' The low and high curves are drawn only when the chain reports
                            ' stdDevWidthAvailable, and they share the width curve's baseline and
                            ' scale.
                            g.DrawLine(penWidthStdDev, xOnDisplay(sX), ywidth - myRingchain.isRWidthLow(i) * scaleMyYRw, xOnDisplay(sX + xStep), ywidth - myRingchain.isRWidthLow(i + 1) * scaleMyYRw)
                            g.DrawLine(penWidthStdDev, xOnDisplay(sX), ywidth - myRingchain.isRWidthHigh(i) * scaleMyYRw, xOnDisplay(sX + xStep), ywidth - myRingchain.isRWidthHigh(i + 1) * scaleMyYRw)
                        End If
                        ' saidShowDeTrendingCurve is the number of detrending curves, drawn as
                        ' curves 1 to n in black on the width scale.
                        If Me.saidShowDeTrendingCurve > 0 Then
                            For ii = 1 To Me.saidShowDeTrendingCurve
                                plyMy1 = ywidth - myRingchain.isdeTrendingCurve(ii, i) * scaleMyYRw
                                g.DrawLine(Pens.Black, xOnDisplay(sX), plyMy1, xOnDisplay(sX + xStep), ywidth - myRingchain.isdeTrendingCurve(ii, i + 1) * scaleMyYRw)
                            Next

                        End If

                    Else



                        ' The normalized curve is drawn only for rings below dWn and only while
                        ' chkNoNormCurves is unchecked; its baseline is yDWBaseMy.
                        If i < myRingchain.dWn() And (Not chkNoNormCurves.Checked) Then
                            'draw normal line

                            plyMy1 = yDWBaseMy - myRingchain.isDW(i) * scaleMyYDw
                            ' The index label printed next uses a y no lower than pBox.Height -
                            ' 40, so it stays above the bottom edge even when the curve runs
                            ' lower.
                            If Me.showMeanV Then g.DrawLine(PenNorm, xOnDisplay(sX), plyMy1, xOnDisplay(sX + xStep), yDWBaseMy - myRingchain.isDW(i + 1) * scaleMyYDw)

                            'print Text
                            printIndex(g, 2, sX, Math.Min(Me.pBox.Height - 40, plyMy1), i - 1, strForPrintIndex, brushNorm, False, myPoints)
                            'print year
                            If Me.plotSampleYears Then printYear(g, 9, sX, i - 1, myRingchain.yearDated - i + 1, Me.brushNorm)

                            'show standard deviations
                            If Me.showStdDev And myRingchain.stdDevNormAvailable Then
                                ' The band uses the normalized low and high values and needs
                                ' stdDevNormAvailable.
                                g.DrawLine(penNormStdDev, xOnDisplay(sX), yDWBaseMy - myRingchain.dWLow(i) * scaleMyYDw, xOnDisplay(sX + xStep), yDWBaseMy - myRingchain.dWLow(i + 1) * scaleMyYDw)
                                g.DrawLine(penNormStdDev, xOnDisplay(sX), yDWBaseMy - myRingchain.dWHigh(i) * scaleMyYDw, xOnDisplay(sX + xStep), yDWBaseMy - myRingchain.dWHigh(i + 1) * scaleMyYDw)
                            End If

                        End If

                        ' The width curve hangs from the baseline ywidth, which plyMy2 keeps for
                        ' the zero line drawn after the loop.
                        If Me.plotWithWidths And myRingchain.rings > 0 Then

                            'draw normalized width curve
                            plyMy2 = ywidth

                            ' Uses the seasoned detrended widths, not the values plotted in the
                            ' widths-only mode.
                            plyMy1 = plyMy2 - myRingchain.isRWidthDetrendedSeasoned(i) * Me.scaleMyYRw
                            If Me.showMeanV Then g.DrawLine(penWidth, xOnDisplay(sX), plyMy1, xOnDisplay(sX + xStep), plyMy2 - myRingchain.isRWidthDetrendedSeasoned(i + 1) * Me.scaleMyYRw)

                            printIndex(g, 3, sX, plyMy1, i - 1, strForPrintIndex, brushWidth, True, myPoints)

                            ' Detrending curves use the same baseline as the width curve here.
                            If Me.saidShowDeTrendingCurve > 0 Then

                                For ii = 1 To Me.saidShowDeTrendingCurve
                                    plyMy1 = plyMy2 - myRingchain.isdeTrendingCurve(ii, i) * scaleMyYRw
                                    g.DrawLine(Pens.Black, xOnDisplay(sX), plyMy1, xOnDisplay(sX + xStep), plyMy2 - myRingchain.isdeTrendingCurve(ii, i + 1) * scaleMyYRw)
                                Next


                            End If

                            ' plyMy1 is reused for each band; only plyMy2 must stay at the
                            ' baseline.
                            If Me.showStdDev And myRingchain.stdDevWidthAvailable Then
                                'print also deviations
                                plyMy1 = plyMy2 - myRingchain.isRWidthLow(i) * scaleMyYRw
                                g.DrawLine(penWidthStdDev, xOnDisplay(sX), plyMy1, xOnDisplay(sX + xStep), plyMy2 - myRingchain.isRWidthLow(i + 1) * scaleMyYRw)
                                plyMy1 = plyMy2 - myRingchain.isRWidthHigh(i) * scaleMyYRw
                                g.DrawLine(penWidthStdDev, xOnDisplay(sX), plyMy1, xOnDisplay(sX + xStep), plyMy2 - myRingchain.isRWidthHigh(i + 1) * scaleMyYRw)
                            End If

                        End If

                    End If  'of else in "plotOnlyRingWidths"


                    If parameters.p_showStemsOfCollection Then
                        ' A True result means density was drawn beside a ring, which suppresses
                        ' the single fallback drawing after the loop.
                        If printMyDensity(g, sX, i - 1, Me.brushNorm, False) Then
                            stemDensityAlreadyDrawn = True
                        End If

                    End If

                    'locate segments for BLOCKS of myRingChain
                    If Not mdiDendro.refChain Is Nothing And Not formInfo.isCurrentReference _
                        And myRingchain.blockCorrelationExist And Not myRingchain.blockCorrelation Is Nothing And i > 0 And i <= myRingchain.dWn() And Not bigCurveShifting() AndAlso myRingchain.blockCorrelation.Length > i AndAlso myRingchain.blockCorrelation(i) > -1 Then
                        ' Block correlation labels need a reference, a sample form that is not the
                        ' current reference, ring i between 1 and dWn, no big curve shifting, an
                        ' array long enough for i and a value above -1.
                        plX = sX
                        ' The label goes 15 px from the top or 30 px above the bottom, depending
                        ' on highPositionForSegmentsCorrC.
                        plY = IIf(highPositionForSegmentsCorrC, 15, Me.pBox.Height - 30)
                        ' The text is drawn only when allowPrint returns True for this position.
                        If allowPrint(14, False, plX, plY, 15) Then
                            ' Rounded to two decimals before printing.
                            myS = Mathlib.CRound(myRingchain.blockCorrelation(i), 2)
                            g.DrawString(myS, fontForIndex, Me.brushNorm, xOnDisplay(plX), plY)
                        End If

                    End If
                End If ''i >0
                ' Advances for every i, including skipped rings, so all columns keep their place.
                sX += xStep

                ' Remembers the last ring reached at the right edge; this is used to centre the
                ' fallback density drawing.
                If sX > Me.pBox.Width Then
                    yearLimitReached = i
                    Exit For
                End If

                If Not (myRingchain Is mdiDendro.refChain) And i > 180 Then
                    Exit For
                End If

            Next
        End If


        ' Fallback density: drawn once at the middle of the box, at the ring halfway across the
        ' visible range. With leftYears 10 and yearLimitReached 70, the index is 10 + 30 = 40.
        If parameters.p_showStemsOfCollection And Not stemDensityAlreadyDrawn And yearLimitReached > 0 Then
            printMyDensity(g, Me.pBox.Width / 2, leftYears + (yearLimitReached - leftYears) / 2, Me.brushNorm, True)

        End If
        ' Cleared so that only the reference pass can set it for the reference density fallback.
        yearLimitReached = 0

        ' plyMy2 holds the ywidth baseline set above. This draws it across the full
        ' width as the zero line of the width curves.
        If plotWithWidths And myRingchain.rings > 0 And plyMy2 < Me.pBox.Height Then
            ' Runs across the whole width from x 0 to pBox.Width, independent of the rings drawn.
            g.DrawLine(Pens.Black, xOnDisplay(0), plyMy2, xOnDisplay(Me.pBox.Width), plyMy2)
        End If

        't ex for possible year when flackning occurs

        allowPrint(0, True, 0, 0, 30)


        Dim refSPoint As Integer

        ' The loop bound is the larger of the two chain ends, so the loop may pass the reference
        ' data; the i < refPoints test inside skips those rings. For example, refPoints 120 and
        ' myPoints 200 give 199.
        refSPoint = Math.Max(refPoints - 1, myPoints - 1)


        sX = 0

        'there is a ref and showMeanV or standard deviations
        myRefChain = mdiDendro.refChain
        ' The reference pass runs only when the reference mean, the reference standard deviation
        ' or the skeleton is shown.
        If showRefMeanV Or showRefStdDev Or skeletproPlot Then
            ' Starting at leftYears + 1 + offset lines reference ring i up under sample ring i -
            ' offset. With leftYears 0 and offset 5, reference ring 6 is drawn at sX 0, beside
            ' sample ring 1.
            For i = leftYears + 1 + Me.offset To refSPoint
                ' Runs for every step, before the range test below.
                If Me.plotRefYears AndAlso myRefChain IsNot Nothing Then printYear(g, 7, sX, i - 1, myRefChain.yearDated - i + 1, Me.brushWidthREF)

                If i > 0 And i < refPoints Then
                    'print index of ring
                    If i > 350 Then
                        ' Reference rings beyond index 350 are not drawn.
                        Exit For
                    End If
                    ' strForPrintIndex is passed to isLbl here for the reference labels below.
                    isLbl = mdiDendro.refChain.isLbl(i, strForPrintIndex)

                    ' Reference skeleton bars go down from the middle line, with blue text 10 px
                    ' below it, so they sit opposite the red sample marks.
                    If skeletproPlot AndAlso Not myRefChain Is Nothing Then
                        skLenThis = 0
                        If myRefChain.mySkeleton.skeletonLength(i, skLenThis) Then
                            If skeletonCurvePlot Then
                                If myRefChain.mySkeleton.skeletonLength(i + 1, skLenNext) Then
                                    myDevV = (1 + skLenThis) * ywidth / 2
                                    refDevV1 = (1 + skLenNext) * ywidth / 2
                                    g.DrawLine(penSkeletonREF, xOnDisplay(sX), myDevV, xOnDisplay(sX + xStep), refDevV1)
                                End If
                            Else

                                myS = ""

                                If skLenThis > 0 Then
                                    g.DrawLine(penSkeletonREF, xOnDisplay(sX), CSng(ywidth / 2), xOnDisplay(sX), CSng(ywidth / 2 + skLenThis * ywidth / 2))
                                ElseIf skLenThis = parameters.p_skeletonWide Then
                                    myS = myTrans(parameters.p_skeletonSmallIdentString)
                                ElseIf skLenThis = parameters.p_skeletonNoData Then
                                    myS = myTrans(parameters.p_skeletonUnknownDataIdentString)
                                End If
                                If myS <> "" Then
                                    g.DrawString(myS, Me.fontForSkeleton, Brushes.Blue, xOnDisplay(sX), ywidth / 2 + 10)
                                End If


                            End If
                        End If
                    End If
                    If plotOnlyRingWidths Then
                        ' The reference uses its own scale, scaleRefYRw, so the two chains can
                        ' differ in height for the same width.
                        plyRef1 = ywidth - myRefChain.isRWidthDetrended()(i) * scaleRefYRw
                        'print curves
                        If Me.showMeanV Then g.DrawLine(penWidthREF, xOnDisplay(sX), plyRef1, xOnDisplay(sX + xStep), ywidth - myRefChain.isRWidthDetrended()(i + 1) * scaleRefYRw)

                        printIndex(g, 4, sX, plyRef1, i - 1, strForPrintIndex, brushWidthREF, False, refPoints)
                        If Me.plotRefYears Then printYear(g, 7, sX, i - 1, myRefChain.yearDated - i + 1, Me.brushWidthREF)

                        If myRefChain.stdDevWidthAvailable And Me.showRefStdDev Then
                            g.DrawLine(penWidthREFStdDev, xOnDisplay(sX), ywidth - myRefChain.isRWidthLow(i) * scaleRefYRw, xOnDisplay(sX + xStep), ywidth - myRefChain.isRWidthLow(i + 1) * scaleRefYRw)
                            g.DrawLine(penWidthREFStdDev, xOnDisplay(sX), ywidth - myRefChain.isRWidthHigh(i) * scaleRefYRw, xOnDisplay(sX + xStep), ywidth - myRefChain.isRWidthHigh(i + 1) * scaleRefYRw)

                        End If

                    Else

                        'check atlast when display at top

                        refCurvePlotted = False
                        ' Unlike the sample, the reference normalized curve also needs
                        ' plotNormalizedCurves. refCurvePlotted tracks whether anything was drawn,
                        ' so the index label appears only beside a visible curve.
                        If plotNormalizedCurves And i < myRefChain.dWn() And (Not chkNoNormCurves.Checked) Then
                            ' Also sets the y used by the index label.
                            plyRef1 = yDWBaseRef - myRefChain.isDW(i) * scaleRefYDw
                            If Me.showRefMeanV Then
                                g.DrawLine(penNormREF, xOnDisplay(sX), plyRef1, xOnDisplay(sX + xStep), yDWBaseRef - myRefChain.isDW(i + 1) * scaleRefYDw)
                                refCurvePlotted = True

                            End If
                            ' The band is drawn independently of the mean curve, so a standard
                            ' deviation alone also counts as plotted.
                            If myRefChain.stdDevNormAvailable And Me.showRefStdDev Then
                                g.DrawLine(penNormREFStdDev, xOnDisplay(sX), yDWBaseRef - myRefChain.dWLow(i) * scaleRefYDw, xOnDisplay(sX + xStep), yDWBaseRef - myRefChain.dWLow(i + 1) * scaleRefYDw)
                                g.DrawLine(penNormREFStdDev, xOnDisplay(sX), yDWBaseRef - myRefChain.dWHigh(i) * scaleRefYDw, xOnDisplay(sX + xStep), yDWBaseRef - myRefChain.dWHigh(i + 1) * scaleRefYDw)
                                refCurvePlotted = True
                            End If

                        End If

                        If refCurvePlotted Then
                            printIndex(g, 5, sX, plyRef1, i - 1, strForPrintIndex, brushNormREF, False, refPoints)
                        End If
                    End If

                    If Me.plotOnlyRingWidths Or refCurvePlotted Then
                        ' For each such ring, this passes the current offset, the scroll bar value
                        ' and maximum, and sayYearsPerLng to myOffsetInfoKeeper.
                        myOffsetInfoKeeper.saveOffset(Me.offset, HScroller.Value, HScroller.Maximum, sayYearsPerLng())

                    End If

                    ' refCurvePlotted is reset here, so the label at the end reflects only the
                    ' width part.
                    If plotWithWidths And myRefChain.rings > 0 Then
                        refCurvePlotted = False
                        ' plyRef1 ends up holding the last computed y. When the band is drawn,
                        ' that is the high curve's y, and the index label is placed there.
                        plyRef2 = ywidth
                        plyRef1 = plyRef2 - myRefChain.isRWidthDetrendedSeasoned(i) * Me.scaleRefYRw

                        If Me.showRefMeanV Then
                            g.DrawLine(penWidthREF, xOnDisplay(sX), plyRef1, xOnDisplay(sX + xStep), plyRef2 - myRefChain.isRWidthDetrendedSeasoned(i + 1) * Me.scaleRefYRw)
                            refCurvePlotted = True
                        End If
                        If Me.plotRefYears Then
                            printYear(g, 7, sX, i - 1, myRefChain.yearDated - i + 1, Me.brushWidthREF)
                            refCurvePlotted = True
                        End If


                        If i > 350 Then
                            Exit For
                        End If
                        ' The band shares plyRef2 as its baseline and uses scaleRefYRw, like the
                        ' reference mean width curve.
                        If Me.showRefStdDev And mdiDendro.refChain.stdDevWidthAvailable Then
                            plyRef1 = plyRef2 - myRefChain.isRWidthLow(i) * Me.scaleRefYRw
                            g.DrawLine(penWidthREFStdDev, xOnDisplay(sX), plyRef1, xOnDisplay(sX + xStep), plyRef2 - myRefChain.isRWidthLow(i + 1) * scaleRefYRw)
                            plyRef1 = plyRef2 - mdiDendro.refChain.isRWidthHigh(i) * Me.scaleRefYRw
                            g.DrawLine(penWidthREFStdDev, xOnDisplay(sX), plyRef1, xOnDisplay(sX + xStep), plyRef2 - myRefChain.isRWidthHigh(i + 1) * scaleRefYRw)

                            refCurvePlotted = True
                        End If

                        If refCurvePlotted Then 'indexes
                            ' An empty label string is passed here, unlike the other printIndex
                            ' calls.
                            printIndex(g, 6, sX, plyRef1, i - 1, "", brushWidthREF, True, refPoints)

                        End If
                    End If


                End If

                If parameters.p_showStemsOfCollection AndAlso Not myRefChain Is Nothing AndAlso myRefChain.stemDensity IsNot Nothing Then
                    ' Skipped when the reference is the sample chain, whose density was already
                    ' handled in the sample pass.
                    If (Not myRefChain Is myRingchain) Then
                        If printRefDensity(g, sX, i - 1, Me.brushNormREF, False) Then refStemDensityAlreadyDrawn = True
                    End If

                End If

                ' Advances for every i, including steps outside the reference data.
                sX += xStep

                ' Records the reference ring at the right edge for the reference density fallback.
                If sX > Me.pBox.Width Then
                    yearLimitReached = i
                    Exit For
                End If

            Next
            Dim refRefChain As ringChain
            Dim refCurveCount As Integer
            ' The secondary reference normalized curve is drawn only when it has values, normal
            ' curves are enabled and shown, the widths-only mode is off and it is not the sample
            ' chain.
            refRefChain = mdiDendro.refChainSecondary
            refCurveCount = 0
            If Not refRefChain Is Nothing Then refCurveCount = refRefChain.dWn()
            If refCurveCount > 0 And (Not Me.chkNoNormCurves.Checked) And (Not Me.plotOnlyRingWidths) And Me.plotNormalizedCurves AndAlso (refRefChain IsNot myRingchain) Then
                ' Uses the same rule as refSPoint above, with the secondary chain's count.
                refSPoint = Math.Max(refCurveCount - 1, myPoints - 1)
                sX = 0
                ' Combines this form's offset with the secondary chain's own form offset. With
                ' leftYears 0, offset 5 and frm.offset 2, the loop starts at ring 4. This loop has
                ' no right-edge test and runs to refSPoint.
                For i = leftYears + 1 + Me.offset - refRefChain.frm.offset To refSPoint
                    ' Rings outside 1 to refCurveCount - 1 are skipped, but sX still advances.
                    If i > 0 And i < refCurveCount Then

                        plySecRef = yDWBaseRefSec - refRefChain.isDW(i) * scaleRefSecYDw
                        g.DrawLine(penNormSecRef, xOnDisplay(sX), plySecRef, xOnDisplay(sX + xStep), yDWBaseRefSec - refRefChain.isDW(i + 1) * scaleRefSecYDw)
                        printIndex(g, 15, sX, plySecRef, i - 1, strForPrintIndex, brushNormSecRef, False, refCurveCount)
                    End If

                    sX += xStep
                Next


            End If
        End If

        If parameters.p_showStemsOfCollection And yearLimitReached > 0 And Not refStemDensityAlreadyDrawn AndAlso Not mdiDendro.refChain Is Nothing AndAlso mdiDendro.refChain.stemDensity IsNot Nothing AndAlso Not myRingchain Is mdiDendro.refChain Then
            ' Centres on the reference rings reached: with leftYears 0, offset 5 and
            ' yearLimitReached 86, the index is (86 - 6) / 2 = 40.
            printRefDensity(g, Me.pBox.Width / 2, leftYears + (yearLimitReached - (leftYears + 1 + offset)) / 2, Me.brushNormREF, True)
        End If

        ' The ruler and lines are drawn after all curves, so they lie on top of them.
        Me.drawVerticalRuler(g)
        Me.plotSomeVerticallines(g)
        ' A fixed notice text is drawn in the middle of the box, on top of everything else, before
        ' rendering.
        g.DrawString("TRIAL PLOT LIMITED VERSION OF CDENDRO", Me.fontForIndex, Brushes.Black, xOnDisplay(pBox.Width / 2), pBox.Height / 2)

        ' Copies the buffer onto the graphics object it was allocated against, which belongs to
        ' pBox.
        myBG.Render()
' Reached both after a normal finish and after an error; both objects are created in this method
' and are released here.
mistake:
        ' The Nothing tests cover an error raised before allocation.
        If (Not (myBG Is Nothing)) Then
            myBG.Dispose()


        End If
        If (Not (pBoxGraphics Is Nothing)) Then
            pBoxGraphics.Dispose()
        End If
        ' Clearing busy lets the next call draw again.
        busy = False

        ' Reset on every exit path, whether or not the drawing completed.
        newCorrDone = False


    End Sub

    ''' <summary>
    ''' Draws a requested vertical line and its year labels only once per request: the request flag
    ''' is cleared afterwards and verticalLineDrawn is set. pBoxG is not reassigned here.
    ''' </summary>
    Private Sub drawVerticalRuler(ByRef pBoxG As Graphics)
        Dim yearRing As Integer

        Dim yearRef As Integer

        Dim yLine As Single
        Dim yyGr As Single
        Dim evalYrR As Boolean
        Dim evalYrMy As Boolean

        If verticalLineRequest Then


            yLine = 0
            ' Moves the year text down 10 px when stem density is shown and quality curves are not
            ' being painted.
            If parameters.p_showStemsOfCollection And Not myRingchain.stemDensity Is Nothing And Not paintingQualityCurves Then
                yLine += 10
            End If
            Dim currentYear As Integer
            Dim printCurrent As Boolean
            Dim brushUsed As Brush
            currentYear = 0
            printCurrent = False
            brushUsed = Brushes.Black
            evalYrR = False
            evalYrMy = False
            ' Ring curves translate the x position into a ring index and then into years for the
            ' sample and the dated reference. Correlation, t-test and blockwise curves read one
            ' year from plotCurveYearOfX, where 0 means no year is shown.
            If currentCurveType = treelib.curveTypeT.RINGNORMDATA Then
                Dim yearIndex As Integer

                yearIndex = ringIndexAtX(verticalLineXRequest)

                ' The reference year is looked up only for a dated reference that is not the
                ' sample chain itself.
                If (Not mdiDendro.refChain Is Nothing) AndAlso mdiDendro.refChain.dated AndAlso Not (myRingchain Is mdiDendro.refChain) Then
                    evalYrR = Me.yearOfRingIndex(yearIndex, True, yearRef)
                End If
                If myRingchain.dated Then
                    evalYrMy = Me.yearOfRingIndex(yearIndex, False, yearRing)
                End If


            ElseIf currentCurveType = treelib.curveTypeT.CORRORTTESTFUNC Then
                currentYear = plotCurveYearOfX(Me.verticalLineXRequest)
                printCurrent = (currentYear <> 0)
            ElseIf currentCurveType = treelib.curveTypeT.BLOCKWISECORR Then
                currentYear = plotCurveYearOfX(Me.verticalLineXRequest)
                printCurrent = (currentYear <> 0)
            End If
            ' yyGr is a horizontal position, limited so that text near the right edge starts at
            ' most 35 px from it.
            yyGr = xOnDisplay(Me.verticalLineXRequest)
            yyGr = Math.Min(yyGr, Me.pBox.Width - 35)
            ' The sample year is shown in red, with the reference year in blue 10 px lower;
            ' otherwise a single black year is shown.
            If evalYrR Or evalYrMy Then
                If evalYrMy Then
                    pBoxG.DrawString(yearRing.ToString, Me.fontForIndex, Brushes.Red, yyGr, yLine)
                    yLine += 10
                End If
                If evalYrR Then
                    pBoxG.DrawString(yearRef.ToString, Me.fontForIndex, Brushes.Blue, yyGr, yLine)

                End If
            ElseIf printCurrent Then
                pBoxG.DrawString(currentYear.ToString, Me.fontForIndex, brushUsed, yyGr, yLine)
            End If
            ' The line spans the full height of pBox.
            pBoxG.DrawLine(Pens.Black, xOnDisplay(Me.verticalLineXRequest), 0, xOnDisplay(Me.verticalLineXRequest), Me.pBox.Height)

            Me.verticalLineRequest = False
            Me.verticalLineDrawn = True
        End If
    End Sub

    ''' <summary>
    ''' Draws vertical lines only when rulers are checked or collection members are plotted.
    ''' </summary>
    Private Sub plotSomeVerticallines(ByVal pBoxG As Graphics)
        If Not (Me.chkVerticalRulers.Checked Or myRingchain.plotCollectionMembers) Then Exit Sub

        ' Lines are drawn for the sample first and then for the reference, which is skipped when
        ' it is the same chain, so no line is drawn twice.
        plotVerticalLines2(myRingchain, pBoxG, Me.offset)
        If Not mdiDendro.refChain Is Nothing Then
            If Not (mdiDendro.refChain Is myRingchain) Then
                plotVerticalLines2(mdiDendro.refChain, pBoxG, Me.offset)
            End If

        End If


    End Sub



    ''' <summary>
    ''' The text drawn for a skeleton marker. The program has one language, so a marker is shown as
    ''' set, trimmed; Nothing gives "".
    ''' </summary>
    Private Function myTrans(ByVal s As String) As String
        Return Trim(s)
    End Function

End Class
