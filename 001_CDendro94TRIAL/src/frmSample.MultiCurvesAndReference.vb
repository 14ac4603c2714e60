' Draws the overlays of a tree-ring sample window and manages which window is the reference. The
' overlays are vertical marker lines with year labels, the stacked curves of a collection's
' checked members, and ring-index, year and density labels. plotMultiCurves draws each checked
' member's normalized curve and width curve. It then labels the x axis through printIndex and
' printYear, and finishes with the vertical lines and the ruler. Most routines read shared state:
' myRingchain, the global mdiDendro.refChain and refChainSecondary, and the formInfo flags.
' cmdSetRef_Click changes the global references first, then walks every sample window to update
' its flags, buttons, std-dev checkbox and caption.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Partial Friend Class frmSample
	Inherits System.Windows.Forms.Form
	
	Private Sub plotVerticalLines2(ByRef rCh As ringChain, ByVal pBoxG As Graphics, ByVal useOffset As Integer)
		On Error GoTo Err_Handler
		Dim plotRingValueTexts As Boolean
		Dim plotYearText As Boolean
		Dim xVal As Single
		Dim yearText As Integer
		Dim i As Integer
		Dim colorOfText As System.Drawing.Brush
		Dim useOffsetCalc As Integer
		Dim vLinesPen As Pen
		Dim vLinesPenOffset As Integer
		Dim showVerticalLineLabels As Boolean
		Dim refChainExists As Boolean
		Dim refChainDated As Boolean
        Dim refChainIsTheCurrentChain As Boolean

		
        ' refChainExists is true only when rCh is itself the global reference chain, not merely
        ' when a reference is set.
        refChainIsTheCurrentChain = rCh Is myRingchain
        refChainExists = (mdiDendro.refChain IsNot Nothing AndAlso mdiDendro.refChain Is rCh)
        refChainDated = (mdiDendro.refChain IsNot Nothing AndAlso mdiDendro.refChain.dated)
        showVerticalLineLabels = Not selectedCurve(curveSelection.eRINGNORMSELECTED)
        
        colorOfText = System.Drawing.Brushes.Red
		' The offset shifts ring indexes only for chains other than this window's own; the
		' window's own chain is drawn unshifted.
		useOffsetCalc = IIf(refChainIsTheCurrentChain, 0, useOffset)
		vLinesPen = Pens.Black
		vLinesPenOffset = 0
		' Each active line whose curveType matches the curve type on display gets an x position
		' and possibly a year label. Lines of other curve types are skipped, although their label
		' colour is still computed.
		For i = 0 To rCh.verticalLine.Length - 1
			If Not rCh.verticalLine(i) Is Nothing Then
                plotRingValueTexts = False
                plotYearText = False
                With rCh.verticalLine(i)
                    If .active AndAlso .curveType = currentCurveType Then
                        If currentCurveType = treelib.curveTypeT.RINGNORMDATA Then
                            ' Normalized view: the line is drawn only if XAtRingIndex finds an x
                            ' for the shifted index. Year labels also depend on that result,
                            ' because they are drawn only inside the plotRingValueTexts branch.
                            plotRingValueTexts = XAtRingIndex(.curveIx - useOffsetCalc, xVal)
                            If refChainIsTheCurrentChain Then
                                If myRingchain.dated Then
                                    plotYearText = True
                                    ' Ring indexes count back from the dated year, e.g. yearDated
                                    ' 2000 and curveIx 5 give 1995.
                                    yearText = myRingchain.yearDated - .curveIx
                                ElseIf refChainDated Then
                                    plotYearText = True
                                    ' With the own chain undated, the year comes from the dated
                                    ' reference and also subtracts the offset, e.g. 2000 - 5 - 3 =
                                    ' 1992.
                                    yearText = mdiDendro.refChain.yearDated - .curveIx - useOffset
                                End If
                            Else
                                If refChainExists Then
                                    If refChainDated Then
                                        plotYearText = True
                                        yearText = mdiDendro.refChain.yearDated - .curveIx
                                    End If
                                End If
                            End If
                        Else
                            If currentCurveType = treelib.curveTypeT.CORRORTTESTFUNC Then
                                plotRingValueTexts = plotCurve_X_ofRingIx(.curveIx - useOffsetCalc, xVal)
                                If Not mdiDendro.refChain Is Nothing Then
                                    If mdiDendro.refChain.dated Then
                                        ' Correlation/t-test curves are extended by
                                        ' leftExtendedCurveYears on the left, so the index is
                                        ' shifted back by that amount plus one. For example, 2000
                                        ' - 20 + 10 + 1 = 1991.
                                        yearText = mdiDendro.refChain.yearDated - .curveIx + leftExtendedCurveYears + 1
                                        plotYearText = True
                                    End If
                                End If
                            Else
                                ' Any other curve type takes its year from the reference when one
                                ' exists. Only when no reference is set does it fall back to the
                                ' window's own chain, and then only if that chain is dated.
                                plotRingValueTexts = plotCurve_X_ofRingIx(.curveIx - useOffsetCalc, xVal)
                                If Not mdiDendro.refChain Is Nothing Then
                                    If mdiDendro.refChain.dated Then
                                        yearText = mdiDendro.refChain.yearDated - .curveIx + leftExtendedCurveYears + 1
                                        plotYearText = True
                                    End If
                                Else
                                    If myRingchain.dated Then
                                        yearText = myRingchain.yearDated - .curveIx + leftExtendedCurveYears + 1
                                        plotYearText = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End With
                ' The year label's y starts at the top and moves down 10 px for each label row
                ' drawn above it.
                Dim vLinesNumber_Y As Single = 0.0F
                Dim includeVLineValuesOnDisplay As Boolean = (parameters.p_showStemsOfCollection And Not paintingQualityCurves)
                If includeVLineValuesOnDisplay Then
                    ' get line values
                    If refChainIsTheCurrentChain And Not (myRingchain.stemDensity Is Nothing) Then
                        ' Own-chain densities are printed at y = 0 by printMyDensity, so the year
                        ' label drops one row to avoid them.
                        vLinesNumber_Y = vLinesNumber_Y + 10
                    ElseIf Not refChainIsTheCurrentChain And Not (mdiDendro.refChain Is Nothing) Then ' reference has stemDensity
                        If Not (mdiDendro.refChain.stemDensity Is Nothing) Then vLinesNumber_Y = vLinesNumber_Y + 10
                    End If
                End If

                vLinesPen = Pens.Black
                vLinesPenOffset = 0
                ' Lines belonging to the reference chain (drawn in another window) go one row
                ' lower and blue. Otherwise the colour is red if this chain is dated, or blue if
                ' only the reference is dated. If neither holds, the colour of the previous line
                ' is kept.
                If refChainExists And Not refChainIsTheCurrentChain Then
                    vLinesNumber_Y = vLinesNumber_Y + 10
                    colorOfText = System.Drawing.Brushes.Blue
                Else
                    If myRingchain.dated Then
                        colorOfText = System.Drawing.Brushes.Red
                    ElseIf refChainDated Then
                        colorOfText = System.Drawing.Brushes.Blue
                    End If
                End If
                If plotRingValueTexts Then
                    ' The line spans the full picture-box height at the display x of the ring.
                    pBoxG.DrawLine(vLinesPen, xOnDisplay(xVal) + vLinesPenOffset, 0, xOnDisplay(xVal) + vLinesPenOffset, pBox.Height)
                    If plotYearText Then
                        pBoxG.DrawString(yearText.ToString(), fontForIndex, colorOfText, xOnDisplay(xVal), vLinesNumber_Y)
                    End If

                End If


            End If
		Next 
		
		' On any error the remaining lines are skipped and a message box reports it.
		Exit Sub
