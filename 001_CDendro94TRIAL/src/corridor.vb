Imports CDendro94TRIAL.treelib

''' <summary>
''' Builds a trend curve with a roof and floor curve around the ring widths and expresses each ring
''' as its position in that corridor. Arrays are indexed by ring from 1; index 0 is unused.
''' </summary>
Friend Class corridor


    '-------------------------------------------------------------------------------------------
    'Purpose : handle the new method of calculating trends where a number of start values
    '          are initiated to give a wide corridor at the start of the run
    '          the corridor will gradually narrow as the trend becomes more clear for the user
    '-------------------------------------------------------------------------------------------

    Private roofReg As RegressionObject
    Private trendReg As RegressionObject
    Private floorReg As RegressionObject

    Private ceiledRW() As Single
    Private filteredRW() As Double

    Private myRingchain As ringChain

    Private stdDev As Single

    Private mean As Single
    Private ceilLevel As Single

    Private corridorroofTrend() As Single
    Private corridorTrend() As Single
    Private corridorFloorTrend() As Single

    Private deTrendingCorridorOrder As Integer

    Sub New()

    End Sub

    Public Function createCorridorData(ByRef _myRingChain As ringChain, _
                                       ByRef dWArray() As Single, _
                                       useOldMethod As Boolean,
                                       forDetrender As Boolean) As Boolean

        ' The curves are stored as trend, floor and roof in slots 0, 1 and 2, only when
        ' forDetrender is set; a failed build returns the default False.
        Dim corrDeTrender As deTrendDef.deTrender = _myRingChain.deTrenders(eDETRENDED.eCORRIDORDETREND)

        If createCorridorData(corrDeTrender, dWArray, useOldMethod) Then
            If forDetrender Then
                corrDeTrender._deTrendingCurve(0) = corridorTrend
                corrDeTrender._deTrendingCurve(1) = corridorFloorTrend
                corrDeTrender._deTrendingCurve(2) = corridorroofTrend

            End If
            Return True
        End If

    End Function

    Public Function createCorridorData(CorrDeTrender As deTrendDef.deTrender, _
                                       ByRef dWArray() As Single,
                                       useOldMethod As Boolean) As Boolean
        Dim trendOrder As Integer

        myRingchain = CorrDeTrender.myRingchain
        trendOrder = CorrDeTrender.deTrendOrder
        deTrendingCorridorOrder = trendOrder

        ' Regression objects are new per call, so points from an earlier run are not reused.
        roofReg = New RegressionObject(trendOrder)
        trendReg = New RegressionObject(trendOrder)
        floorReg = New RegressionObject(trendOrder)


        ' The steps must run in this order: ceilRingWidths sets ceiledRW and ceilLevel, which both
        ' curve fits and filterIfTooHigh use; export needs filteredRW and all three curves. Any
        ' failing step returns False.
        If Not ceilRingWidths() Then Return False

        If useOldMethod Then
            If Not getCorridorTrendCurves() Then Return False
        Else
            If Not getCorridorTrendCurves2() Then Return False
        End If

        If Not filterIfTooHigh() Then Return False

        If Not exportCorridorData(dWArray) Then Return False

        Return True
    End Function

    Private Function ceilRingWidths() As Boolean

        'reduce the impact of outliers
        On Error GoTo L0

        ' Any runtime error jumps to L0 and the function returns its default False.
        ReDim ceiledRW(myRingchain.rings)

        Dim ix As Integer

        For ix = 1 To myRingchain.rings
            ceiledRW(ix) = myRingchain.rW_Value(ix)
        Next ix

        stdDev = Mathlib.stdDeviation(ceiledRW, 1, myRingchain.rings, mean, True)
        ' Widths above mean plus 1.5 standard deviations are cut to that level, e.g. mean 1.0 and
        ' deviation 0.4 give 1.6.
        ceilLevel = mean + stdDev * 1.5


        For ix = 1 To myRingchain.rings
            If ceiledRW(ix) > ceilLevel Then ceiledRW(ix) = ceilLevel

        Next ix
        Return True

