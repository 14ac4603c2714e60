' Finds how well a sample ring-width series matches a reference series; both are read from
' frmMain.sampleTree and frmMain.refTree. bestCorrMatch slides the sample across a range of
' offsets and asks corrValueAtAnOffset for a coefficient and t-value at each one.
' corrValueAtAnOffset clips the overlap with getArrayDataForCorr, correlates it with
' PearsonCorrCoff and converts the result with calcTTest. When the best t-value beats the previous
' best by more than 0.8, the offset goes into frmMain.offset and blockCorrelationCalculus stores
' per-block coefficients for it. Pairs holding a zero in either series are left out of every
' correlation.
Imports System
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Module CorrMathUpd

    ' Correlation calculus between the sample and the reference ring-width series.

    Public Function calcTTest(ByRef corr As Single, ByRef overlap As Integer) As Single
        On Error GoTo terr

        ' The formula needs overlap - 2 > 0, so fewer than 3 points yields 0 through terr.
        If overlap < 3 Then GoTo terr ' needs at least 3 points
        ' values beyond +-0.98 are treated as a perfect match

        If corr >= 0.98 Then
            ' Near |r| = 1 the denominator approaches zero, so the capped value is returned
            ' directly.
            calcTTest = 99.9
        ElseIf corr <= -0.98 Then
            calcTTest = -99.9
        Else
            ' t = r·sqrt(n-2)/sqrt(1-r²). Example: r = 0.5, n = 27 gives 0.5·5/0.866 ≈ 2.89.
            calcTTest = corr * CSng(Math.Sqrt(overlap - 2)) / CSng(Math.Sqrt(1 - corr * corr))
            If calcTTest > 99.9 Then calcTTest = 99.9
            If calcTTest < -99.9 Then calcTTest = -99.9
        End If
        Exit Function