Err_Handler: 
		MsgBox("Error in plotverticallines2")
	End Sub
	
    ''' <summary>
    ''' Computes the calendar year of a ring index and returns True when a year could be found.
    ''' fromReference is both input and output. On input, True forces the reference chain to be
    ''' used. On output, it tells which chain supplied the year.
    ''' </summary>
    Private Function yearOfRingIndex(ByVal ringIx As Object, ByRef fromReference As Object, ByRef year As Object) As Boolean
        ' Option Strict is off, so the Object arguments are converted at run time for this
        ' arithmetic and the Boolean test.
        If myRingchain.dated And Not fromReference Then
            year = myRingchain.yearDated - ringIx
            fromReference = False
            Return True
        Else
            If Not mdiDendro.refChain Is Nothing Then
                If mdiDendro.refChain.dated Then
                    ' Reference-based years also subtract the form's offset, e.g. yearDated 2010,
                    ' ringIx 3 and offset 2 give 2005.
                    year = mdiDendro.refChain.yearDated - ringIx - offset
                    fromReference = True
                    Return True
                Else
                    ' Returns False when there is no reference, or it is undated, and the own
                    ' chain is undated or was bypassed; year is left untouched.
                    yearOfRingIndex = False
                End If
            Else
                yearOfRingIndex = False
            End If
        End If
    End Function
	
    ''' <summary>
    ''' Draws a ring-index label at x, y, optionally followed by aLabel. codePos identifies the
    ''' label row for allowPrint's overlap check.
    ''' </summary>
    Private Sub printIndex(ByRef pBoxG As Graphics, ByRef codePos As Integer, ByVal x As Single, ByVal y As Single, ByVal ringIndex As Integer, ByRef aLabel As String, ByRef thisBrush As System.Drawing.Brush, ByRef isRingWidth As Boolean, ByVal maxPoints As Integer)
        ' if reversedRingNumbers is true the ringIndex is reversed here, so that max ringIndex = 0
        Dim PrintText As String = ""
        Dim myStringWidth As Integer
        Dim printMe As Boolean
        Dim plotIndexGap As Integer

        ' Reversal applies to width curves, or when normalized curves are hidden. For example,
        ' maxPoints 100 turns index 10 into 90.
        If reversedRingNumbers And (isRingWidth Or Not chkShowNormalized.Checked) Then
            ringIndex = maxPoints - (ringIndex)
        End If
        plotIndexGap = frmPlotWinSet.p_plotIndexGap
        ' VB comparison binds tighter than Or, so printMe is (index is a multiple of the gap) Or
        ' (yearsPerLngGrowthCurves = 1). With gap 5, index 15 prints and 12 does not. When the gap
        ' is 0 or less, printMe stays False and only non-empty labels are drawn.
        If plotIndexGap > 0 Then printMe = ringIndex = (ringIndex \ plotIndexGap) * plotIndexGap Or yearsPerLngGrowthCurves = 1
        If printMe Or Not (aLabel = "") Then
            If printMe Then
                PrintText = ringIndex
                If aLabel <> "" Then PrintText &= " "
            End If
            ' makeFit der Beschriftung
            myStringWidth = pBoxG.MeasureString(PrintText, fontForIndex).Width + 1
            ' Text with a label is always drawn. A bare index is drawn only when allowPrint finds
            ' room for it.
            If (aLabel <> "") Or allowPrint(codePos, False, x, y, myStringWidth) Then
                If aLabel <> "" Then PrintText &= aLabel
                pBoxG.DrawString(PrintText, fontForIndex, thisBrush, xOnDisplay(x), y)
            End If
        End If
	End Sub
	
    ''' <summary>
    ''' Prints this chain's stem density for a ring in the top text row and returns True when it was
    ''' drawn.
    ''' </summary>
    Private Function printMyDensity(ByVal pBoxg As Graphics, ByVal x As Single, ByVal ringIndex As Integer, ByVal thisBrush As System.Drawing.Brush, ByVal forceOutput As Boolean) As Boolean
        ' returns true, if density value has been written
        printMyDensity = False
        If Not (myRingchain.stemDensity Is Nothing) Then
            Dim densityAtRingIx As Integer = 0
            ' Static, so reminder survives between calls. If a density could not be placed, the
            ' next call tries again even when getDensity reports nothing new.
            Static reminder As Boolean = False
            Dim yCoordinate As Integer
            ' getDensity receives ringIndex + 1, i.e. a one-based ring number. Because Or does not
            ' short-circuit, getDensity is called even when reminder is already set.
            If myRingchain.getDensity(ringIndex + 1, densityAtRingIx, forceOutput) Or reminder Then
                yCoordinate = 0
                ' Row code 12 with a 15 px width is checked against other labels. A refusal sets
                ' reminder instead of drawing.
                If allowPrint(12, False, x, yCoordinate, 15) Then
                    x = xOnDisplay(x)
                    pBoxg.DrawString(densityAtRingIx.ToString(), fontForIndex, thisBrush, x, yCoordinate)
                    printMyDensity = True
                    reminder = False
                Else
                    reminder = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same scheme as printMyDensity, but for the reference chain's densities, drawn 15 px above
    ''' the bottom edge in row code 13.
    ''' </summary>
    Private Function printRefDensity(ByVal pBoxg As Graphics, ByVal x As Single, ByVal ringIndex As Integer, ByVal thisBrush As System.Drawing.Brush, ByVal forceOutput As Boolean) As Boolean
        Dim yCoordinate As Integer

        ' returns true, if density value has been written
        printRefDensity = False
        If Not (mdiDendro.refChain Is Nothing) Then
            If Not (mdiDendro.refChain.stemDensity Is Nothing) Then
                Dim densityAtRingIx As Integer = 0
                Static reminder As Boolean = False
                ' lastRingIx keeps the last index handled, so reminder is set only when drawing
                ' was refused while moving to higher ring indexes.
                Static lastRingIx As Integer = 0
                If mdiDendro.refChain.getDensity(ringIndex + 1, densityAtRingIx, forceOutput) Or reminder Then
                    yCoordinate = pBox.Height - 15
                    If allowPrint(13, False, x, yCoordinate, 15) Then
                        x = xOnDisplay(x)
                        pBoxg.DrawString(densityAtRingIx.ToString(), fontForIndex, thisBrush, x, yCoordinate)
                        printRefDensity = True
                        reminder = False
                    ElseIf ringIndex > lastRingIx Then
                        reminder = True
                    End If
                    lastRingIx = ringIndex
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Draws "ringIndex=year" at mid-height of the picture box, with a short tick below it. This
    ''' happens only when year plotting is enabled and the year is a multiple of the year gap.
    ''' </summary>
    Private Sub printYear(ByVal pBoxg As Graphics, ByVal codePos As Integer, ByVal x As Single, ByVal ringIndex As Integer, ByVal isYear As Integer, ByVal thisBrush As System.Drawing.Brush)
        Dim showOnFirstGraph As Boolean
        Dim linValueOfFirst As Single
        Dim plotYearGap As Integer

        ' does the currentchain show the year as well?
        If Not frmPlotWinSet.p_plotYears Then Exit Sub

        plotYearGap = frmPlotWinSet.p_plotYearGap
        If plotYearGap > 0 Then
            ' With gap 10, 1990 is shown and 1995 is not. A gap of 0 or less leaves
            ' showOnFirstGraph False, so no year is drawn.
            showOnFirstGraph = ((isYear \ plotYearGap) * plotYearGap = isYear)
        End If

        If showOnFirstGraph Then
            linValueOfFirst = pBox.Height \ 2 + 7
            ' allowPrint checks the row given by codePos with a 50 px width before anything is
            ' drawn.
            If allowPrint(codePos, False, x, linValueOfFirst, 50) Then
                x = xOnDisplay(x)
                pBoxG.DrawLine(System.Drawing.Pens.Black, x, linValueOfFirst + 15, x, linValueOfFirst + 17)
                pBoxG.DrawString(ringIndex.ToString & "=" & CStr(isYear), fontForIndex, thisBrush, x, linValueOfFirst)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Draws every checked member of rc's parent collection as separate stacked curves, then the
    ''' axis labels, vertical lines and ruler. Nothing but the ruler is drawn when rc has no parent
    ''' collection.
    ''' </summary>
    Private Sub plotMultiCurves(ByRef pboxG As System.Drawing.Graphics, ByRef rc As ringChain, ByRef ywidth As Integer, ByRef heightForRings As Single, ByRef external_yDWBase As Integer, ByRef scaleYDw As Single, ByRef scaleYRw As Single, ByRef xStep As Single, ByRef myPoints As Integer, ByRef plotWidths As Boolean, ByRef plotYear As Boolean)
        Dim numberOfCurves As Integer, members As Integer
        Dim yMem As Single
        Dim yearAndCode As String
        Dim member As Integer
        Dim MaxWidthOfCurve As Single
        Dim scaleY2 As Single
        Dim dWPoints As Integer
        Dim dWnOfMem As Integer

        If Not rc.parentCollection Is Nothing Then
            members = rc.parentCollection.rcDataMembers()
            For member = 1 To members
                If rc.parentCollection.isChecked(member) Then
                    numberOfCurves = numberOfCurves + 1
                End If
            Next member

            ' The separation setting is clamped to 0..SMAX and stored back before use.
            separateCurves = Mathlib.minMaxEnclose(separateCurves, 0, SMAX)
            ' scaleY2 is the vertical step between members, e.g. separateCurves 15 and ywidth 300
            ' give 60 px.
            scaleY2 = separateCurves * ywidth / 75 ' for separate curves/groups

            ' When both widths and normalized curves are drawn, each member needs two bands, so
            ' the total height is doubled.
            Dim scalingRateForMultiCurves As Integer = IIf(plotWidths And plotNormalizedCurves, 2, 1)
            ' Virtual height of the stack is at least the visible height ywidth, and it grows with
            ' the number of checked members.
            MaxWidthOfCurve = Math.Max(ywidth, (numberOfCurves + 2) * scaleY2 * scalingRateForMultiCurves)
            Dim yMaxIdx, yWidthIdx As Single
            Dim yMaxWid As Single
            Dim yMinDw As Single
            Dim yMinIdx As Single
            Dim normDisplayed As Boolean
            Dim myRingWidth As Integer
            Dim XIndexOfMember As Integer
            Dim maxDw As Single
            Dim lIdx, i As Integer
            Dim yNew As Single
            Dim plotX As Single
            Dim isWidth As Boolean, lowBorderOffset As Integer, IdxNew As Single
            Dim plotYears As Integer, IdxOld As Integer
            Dim yMax As Single
            Dim isNewLine As Boolean, scaleYLacunaNorm As Single
            Dim yLine3 As Single
            Dim xLine3 As String, xOfName As Integer


            yMaxWid = ywidth
            scaleYLacunaNorm = scaleYRw
            ' Scroll offset: at scrollbar Value 0 the ratio is 1 and the whole stack shifts down
            ' by MaxWidthOfCurve. At the last scroll position the ratio is 0 and nothing shifts.
            yWidthIdx = (VScroller.Maximum + 1 - VScroller.LargeChange - VScroller.Value) / (VScroller.Maximum + 1 - VScroller.LargeChange) * MaxWidthOfCurve
            If numberOfCurves > 0 Then
                ' With both curve kinds on, normalized curves start one band per member higher, so
                ' they sit above the width curves.
                yMax = IIf((plotNormalizedCurves And plotWidths), ywidth - scaleY2 * numberOfCurves, ywidth)

                ' ggf. neue Ausgangshoehe:
                If plotNormalizedCurves Then
                    For member = members To 1 Step -1
                        ' And does not short-circuit, so rcDataMemberData is called for unchecked
                        ' members too. dWPoints and myRingWidth, as left by that call, bound the
                        ' member's loops below.
                        If rc.parentCollection.isChecked(member) And rc.parentCollection.rcDataMemberData(member, plotYears, dWPoints, myRingWidth) Then
                            yMinIdx = rc.parentCollection.lowest_dWValue(member)
                            ' yMinDw starts at 0, so only negative normalized values move it.
                            If yMinIdx < yMinDw Then yMinDw = yMinIdx
                        End If
                    Next member
                    If yMinDw < 0 Then
                        ' A negative minimum lifts the baseline by the same scaled amount. The
                        ' lowest point then lands where the baseline was, instead of below it.
                        yMax += yMinDw * scaleYDw * curveheight / 2
                    End If
                End If
                ' Members are drawn from last to first. yMem counts the members drawn so far, and
                ' each next one is raised by one more scaleY2 step.
                For member = members To 1 Step -1
                    If rc.parentCollection.isChecked(member) And rc.parentCollection.rcDataMemberData(member, plotYears, dWPoints, myRingWidth) Then
                        ' The member's own offset shifts its data against the common x index,
                        ' giving XIndexOfMember = lIdx - offset.
                        dWnOfMem = rc.parentCollection.isMemberOffset(member)
                        yMem += 1
                        yMaxWid = ywidth - (yMem - 1) * scaleY2
                        yMaxIdx = yMax - (yMem - 1) * scaleY2
                        If individualRingWidthScaling Then
                            ' maxDw starts at 0.001 so that the division below never divides by
                            ' zero. For example, heightForRings 200 and a largest width of 400
                            ' scale by 0.5.
                            maxDw = 0.001
                            For i = 1 To myRingWidth
                                maxDw = Math.Max(maxDw, rc.parentCollection.rcData_rWValue(member, i))
                            Next i
                            scaleYLacunaNorm = heightForRings / maxDw
                        Else
                            scaleYLacunaNorm = scaleYRw
                        End If
                        normDisplayed = False
                        isWidth = False
                        plotX = 0
                        ' Each step draws the segment from point XIndexOfMember to XIndexOfMember
                        ' + 1. That is why the point after it must still lie within the member's
                        ' data.
                        For lIdx = 1 + leftYears To myPoints - 1
                            XIndexOfMember = lIdx - dWnOfMem
                            yearAndCode = rc.parentCollection.rcData_lblValue(member, XIndexOfMember)
                            If plotNormalizedCurves AndAlso lIdx > 0 And XIndexOfMember > 0 And XIndexOfMember + 1 <= dWPoints Then
                                If normDisplayed Then
                                    ' After the first segment, each segment starts at the previous
                                    ' end point, so the polyline is continuous. lowBorderOffset is
                                    ' an Integer, so the Single y is rounded.
                                    lowBorderOffset = yNew
                                Else
                                    ' Normalized values are drawn at half curveheight around the
                                    ' member's baseline yMaxIdx, above it for positive values.
                                    lowBorderOffset = yMaxIdx - rc.parentCollection.rcData_dWValue(member, XIndexOfMember) * scaleYDw * curveheight / 2
                                    normDisplayed = True
                                    isNewLine = True
                                End If
                                yNew = yMaxIdx - rc.parentCollection.rcData_dWValue(member, XIndexOfMember + 1) * scaleYDw * curveheight / 2
                                pboxG.DrawLine(penMultiLines, xOnDisplay(plotX), lowBorderOffset + yWidthIdx, xOnDisplay(plotX + xStep), yNew + yWidthIdx)

                                If yearAndCode <> "" Then pboxG.DrawString(yearAndCode, fontForIndex, brushWidthREF, xOnDisplay(plotX), lowBorderOffset + yWidthIdx)

                                ' Name des Elements mitdrucken (aufzeichnen oder Ausgeben):
                                If isNewLine Then
                                    yLine3 = lowBorderOffset + yWidthIdx
                                    xLine3 = rc.parentCollection.memberName(member)
                                    xOfName = adjustedXPosition(pboxG, fontForIndex, xLine3, plotX)
                                    pboxG.DrawString(xLine3, fontForIndex, brushWidthREF, xOfName, yLine3)
                                    isNewLine = False
                                End If
                            End If
                            If plotWidths And myRingWidth > 0 And lIdx > 0 And XIndexOfMember > 0 And XIndexOfMember + 1 <= myRingWidth Then
                                If isWidth Then
                                    ' Width curves chain their segments the same way, using IdxNew
                                    ' from the previous step, and hang down from yMaxWid scaled by
                                    ' scaleYLacunaNorm.
                                    IdxOld = IdxNew
                                Else
                                    IdxOld = yMaxWid - rc.parentCollection.rcData_rWValue(member, XIndexOfMember) * scaleYLacunaNorm * curveheight
                                    isWidth = True
                                    isNewLine = True
                                End If
                                IdxNew = yMaxWid - rc.parentCollection.rcData_rWValue(member, XIndexOfMember + 1) * scaleYLacunaNorm * curveheight
                                pboxG.DrawLine(penWidth, xOnDisplay(plotX), IdxOld + yWidthIdx, xOnDisplay(plotX + xStep), IdxNew + yWidthIdx)
                                ' Anfang und Ende der Linie mit Jahreszahl beschriften
                                If yearAndCode <> "" Then pboxG.DrawString(yearAndCode, fontForIndex, brushWidthREF, xOnDisplay(plotX), IdxOld + yWidthIdx)

                                ' Name des Elements mitdrucken (aufzeichnen oder Ausgeben):
                                If isNewLine Then
                                    yLine3 = IdxOld + yWidthIdx
                                    xLine3 = rc.parentCollection.memberName(member)
                                    xOfName = adjustedXPosition(pboxG, fontForIndex, xLine3, plotX)
                                    pboxG.DrawString(xLine3, fontForIndex, System.Drawing.Brushes.Black, xOfName, yLine3)
                                    isNewLine = False
                                End If
                            End If
                            plotX = plotX + xStep
                            ' Drawing stops once x passes the right edge of the picture box.
                            If plotX > pBox.Width Then Exit For
                        Next lIdx
                    End If
                Next member
                ' A second pass over the same x range places ring-index labels at ywidth / 1.6
                ' and, for dated chains, year labels.
                plotX = 0
                For lIdx = 1 + leftYears To myPoints - 1
                    If lIdx > 0 Then
                        'If what labels to be put on:
                        printIndex(pboxG, 10, plotX, ywidth / 1.6, lIdx - 1, "", brushNorm, True, myPoints)

                        If plotYear AndAlso myRingchain.dated Then
                            ' Ring index lIdx - 1 is paired with year yearDated - lIdx + 1, e.g.
                            ' lIdx 1 gives ring 0 and year 2000 for yearDated 2000.
                            printYear(pboxG, 11, plotX, lIdx - 1, myRingchain.yearDated - lIdx + 1, brushNorm)
                        End If
                    End If
                    plotX = plotX + xStep
                    If plotX > pBox.Width Then
                        Exit For

                    End If
                Next lIdx
                ' nun die verticalLines einzeichnen
                plotSomeVerticallines(pboxG)
            End If
        End If
        ' The ruler is drawn in every case, including when rc has no parent collection.
        drawVerticalRuler(pboxG)
    End Sub

    ''' <summary>
    ''' Gives the x at which a member name is drawn. When oldest data is plotted to the right, x is
    ''' returned as given, without xOnDisplay. Otherwise the display x is limited so the text ends 2
    ''' px before the right edge.
    ''' </summary>
    Private Function adjustedXPosition(ByRef g As Graphics, ByRef f As Font, ByVal t As String, ByVal x As Integer) As Integer
        ' einzelne Namen nicht an der falschen Position drucken:

        If parameters.p_plotOldestToRight _
        Then

            Return x

        Else

            Dim tw As Integer

            tw = g.MeasureString(t, f).Width
            Return Math.Min(xOnDisplay(x), pBox.Width - tw - 2)

        End If
    End Function

    ''' <summary>
    ''' Enables or disables all correlation commands and both set-reference buttons together.
    ''' </summary>
    Public Sub enableCorrButtons(ByRef doEnable As Boolean)
        ' disabling will result in gray buttons and not possible to use them.
        cmdDoKorr.Enabled = doEnable
        cmdDoKorr3.Enabled = doEnable
        cmdDoShBlock.Enabled = doEnable
        cmdDoBlock.Enabled = doEnable
        cmdDoSBlock.Enabled = doEnable
        cmdSetRef.Enabled = doEnable
        cmdSetRef2.Enabled = doEnable
    End Sub

    ''' <summary>
    ''' Stores the std-dev flag and mirrors it on the checkbox.
    ''' </summary>
    Public Sub setShowStdDev(ByRef doSet As Boolean)


        ' not implemented: not to show stddev when there is no correlating curve....
        showStdDev = doSet

        ' disableCheckbox is True only while the check state is changed from code here.
        disableCheckbox = True

        chkShowStdDev.CheckState = _
            IIf(doSet, _
                System.Windows.Forms.CheckState.Checked, _
                System.Windows.Forms.CheckState.Unchecked)
        disableCheckbox = False
    End Sub

    ''' <summary>
    ''' Turns std-dev display on in every open sample window, found through mdiDendro's window
    ''' enumeration; any error silently ends the loop.
    ''' </summary>
    Public Sub setAllShowStdDev()
        Dim windowIndex As Integer
        Dim cft As formInfoClass
        ' set all showstddev-state at all curve windows

        On Error GoTo Err_Handler


        cft = Nothing
        ' getCWindows prepares windowIndex; nextCWindow then yields each window into cft until it
        ' returns False.
        Call mdiDendro.getCWindows(windowIndex)
        While mdiDendro.nextCWindow(cft, windowIndex)
            If cft.isFrmSample Then
                With CType(cft.frm, frmSample)
                    .setShowStdDev(True)
                End With
            End If
        End While
        Exit Sub
Err_Handler: 
    End Sub

    Private Sub cmdSetRef_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSetRef.MouseUp
        ' A right-button release selects the secondary reference, any other button the primary.
        cmdSetRef_Click(e.Button = Windows.Forms.MouseButtons.Right)
    End Sub
    Private Sub cmdSetRef2_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSetRef2.MouseUp
        cmdSetRef_Click(e.Button = Windows.Forms.MouseButtons.Right)
        ' The set-reference button on the second panel additionally calls tellReference(False) and
        ' then runs a full refresh.
        tellReference(False)
        cmdRefresh_Click(cmdRefresh, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Makes this window's chain the primary or secondary reference, then updates every sample
    ''' window to match.
    ''' </summary>
    Public Sub cmdSetRef_Click(ByVal setSecondaryReference As Boolean)

        Dim windowIndex As Integer
        Dim cft As formInfoClass

        On Error GoTo Err_Handler

        cft = Nothing
        If setSecondaryReference Then
            mdiDendro.refChainSecondary = myRingchain
            ' A chain cannot be both references at once, so assigning one role clears the other if
            ' it pointed at the same chain.
            If mdiDendro.refChain Is myRingchain Then mdiDendro.refChain = Nothing
        Else
            mdiDendro.refChain = myRingchain
            If mdiDendro.refChainSecondary Is myRingchain Then mdiDendro.refChainSecondary = Nothing
        End If
        Call mdiDendro.getCWindows(windowIndex)
        While mdiDendro.nextCWindow(cft, windowIndex)
            If cft.isFrmSample Then
                ' This window is handled first, so it never reaches the branches that demote the
                ' previous reference holder.
                If cft Is Me.formInfo Then
                    If setSecondaryReference Then
                        Me.formInfo.isCurrentReferenceSecondary = True
                        Me.formInfo.isCurrentReference = False
                        Me.setShowStdDev(False)
                        Me.enableCorrButtons(True)
                    Else
                        Me.formInfo.isCurrentReference = True
                        Me.formInfo.isCurrentReferenceSecondary = False
                        ' The primary reference window has its correlation buttons disabled and
                        ' std-dev shown. A secondary reference keeps its buttons and hides
                        ' std-dev.
                        Me.enableCorrButtons(False)
                        Me.setShowStdDev(True)
                    End If
                    Me.upd_Caption(True)
                ElseIf cft.isCurrentReference And Not (setSecondaryReference) Then
                    Dim cf As frmSample
                    cft.isCurrentReference = False
                    cf = CType(cft.frm, frmSample)
                    cf.enableCorrButtons(True)
                    cf.setShowStdDev(False)
                    cf.upd_Caption(True)
                    cf = Nothing
                ElseIf cft.isCurrentReferenceSecondary And setSecondaryReference Then
                    Dim cf As frmSample
                    cft.isCurrentReferenceSecondary = False
                    cf = CType(cft.frm, frmSample)
                    cf.setShowStdDev(False)
                    cf.upd_Caption(True)
                    cf = Nothing
                End If
            End If
        End While

        Exit Sub
' Errors end the window walk silently, leaving the windows after the failure unchanged.
Err_Handler: 
    End Sub
		
    Public Sub reDateSample(ByVal newYearDating As Integer)
        ' The chain is re-dated and flagged only when it was undated or had a different year;
        ' setting the same year again changes nothing.
        If Not myRingchain.dated Or Not (myRingchain.yearDated = newYearDating) Then
            myRingchain.yearDated = newYearDating
            myRingchain.dated = True
            reDated = True
            upd_Caption()
        End If
    End Sub

    Public Sub upd_Caption(ByVal newUpdate As Boolean)
        Call upd_Caption()
        ' Passing True also refreshes this window's entry in the windows list after rebuilding the
        ' caption.
        If newUpdate Then formInfo.updateMyNameInWindowsList()
    End Sub
		
    ''' <summary>
    ''' Builds the window caption from the reference role, alias, core id, file name, path, year
    ''' count and dating, then applies it to the form.
    ''' </summary>
    Public Sub upd_Caption()

        On Error GoTo Err_Handler

        Dim prefix As String, path As String, title As String
        Dim l As Integer, ringsN As Integer

        prefix = ""
        path = ""
        title = ""

        If formInfo.isCurrentReference Then prefix = "Reference: "
        ' When both reference flags are set, the secondary prefix wins because it is assigned
        ' last.
        If formInfo.isCurrentReferenceSecondary Then prefix = "Sec.ref: "

        If myRingchain Is Nothing Then Exit Sub

        Dim sampleName As String, shortName As String
        sampleName = removePath(myRingchain.fullFileName, path)
        ringsN = myRingchain.years()
        l = 1
        ' shortName is what scanto returns when scanning sampleName for "."; it is compared with
        ' the core id below.
        shortName = scanto(sampleName, l, ".")
        ' The alias appears only when it differs from both the core id and the file name.
        If (Not (formInfo.aliasName = myRingchain.coreId)) And (Not (formInfo.aliasName = sampleName)) Then
            title = formInfo.aliasName & " "
        End If

        If (Not (myRingchain.coreId = "")) And (Not (myRingchain.coreId = shortName)) Then
            title = title & myRingchain.coreId & " of "
        End If
        ' For example, an unsaved primary reference "abc.rwl" with core id "abc" and 120 years
        ' yields " * Reference: abc.rwl    (path)  120 years".
        title = IIf(formInfo.unSaved, " * ", "").ToString & prefix & title & sampleName & "    (" & path & ")  " & ringsN & " years"


        If myRingchain.dated Then
            title = title & "  Dated to " & formInfo.datedInfo()
        End If
        myCaption = title
        If reDated Then myCaption = myCaption & " ** REDATED **"
        myCaption = myCaption & extraAdditionInfo

        ' The ring count shows rings when positive, otherwise the value of dWn().
        If myRingchain.rings > 0 Then
            lblRingsCaption = myRingchain.rings.ToString
        Else
            lblRingsCaption = myRingchain.dWn().ToString
        End If

        ' Controls are updated only once the form is loaded or while it is loading. myCaption and
        ' lblRingsCaption are kept in either case.
        If formInfo.IAmLoaded Or formLoading Then
            Me.Text = myCaption
            txtRings.Text = lblRingsCaption
            setCmdDateCaption()
        End If
        If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            ' When maximized, the caption is also shown in a label across the full form width; in
            ' normal state that label is hidden.
            With lblMaximizedCaption
                .Width = Me.Width
                .Text = "  " + Me.Text
                .Visible = True
            End With
        ElseIf Me.WindowState = Windows.Forms.FormWindowState.Normal Then
            lblMaximizedCaption.Visible = False
        End If

        Exit Sub

Err_Handler: 
    End Sub


    Private Sub cmdCreateAComment_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreateAComment.Click

        ' Shows the chain's own header even if empty, then calls the header box's mouse-down
        ' handler as if it had been left-clicked.
        setHeader(myRingchain.decHeader, True)
        Call Me.txtDecHeader_MouseDown(Me.txtDecHeader, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, 0, 0, 0))

    End Sub

    ''' <summary>
    ''' sets the decadal header for this form and its ring chain (to decHdr or its current header, if decHdr is nothing)
    ''' </summary>
    ''' <param name="decHdr">if decHdr is nothing: the current header of myRingchain will be applied
    ''' if decHdr is empty the text box will become gone if showAlsoIfEmpty is false and visible = true if showalsoifemty is true</param>
	Public Sub setHeader(ByRef decHdr As clsTextBlock, ByRef showAlsoIfEmpty As Boolean)
		Dim lineCount As Integer
		Dim oldheight As Integer
		On Error GoTo Err_Handler
        On Error GoTo Err_Handler

		Dim showField As Boolean
		Dim headerText As String
		Dim report As String = ""
		
		If myRingchain Is Nothing Then Exit Sub
		
		headerText = ""
        ' The header source order is decHdr, then the chain's header. When both are Nothing, the
        ' chain gets a new empty clsTextBlock and the text stays empty.
        If Not decHdr Is Nothing Then
            headerText = decHdr.niceHeaderInfo()
        Else
            If Not myRingchain.decHeader Is Nothing Then
                headerText = myRingchain.decHeader.niceHeaderInfo
            Else
                myRingchain.decHeader = New clsTextBlock(myRingchain.myKeyHolder)
            End If
        End If
		report = headerText
		' The text goes through insertTxtAtEndOfLineN with "..." and 3 before display, and the box
		' height is scaled for 3 lines.
		report = insertTxtAtEndOfLineN(report, "...", 3, lineCount)
		txtDecHeader.Text = report
		txtDecHeader.Height = scaledTextHeight(report, lblAutoSize, 3)
        showField = (report <> "") Or showAlsoIfEmpty
		txtDecHeader.Visible = showField
		' The create-comment button is visible exactly when the header box is hidden.
		cmdCreateAComment.Visible = Not showField
		oldheight = txtDecHeader.Top
		If showField Then
			' The report box moves below the header with an 8 px gap, or 3 px below the header's
			' top when the header is hidden.
			oldheight = oldheight + (txtDecHeader.Height + 8)
		Else
			oldheight = oldheight + 3
		End If
		txtReport.Top = oldheight

        formInfo.updateMyNameInWindowsList()

        ' adaptSize runs only once the form is loaded.
        If formInfo.IAmLoaded Then
            adaptSize()
        End If
		
		Exit Sub
Err_Handler: 
    End Sub
		
    ''' <summary>
    ''' Binds this form to a ring chain and header. Unless silent, it refreshes the display, and a
    ''' reference window also reports the update in a message box.
    ''' </summary>
    Public Sub attachToRingchain(ByRef headerToUse As String, ByRef rc As ringChain, ByRef silent As Boolean)
        Dim h As String = ""

        header = headerToUse
        myRingchain = rc
        If formInfo.isCurrentReference And Not silent Then
            doRefreshCmd(False)
            MsgBox("The reference " + removePath(rc.fullFileName, h) + " has been updated!")
        Else
            If Not silent Then doRefreshCmd(False)
        End If
    End Sub
End Class