L0:
    End Function

    Private Function getCorridorTrendCurves() As Boolean
        On Error GoTo L0

        Dim ix As Integer
        Dim predictedWidth As Double
        Dim tooNarrow As Boolean

        For ix = 1 To myRingchain.rings
            ' Zero widths are left out of the fit.
            If ceiledRW(ix) > 0 Then trendReg.XYAdd(ix, ceiledRW(ix))

        Next ix

        '' separate data into 2 sets
        For ix = 1 To myRingchain.rings
            predictedWidth = trendReg.RegVal(ix)

            ' Rings above the fitted trend shape the roof, the others the floor; a width equal to
            ' the trend goes to the floor and zero widths go to neither.
            If ceiledRW(ix) > predictedWidth Then
                roofReg.XYAdd(ix, ceiledRW(ix))
            Else
                If ceiledRW(ix) > 0 Then
                    floorReg.XYAdd(ix, ceiledRW(ix))
                End If

            End If
        Next ix

        tooNarrow = False
        With myRingchain
            ReDim corridorroofTrend(.rings)
            ReDim corridorTrend(.rings)
            ReDim corridorFloorTrend(.rings)

            For ix = 1 To myRingchain.rings
                corridorroofTrend(ix) = roofReg.RegVal(ix)
                corridorTrend(ix) = trendReg.RegVal(ix)
                corridorFloorTrend(ix) = floorReg.RegVal(ix)
                ' A roof and floor closer than 0.01 inflate the division in exportCorridorData;
                ' the user is only warned and the function still returns True.
                If Math.Abs(corridorroofTrend(ix) - corridorFloorTrend(ix)) < 1 / 100 Then tooNarrow = True
            Next ix
        End With

        If tooNarrow Then
            MsgBox("Normalization problem for " & selectorsGlobal(sortByT.eSORTBYCORRIDOR).nameLong & ": Too narrow corridor for " + myRingchain.niceShortName + vbCrLf + "Change polynomial order! Or if the sample is a collection member: uncheck it!")
        End If

        Return True
L0:
    End Function

    Private Function filterIfTooHigh() As Boolean
        'out liers at outer periphery and missing rings sometimes creates out liers
        On Error GoTo L0

        ' Works on the raw widths, not ceiledRW. Neighbours are read from the raw series too, so a
        ' ring already clipped does not change the test for the next one.
        ReDim filteredRW(myRingchain.rings)

        Dim ix As Integer
        Dim curCell As Double
        Dim skipCorrCalc As Boolean
        Dim leftCell As Double
        Dim rightCell As Double


        For ix = 1 To myRingchain.rings
            filteredRW(ix) = myRingchain.rW_Value(ix)
        Next ix

        For ix = 1 To myRingchain.rings
            curCell = filteredRW(ix)

            ' An isolated high ring, with both neighbours at or below ceilLevel, is clipped to
            ' ceilLevel. A high first or last ring, or one next to another high ring, is set to 0.
            If curCell > ceilLevel Then
                skipCorrCalc = False
                If ix > 1 And ix < myRingchain.rings Then
                    leftCell = myRingchain.rW_Value((ix - 1))
                    rightCell = myRingchain.rW_Value((ix + 1))

                    If leftCell <= ceilLevel And rightCell <= ceilLevel Then
                        filteredRW(ix) = ceilLevel
                        skipCorrCalc = True
                    End If
                End If

                If Not skipCorrCalc Then
                    'only do something if wedge is narrow,
                    ' could be a missing ring, don't do anything then
                    filteredRW(ix) = 0
                End If

            End If
        Next ix

        Return True

L0:
    End Function


    Private Function exportCorridorData(ByRef dWArray() As Single) As Boolean
        ' The caller's array is reallocated only when too short, so a longer array keeps its size
        ' and its entries past the last ring.
        On Error GoTo L0

        'deliver export data to spline

        If dWArray Is Nothing OrElse _
            dWArray.Length < myRingchain.rings + 1 Then ReDim dWArray(myRingchain.rings)

        Dim ix As Integer
        Dim corridorValue As Single

        For ix = 1 To myRingchain.rings
            ' 0 stays the marker for an excluded or missing ring.
            If filteredRW(ix) = 0 Then
                corridorValue = 0
            Else
                ' Example: width 1.2, trend 1.0, roof 1.5, floor 0.7 give (1.2 - 1.0) / 0.8 =
                ' 0.25.
                corridorValue = (filteredRW(ix) - corridorTrend(ix)) /
                                (corridorroofTrend(ix) - corridorFloorTrend(ix))

                'check norm level
                If Math.Abs(corridorValue) < 0.001 Then
                    ' A real ring must never export as 0, which would read as missing, so
                    ' near-zero values, negative ones included, become 0.001.
                    corridorValue = 0.001
                End If

                ' Clamping to plus or minus 10 bounds the values a very narrow corridor produces.
                corridorValue = Math.Min(corridorValue, 10)
                corridorValue = Math.Max(corridorValue, -10)
            End If

            dWArray(ix) = corridorValue


        Next ix
        Return True