terr:
        calcTTest = 0
    End Function

    Public Function blockCorrelationCalculus(ByVal offsetToRef As Integer, _
                                             ByVal blockLng As Integer, _
                                             ByVal blockDist As Integer, _
                                             ByRef arrayForBlockCorr() As Double) As Boolean
        ' Fills arrayForBlockCorr with the correlation coefficients of the blocks
        Dim ix1, ix2, y, blCount As Integer
        Dim d1, d2, meanCorr, varCorr As Double
        ' CInt rounds the half length; a block of 20 gives 10, the distance from a block's center
        ' to its left end.
        Dim blockHalfLng As Integer = CInt(blockLng / 2)
        Dim samLng, refLng As Integer

        On Error GoTo terr
        samLng = frmMain.sampleTree.dwLng
        refLng = frmMain.refTree.dwLng
        ' Each series must hold at least one full block, otherwise the result is False.
        If samLng < blockLng Or refLng < blockLng Then GoTo terr

        ' The array is indexed by sample position up to samLng. Each slot is set to -2, which no
        ' coefficient can reach, to mark positions that are not block centers.
        If arrayForBlockCorr Is Nothing OrElse UBound(arrayForBlockCorr) < samLng Then _
                          ReDim arrayForBlockCorr(samLng)

        Dim i As Integer
        For i = 1 To samLng
            arrayForBlockCorr(i) = -2
        Next

        ' determining the span of samLng blocks..
        blCount = 0
        Dim iy, ymax As Integer
        Dim rBlock As Integer
        Dim SR1, SR2 As Double
        Dim n, r As Integer
        Dim stopH As Boolean

        ' iy is the block center in sample positions. With a negative offset the first center
        ' moves right so that the reference block starts at 0. Example: offset -5, blockLng 20
        ' gives iy = 15, ix1 = 5, y = 0.
        If offsetToRef > 0 Then iy = blockHalfLng Else iy = -offsetToRef + blockHalfLng
        ' defines the span of the samLng block..
        ymax = samLng
        stopH = False

        ' the blocks start at iy-blockHalfLng
        ' and always have a length of blockLng

        Dim breakPrevBl As Boolean
        Do While iy <= ymax And Not stopH
            ' ix1 points to the left end of the block
            ix1 = iy - blockHalfLng
            ix2 = ix1 + blockLng - 1
            ' the block for the ref tree starts at ix1 shifted by the offset
            y = ix1 + offsetToRef
            n = y + blockLng - 1

            ' rBlock is the room left after the current block in the series that ends first.
            ' Example: samLng 100, refLng 120, offset 0, ix2 = n = 89 gives Min(10, 30) = 10.
            rBlock = System.Math.Min(samLng - ix2 - 1, refLng - n - 1)
            ' A small remainder (at most 3 when blockHalfLng is 10) is absorbed by stretching this
            ' block to the end and recentering it. This becomes the last block.
            If rBlock > 0 And rBlock <= blockHalfLng / 3 Then
                ' the maximum length that both blocks have in common..
                ix1 = iy - blockHalfLng
                ix2 = ix1 + blockLng + rBlock - 1
                iy = (ix1 + ix2) / 2
                y = ix1 + offsetToRef
                n = y + ix2 - ix1
                If y < 0 Then GoTo terr Else stopH = True
            ElseIf rBlock < 0 Then
                iy = iy + rBlock
                ix1 = iy - blockHalfLng
                If ix1 <= 0 Then GoTo terr
                ix2 = ix1 + blockLng - 1
                y = ix1 + offsetToRef
                If y < 0 Then GoTo terr Else stopH = True
            ElseIf rBlock = 0 Then
                stopH = True
            End If

            ' Indices are passed +1 because PearsonCorrCoff reads from position 1 on. The
            ' coefficient is stored at the block's center.
            arrayForBlockCorr(iy) = PearsonCorrCoff(frmMain.sampleTree.DW, frmMain.refTree.DW, ix1 + 1, y + 1, ix2 - ix1 + 1, r, n)
            ' meaning the correlation at a Single height..

            If samLng - iy < blockLng And samLng - iy > 5 Then
                ' the breakPrevBl is to take the last bl, even if
                ' it overlaps a bit, little
                breakPrevBl = True
                ' When fewer than blockLng but more than 5 positions remain, the center jumps to
                ' the end. The next pass then overruns, and the rBlock < 0 branch pulls the final
                ' block back inside.
                iy = samLng
            Else
                ' bestCorrMatch passes blockDist 10 with blocks of 20, so neighboring blocks
                ' overlap by half.
                iy = iy + blockDist
            End If
        Loop

        blCount = 0
        Dim sumOfCorr As Double = 0
        SR1 = 0
        meanCorr = 0
        varCorr = 0
        For i = 1 To samLng
            ' The -1.1 threshold separates stored coefficients, which are at least -1, from the -2
            ' markers.
            If arrayForBlockCorr(i) > -1.1 Then
                blCount = blCount + 1
                sumOfCorr = sumOfCorr + arrayForBlockCorr(i)
            End If
        Next

        ' True only when at least one block coefficient was stored; otherwise execution falls into
        ' terr and returns False.
        If blCount > 0 Then
            SR1 = sumOfCorr / blCount ' meanCorr..
            For i = 1 To samLng
                If arrayForBlockCorr(i) > -1.1 Then varCorr = varCorr + (arrayForBlockCorr(i) - SR1) * (arrayForBlockCorr(i) - SR1)
            Next
            Return True
        End If