L0:
    End Function

    Private Function getCorridorTrendCurves2() As Boolean

        On Error GoTo L0

        'a couple of years with too large rngwidth at the very outher rim influens


        ' a solution could be to extend the corridor at the outer end
        ' so that the influens on the detrend curve is stronger from the rest of the
        '   smaple than from these last years

        ' here we have the value space to play with to. Instead of generating horizon-
        ' tal corridor further out, maybe we could make a extrapol from the shape of the
        ' corridor based at the current year set?

        ' the trend at the center should represent the shape of the outera part also
        ' so why not

        Dim filledInRings As Integer = 5
        ' filledInRings is the number of rings above and below the trend averaged at each end;
        ' filledUpAdjust is the number of synthetic points added at each end.
        Dim filledUpAdjust As Integer = 20

        Dim predictedWidth As Single

        ' The trend here comes from calcPolyTrendingCurve, not from the field trendReg, which
        ' stays empty on this path.
        If Not calcPolyTrendingCurve(ceiledRW, corridorTrend, deTrendingCorridorOrder) Then Return False

        '' if there is an inpact at start, extend the corridor to avoid too low roof

        Dim ix As Integer
        Dim maxRng As Integer

        maxRng = myRingchain.rings

        Dim lastDevi_Up As Single
        Dim firstDevi_Up As Single
        Dim lastDevi_Low As Single
        Dim firstDevi_Low As Single

        Dim extraRimUp_End As Integer
        Dim extraRimLow_End As Integer
        Dim extraRimUp_Start As Integer
        Dim extraRimLow_Start As Integer

        Dim tooNarrow As Boolean

        With myRingchain

            'setup average of outsida values in a corridor of their own

            For ix = 1 To maxRng
                ' Scanning stops once both sides have 5 rings; if one side never fills, the whole
                ' series is scanned.
                If extraRimUp_Start >= filledInRings And _
                         extraRimLow_Start >= filledInRings Then Exit For

                If extraRimUp_Start < filledInRings And _
                   ceiledRW(ix) > corridorTrend(ix) Then

                    firstDevi_Up += ceiledRW(ix) - corridorTrend(ix)

                    extraRimUp_Start += 1

                ElseIf extraRimLow_Start < filledInRings And _
                        ceiledRW(ix) > 0 And ceiledRW(ix) < corridorTrend(ix) Then
                    firstDevi_Low += corridorTrend(ix) - ceiledRW(ix)

                    extraRimLow_Start += 1
                End If
            Next

            For ix = maxRng To 1 Step -1
                If extraRimUp_End >= filledInRings And _
                   extraRimLow_End >= filledInRings Then Exit For

                If extraRimUp_End < filledInRings And _
                   ceiledRW(ix) > corridorTrend(ix) Then
                    lastDevi_Up += ceiledRW(ix) - corridorTrend(ix)

                    extraRimUp_End += 1

                ElseIf extraRimLow_End < filledInRings And _
                       ceiledRW(ix) > 0 And ceiledRW(ix) < corridorTrend(ix) Then
                    lastDevi_Low += corridorTrend(ix) - ceiledRW(ix)

                    extraRimLow_End += 1
                End If

            Next

            'setup extra values
            If extraRimUp_Start > 0 And extraRimLow_Start > 0 Then
                firstDevi_Up /= extraRimUp_Start
                firstDevi_Low /= extraRimLow_Start

                'fill in some imaginary rings which can be seen when lookin at the curve
                For ix = (-filledUpAdjust + 1) To 0
                    ' Synthetic points at x = -3.8 to 0 in steps of 0.2, offset from trend(1) by
                    ' the mean upper and lower deviations, keep roof and floor from bending in
                    ' before the first ring. They are added only if both sides found at least one
                    ' ring.
                    roofReg.XYAdd(ix * 0.2, corridorTrend(1) + firstDevi_Up)
                    floorReg.XYAdd(ix * 0.2, corridorTrend(1) - firstDevi_Low)
                Next
            End If

            For ix = 1 To maxRng
                predictedWidth = corridorTrend(ix)

                If ceiledRW(ix) > predictedWidth Then
                    'uped to corridor
                    roofReg.XYAdd(ix, ceiledRW(ix))
                Else
                    If ceiledRW(ix) > 0 Then
                        'downed to corridor
                        floorReg.XYAdd(ix, ceiledRW(ix))
                    End If

                End If
            Next ix


            If extraRimUp_End > 0 And extraRimLow_End > 0 Then

                lastDevi_Up /= extraRimUp_End
                lastDevi_Low /= extraRimLow_End

                'fill in some imaginary rings which can be seen when lookin at the curve
                For ix = 1 To filledUpAdjust
                    ' The same at the outer end, x = rings + 0.2 to rings + 4.0 around
                    ' trend(rings).
                    roofReg.XYAdd(maxRng + ix * 0.2, corridorTrend(maxRng) + lastDevi_Up)
                    floorReg.XYAdd(maxRng + ix * 0.2, corridorTrend(maxRng) - lastDevi_Low)
                Next
            End If

            tooNarrow = False

            ReDim corridorroofTrend(.rings)
            ReDim corridorFloorTrend(.rings)

            For ix = 1 To myRingchain.rings
                corridorroofTrend(ix) = roofReg.RegVal(ix)
                corridorFloorTrend(ix) = floorReg.RegVal(ix)
                ' Same narrow-corridor warning as the old method; the result still counts as
                ' success.
                If Math.Abs(corridorroofTrend(ix) - corridorFloorTrend(ix)) < 1 / 100 Then tooNarrow = True
            Next ix


        End With


        If tooNarrow Then
            MsgBox("Normalization problem for " & selectorsGlobal(sortByT.eSORTBYCORRIDOR).nameLong & ": Too narrow corridor for " + myRingchain.niceShortName + vbCrLf + "Change polynomial order! Or if the sample is a collection member: uncheck it!")
        End If

        Return True