terr:
        Return False
    End Function
    Public Function PearsonCorrCoff(ByRef arr1() As Single, _
                                    ByRef arr2() As Single, _
                                    ByVal ix1 As Integer, _
                                    ByVal ix2 As Integer, _
                                    ByVal maxLng As Integer, _
                                    ByRef actualBlockLng As Integer, _
                                    ByRef actualOverlap As Integer) As Single
        ' gets the maximum block length possible at O1,To1 and O2,To2
        ' it stops in the lower array end (O1 Or O2 <1)
        ' asks for maxLng as a maximum length of the new searched block
        ' and So returnlng In "actualBlockLng"
        ' as the length of the new searched block..

        Dim i, blockLng As Integer
        Dim maxIx As Integer
        Dim corrCoeff, tMax, tOfe As Single
        Dim sumFromX, sumFromOch As Single
        Dim x1, y1 As Single
        Dim sumDXSqr, sumDOfeSqr, sumDXbyDOfe, calcCorrCoff As Single
        Dim w, j As Integer
        Dim zeroHash() As Boolean = Nothing

        actualOverlap = 0
        blockLng = maxLng
        ' getArrayDataForCorr may move ix1 and ix2 and shrink blockLng (all ByRef) before summing.
        ' It also flags zero pairs in zeroHash.
        If Not getArrayDataForCorr(arr1, arr2, ix1, ix2, blockLng, zeroHash) Then
            Return 0
        End If

        maxIx = ix1 + blockLng - 1
        i = ix1
        j = ix2
        j = ix2
        w = 0
        ' j walks arr2 in step with i over arr1, so pairs keep the offset ix2 - ix1.
        For i = ix1 To maxIx
            If Not zeroHash(i) Then
                sumFromX = sumFromX + arr1(i)
                sumFromOch = sumFromOch + arr2(j)
                w = w + 1
            End If
            j = j + 1
        Next
        ' Fewer than 2 non-zero pairs give no meaningful correlation.
        If w < 2 Then
            actualOverlap = 0
            Return 0
        End If
        sumFromX = sumFromX / w
        sumFromOch = sumFromOch / w

        j = ix2
        For i = ix1 To maxIx
            If Not zeroHash(i) Then
                x1 = arr1(i) - sumFromX
                y1 = arr2(j) - sumFromOch
                sumDXSqr = sumDXSqr + x1 * x1
                sumDOfeSqr = sumDOfeSqr + y1 * y1
            End If
            j = j + 1
        Next

        tMax = System.Math.Sqrt(sumDXSqr / w) : tOfe = System.Math.Sqrt(sumDOfeSqr / w)
        ' A constant series has zero deviation; returning 0 avoids a division by zero and leaves
        ' actualOverlap at 0.
        If tMax = 0 Or tOfe = 0 Then Return 0

        sumDXbyDOfe = 0
        j = ix2
        For i = ix1 To maxIx
            If Not zeroHash(i) Then sumDXbyDOfe = sumDXbyDOfe + (arr1(i) - sumFromX) * (arr2(j) - sumFromOch)
            j = j + 1
        Next
        ' Covariance over w divided by the product of the standard deviations. Example: x = 1,2,3
        ' and y = 2,4,6 give 4/3 / (sqrt(2/3)·sqrt(8/3)) = 1.
        calcCorrCoff = sumDXbyDOfe / w / (tMax * tOfe)

        ' actualOverlap counts only non-zero pairs and serves as n for calcTTest. actualBlockLng
        ' counts every clipped position.
        actualOverlap = w
        actualBlockLng = blockLng
        Return calcCorrCoff
    End Function

    Private Function getArrayDataForCorr(ByRef arr1() As Single, _
                                         ByRef arr2() As Single, _
                                         ByRef ix1 As Integer, _
                                         ByRef ix2 As Integer, _
                                         ByRef actualBlockOverlap As Integer, _
                                         ByRef zeroArr1() As Boolean) As Boolean

        ' The Static flag lives across calls. It is set below and cleared at terr, which every
        ' path after it reaches. While it is set, a call returns Nothing, which reads as False.
        Static stopH As Boolean = False
        Dim ix, iy, ixMm, iyMm, zeroLng As Integer
        Dim oLap, mindist1, mindist2 As Integer

        On Error GoTo terr
        ' stopH blocks a call while another one is running

        If stopH Then Return Nothing

        stopH = True
        If arr1 Is Nothing Or arr2 Is Nothing Then GoTo terr

        oLap = actualBlockOverlap

        ' first testing if ix1 and ix2 are >0..
        mindist1 = System.Math.Min(ix1, ix2)
        ' Both starts shift together until the lower one is 1, and the overlap shrinks by the same
        ' amount. Example: ix1 = 1, ix2 = -4 become 6 and 1, and oLap drops by 5.
        If mindist1 < 1 Then
            ix1 = ix1 + (-mindist1 + 1) : ix2 = ix2 + (-mindist1 + 1) : oLap = oLap + (mindist1 - 1)
        End If
        ' Length - ix positions remain from ix to the last index. The overlap is cut to what both
        ' arrays still hold.
        mindist2 = System.Math.Min(arr1.Length - ix1, arr2.Length - ix2)
        oLap = System.Math.Min(oLap, mindist2)
        If oLap < 1 Then
            actualBlockOverlap = 0
            GoTo terr
        End If
        ixMm = ix1 + oLap - 1

        ' Allocated the size of arr1, so flags are indexed by arr1 positions.
        ReDim zeroArr1(arr1.Length - 1)
        zeroLng = 0
        ix = ix1
        iy = ix2
        ' marks the positions with a zero value in zeroArr1..
        For ix = ix1 To ixMm
            ' A pair is excluded when either value is zero.
            If arr1(ix) = 0 Or arr2(iy) = 0 Then zeroArr1(ix) = True : zeroLng = zeroLng + 1
            iy = iy + 1
        Next

        ' At least 4 positions are required. The zero flags do not reduce this count;
        ' PearsonCorrCoff checks the non-zero pairs separately.
        If oLap < 4 Then
            actualBlockOverlap = 0
            getArrayDataForCorr = False
        Else
            actualBlockOverlap = oLap
            getArrayDataForCorr = True
        End If