L0:
    End Function

    Public Function calcPolyTrendingCurve(widthArray() As Single, _
                                          ByRef trendArray() As Single,
                                          polyOrder As Integer) As Boolean
        On Error GoTo L0

        Dim startRimCorr As Double
        Dim stopRimCorr As Double
        Dim ix As Integer
        Dim intervalEndIx As Integer
        Dim startIxPolyn As Integer
        Dim stopIxPolyn As Integer
        Dim maxrng As Integer

        maxrng = myRingchain.rings
        ' At least 5 rings are needed.
        If maxrng < 5 Then Return False

        Dim curWidth As Single
        ' This local trendReg hides the field of the same name.
        Dim trendReg As RegressionObject

        trendReg = New RegressionObject(polyOrder)

        Dim lastRingIx As Integer

        lastRingIx = maxrng
        startRimCorr = 0

        Dim startIx As Integer
        Dim lastIx As Integer

        startIx = 0
        stopRimCorr = 0
        lastIx = 0

        ' Rim length is a quarter of the series, capped at 4 and at least 1; CInt rounds halves to
        ' even, so 10 rings give 2 and 20 rings give 4.
        intervalEndIx = CInt(Math.Min(maxrng / 4, 4))
        intervalEndIx = Math.Max(intervalEndIx, 1)

        startIxPolyn = 1 + intervalEndIx
        stopIxPolyn = maxrng - intervalEndIx

        ' Each rim mean spans rim length plus one rings, e.g. 20 rings use rings 1-5 and 16-20.
        startRimCorr = Mathlib.meanValue(widthArray, 1, startIxPolyn, True)
        stopRimCorr = Mathlib.meanValue(widthArray, stopIxPolyn, maxrng, True)

        'mindfull of short series (stopixPolyn)
        For ix = (-5) To (-1)
            ' Five points at x = -5 to -1 and five past the last ring hold the polynomial ends
            ' near the rim means, so short series do not swing at the ends.
            trendReg.XYAdd(ix, startRimCorr)
        Next ix

        For ix = 1 To lastRingIx
            curWidth = widthArray(ix)

            'line skip outliers at innerst and outer ring for the index calc
            If curWidth > 0 Then trendReg.XYAdd(ix, curWidth)

        Next ix

        For ix = 1 To 5
            trendReg.XYAdd(maxrng + ix, stopRimCorr)
        Next ix


        ' Index 0 is left at 0.
        ReDim trendArray(maxrng)
        For ix = 1 To lastRingIx
            trendArray(ix) = trendReg.RegVal(ix)
        Next ix

        Return True
L0:
    End Function


End Class