terr:
        stopH = False
    End Function

    ''' <summary>
    ''' The sample starts at position 1 and the reference at offset + 1. Offset 0 aligns the first
    ''' values; a negative offset starts the reference below 1, and getArrayDataForCorr clips both.
    ''' </summary>
    Public Function corrValueAtAnOffset(ByVal offset As Integer, ByRef corrCoeff As Single, ByRef TTest As Single, ByRef actualOverlap As Integer) As Boolean
        ' applied in the ringwidth-curve correlation calculus
        ' (Ref-pos Offset & best corr val..)
        Dim w, i, y, ix1, ix2 As Integer
        Dim bloLng As Integer
        Dim zeroHash() As Boolean = Nothing

        On Error GoTo terr
        w = 0
        i = 0
        ix1 = 1
        bloLng = 0
        y = offset + 1
        actualOverlap = 0
        corrCoeff = 0
        TTest = 0
        actualOverlap = 0
        ' Returns False with all outputs zeroed when ring-width display is off.
        If Not p_enableRingWidthCurveDisplay Then Exit Function

        ' The requested overlap is the sample's year count, which getArrayDataForCorr trims to
        ' what both series hold.
        actualOverlap = frmMain.sampleTree.years
        If getArrayDataForCorr(frmMain.sampleTree.DW, frmMain.refTree.DW, ix1, y, _
                               actualOverlap, zeroHash) Then

            corrCoeff = PearsonCorrCoff(frmMain.sampleTree.DW, frmMain.refTree.DW, _
                                        ix1, y, actualOverlap, w, i)
            ' The t-value uses i, the count of non-zero pairs, as its n.
            TTest = calcTTest(corrCoeff, i)
            Return True
        End If
terr:
    End Function

    Public Function setAtBestCorrMatch(ByRef errMsg As String) As Boolean
        Dim ok As Boolean
        Dim CorrMax, t As Single
        Dim ovl, assignMatch As Integer


        errMsg = ""
        If Not p_enableRingWidthCurveDisplay Then GoTo terr
        If frmMain.refTree.years = 0 Then GoTo terr

        assignMatch = 0

        CorrMax = 0
        t = 0
        ovl = 0
        ' Only the Boolean and errMsg reach the caller. On success bestCorrMatch has already set
        ' frmMain.offset.
        ok = bestCorrMatch(assignMatch, CorrMax, t, ovl, errMsg)

        Return ok
terr:
        setAtBestCorrMatch = False
    End Function

    Public Function bestCorrMatch(ByRef offsetA As Integer, _
                                  ByRef corrCoeff As Single, _
                                  ByRef TTest As Single, _
                                  ByRef overlap As Integer, _
                                  ByRef errMsg As String) As Boolean
        ' finds the offset of the sample against the reference
        ' with the highest T-value

        Dim bestYTo1 As Integer
        Dim bestCorrCoeff, bestTTest, dist, PreBestTTest As Single
        Dim secondPlace_yTo1pos, yTo1neg, _yTo1, _yTo1rev As Integer
        Dim secondCorrCoeff As Single
        Dim secondPlace_overlap, _overlap, nearestCompare As Integer
        Dim corr, t As Single
        Dim preBestOverlap As Integer
        Dim manualOP As Boolean

        On Error GoTo terr
        ' With short series the user may continue anyway; manualOP then makes the values get
        ' plotted on success.
        If frmMain.sampleTree.years < 25 Or frmMain.refTree.years < 25 Then
            errMsg = "More than 25 points needed for a correlation calculus...!!!" & vbCrLf & "Try anyhow?"
            If MsgBox(errMsg, MsgBoxStyle.YesNo, "Looking for best match..") = MsgBoxResult.No Then
                errMsg = ""
                Return False
            End If
            manualOP = True
        End If

        offsetA = -999

        corrCoeff = -2
        TTest = -9999
        overlap = 0

        ' we must avoid no overlap with ref..

        nearestCompare = 30


        ' nearestCompare is the smallest overlap tried at either end: 30, capped by both series'
        ' lengths.
        If nearestCompare > frmMain.sampleTree.years Then nearestCompare = frmMain.sampleTree.years

        Dim refLng, sampleLng As Integer
        sampleLng = frmMain.sampleTree.dwLng
        refLng = frmMain.refTree.dwLng

        nearestCompare = System.Math.Min(nearestCompare, sampleLng)
        nearestCompare = System.Math.Min(nearestCompare, refLng)

        ' calculates the offsets..
        yTo1neg = -(sampleLng - nearestCompare)
        ' Offsets run from -(sampleLng - nearestCompare) to refLng - nearestCompare. Example:
        ' sampleLng 80, refLng 200 tries -50 through 170.
        _yTo1rev = refLng - nearestCompare

        bestYTo1 = -9999
        secondPlace_yTo1pos = -9999
        bestCorrCoeff = -2
        secondCorrCoeff = -2
        bestTTest = -9999
        PreBestTTest = -9999
        preBestOverlap = 0
        secondPlace_overlap = 0

        For _yTo1 = yTo1neg To _yTo1rev

            _overlap = sampleLng
            If corrValueAtAnOffset(_yTo1, corr, t, _overlap) Then

                ' Strict > keeps the first offset on ties. The runner-up is the previous best, so
                ' it only holds an offset that once led the scan.
                If t > bestTTest Then
                    ' the new becomes the old
                    secondPlace_yTo1pos = bestYTo1
                    PreBestTTest = bestTTest
                    secondCorrCoeff = bestCorrCoeff
                    secondPlace_overlap = preBestOverlap

                    bestYTo1 = _yTo1
                    bestTTest = t
                    bestCorrCoeff = corr
                    preBestOverlap = _overlap
                End If
            End If

        Next

        offsetA = bestYTo1
        corrCoeff = bestCorrCoeff
        TTest = bestTTest
        overlap = preBestOverlap
        ' A margin above 0.8 over the runner-up is required. Only then is the offset applied and
        ' block correlations computed with blocks of 20 spaced 10 apart.
        If bestTTest - PreBestTTest > 0.8 Then
            frmMain.offset = bestYTo1
            blockCorrelationCalculus(bestYTo1, 20, 10, frmMain.sampleTree.blockCorrValue)
            If manualOP Then frmMain.plotCmdCorrValues(bestCorrCoeff, bestTTest, overlap)
            Return True
        Else
            Dim bestMatchStart_YearOfRef, secondPlaceStart_YearOfRef As Integer
            ' The reference start year of each candidate is its dated year minus the offset; both
            ' candidates go into errMsg.
            bestMatchStart_YearOfRef = frmMain.refTree.yearDatedTree - bestYTo1
            secondPlaceStart_YearOfRef = frmMain.refTree.yearDatedTree - secondPlace_yTo1pos

            errMsg = "Best and next best T-values differs LESS than 0.8!" & vbCrLf & _
                     bestMatchStart_YearOfRef.ToString & " (" & bestYTo1.ToString & "): " & CRound(bestCorrCoeff, 2) & "/" & CRound(bestTTest, 1) & "/" & preBestOverlap.ToString & vbCrLf & _
                     secondPlaceStart_YearOfRef.ToString & " (" & secondPlace_yTo1pos.ToString & "): " & CRound(secondCorrCoeff, 2) & "/" & CRound(PreBestTTest, 1) & "/" & secondPlace_overlap.ToString
        End If
' Reached on errors and after a rejected match; the function then returns its default, False.
terr:
    End Function
End Module
