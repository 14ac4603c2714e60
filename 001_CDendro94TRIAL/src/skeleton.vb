''' <summary>
''' Turns a ring chain's ring widths into a per-ring skeleton series and compares two such series by
''' correlation or by a chi-square test. attachSkeletonFrame must be called first: it stores the
''' chain and loads the filter widths and critical levels from parameters. skeletonData is built
''' lazily on its first read through skeletonLength. invalidateSkeletonData clears it, so the next
''' read rebuilds it from the chain's current widths. Each entry holds one of three codes from
''' parameters (no-data, wide or ordinary), or a positive narrowness depth scaled so that the
''' deepest ring becomes 1. The chi-square methods read both series through skeletonLength, while
''' the correlation reads both arrays directly.
''' </summary>
Friend Class skeleton
    '
    Public skeletonData() As Single
    '
    Private myRingChain As ringChain
    '
    'the width of the filter used to extract the relative-width curve
    Friend skeletonFilterWidth As Integer = 21
    '
    Friend skeletonNeighboursWidth = 5
    '
    Friend skeletonCriticalLevelNarrow As Double = 0.5
    '
    Friend skeletonCriticalLevelWide As Double = 0.5
    '
    Public Sub attachSkeletonFrame(ByRef aRingChain As ringChain)
        '
        myRingChain = aRingChain
        ' Loads the settings before any skeleton is built; createSkeletonPlotData reads them
        ' through the attached chain's mySkeleton rather than from these fields directly.
        getSkeletonDefaults()
        '
    End Sub
    ''' <summary>
    ''' Returns True and sets skeletonValue only for 1 &lt;= ringIx &lt;= rings when the index is
    ''' also inside the array. Otherwise it returns False and leaves skeletonValue unchanged. A
    ''' missing array is built first, but stays missing for chains of two rings or fewer, which then
    ''' never yield True.
    ''' </summary>
    Public Function skeletonLength(ByVal ringIx As Integer, ByRef skeletonValue As Single) As Boolean
        '
        If skeletonData Is Nothing Then createSkeletonPlotData(True)
        '
        If skeletonData IsNot Nothing AndAlso (ringIx > 0 And ringIx <= myRingChain.rings And ringIx < skeletonData.Length) Then
            skeletonValue = skeletonData(ringIx)
            skeletonLength = True
        End If
        '
    End Function
    Private Sub getSkeletonDefaults()
        '
        skeletonFilterWidth = parameters.p_skeletonFilterWidth
        skeletonNeighboursWidth = parameters.p_skeletonNeighboursWidth
        ' Percent settings become fractions of a standard deviation; for example, 50 gives 0.5.
        skeletonCriticalLevelNarrow = parameters.p_skeletonCriticalLevelPercentNarrow / 100
        skeletonCriticalLevelWide = parameters.p_skeletonCriticalLevelPercentWide / 100
        '
    End Sub
    ''' <summary>
    ''' Rebuilds only for more than two rings, and only when forced or when nothing is cached;
    ''' otherwise it returns False and leaves skeletonData as it is.
    ''' </summary>
    Private Function createSkeletonPlotData(doUpdate As Boolean) As Boolean
        '
        If myRingChain.rings > 2 And (doUpdate Or skeletonData Is Nothing) Then createSkeletonPlotData = createSkeletonPlotData(myRingChain, skeletonData)
        '
    End Function
    ''' <summary>
    ''' Call after the chain's widths change; the next skeletonLength call rebuilds from them.
    ''' </summary>
    Public Sub invalidateSkeletonData()
        skeletonData = Nothing
    End Sub
    ''' <summary>
    ''' Works in three stages. Each width is divided by the mean of the nonzero widths in a window
    ''' around it, giving a relative width. Each relative width is then classed against the mean and
    ''' standard deviation of its neighbours. Finally, the depths of narrow rings are scaled by the
    ''' largest depth. skeletonDestination is ByRef, so the ReDim below replaces the caller's array;
    ''' this is how skeletonData gets filled. A run-time error shows a message and returns False,
    ''' leaving the array partly written.
    ''' </summary>
    Private Function createSkeletonPlotData(ByRef owner As ringChain, ByRef skeletonDestination() As Single) As Boolean
        '
        Dim fctr As Single
        'extract relative width curve
        Dim relWidth() As Single
        '
        Dim neighEvW As Integer
        '
        Dim sum As Double
        Dim sumSq As Double
        ' Reused to hold the largest narrow depth found, which is the divisor of the final
        ' scaling.
        Dim stddev As Double
        Dim avg() As Double
        Dim stdd() As Double
        'define mean-stddev*narrowCrtFactr  and mean+stddev*wideCrtFactr
        '
        Dim criticalSmall As Double
        Dim criticalBig As Double
        '
        Dim lowerBound As Integer
        Dim upperBound As Integer
        '
        Dim highSum As Double
        Dim ix As Integer, i As Integer, j As Integer
        Dim counter As Integer
        '
        Dim eraseRatio As Integer
        Dim halfUberFilterWidth As Integer
        Dim neighFlankWidth As Integer
        On Error GoTo err_
        '
        Dim owr As ringChain
        ' Settings come from the attached chain's skeleton, while widths come from owner.
        owr = myRingChain
        '
        ReDim relWidth(owner.rings)
        '
        eraseRatio = owr.mySkeleton.skeletonFilterWidth
        '
        If eraseRatio > 0 Then
            '
            eraseRatio = System.Math.Min(eraseRatio, owner.rings)
            '
            j = 0
            '
            halfUberFilterWidth = eraseRatio \ 2
            '
            i = 0
            ' With no widths the function returns False and leaves skeletonDestination untouched.
            If owner.Rwidth Is Nothing Then Exit Function
            '
            For ix = 1 To owner.rings
                If owner.Rwidth(ix) = 0.0F Then
                    relWidth(ix) = 0.0F
                Else
                    ' i remembers the first measured ring, so windows never reach back into
                    ' leading missing rings.
                    If i = 0 Then i = ix
                    ' The half-window shrinks near both ends to stay inside i..rings. For example,
                    ' filter width 21 caps it at 10; with the first measured ring at 1 and 100
                    ' rings, ring 5 gets j = min(4, 95, 10) = 4, a window of 1..9.
                    j = System.Math.Min(ix - i, owner.rings - ix)
                    j = System.Math.Min(j, eraseRatio \ 2)
                    '
                    If j < 1 Then
                        ' j is 0 at the first measured ring, at the last ring, and everywhere when
                        ' the filter width is 1. The first case takes the three rings from i
                        ' upward; every other case takes the last three rings.
                        If ix = i Then
                            lowerBound = i
                            upperBound = lowerBound + 2
                        Else
                            lowerBound = owner.rings - 2
                            upperBound = owner.rings
                        End If
                    Else
                        lowerBound = ix - j
                        upperBound = ix + j
                    End If
                    '
                    counter = 0
                    highSum = 0.0#
                    '
                    For k As Integer = lowerBound To upperBound
                        ' Only measured neighbours enter the mean, so gaps do not pull it down.
                        If owner.Rwidth(k) > 0.0F Then
                            highSum += owner.Rwidth(k)
                            counter += 1
                        End If
                    Next
                    '
                    If counter > 0 Then
                        ' A ring as wide as its neighbourhood mean gets 1; for example, width 2
                        ' with a mean of 1.6 gives 1.25.
                        relWidth(ix) = owner.Rwidth(ix) / (highSum / counter)
                    Else
                        relWidth(ix) = 0.0F
                    End If
                    '
                End If
                '
            Next ix
            '
        Else
            '
            For ix = 0 To owner.rings
                ' With filtering off, the raw widths are used unscaled, including index 0.
                relWidth(ix) = owner.Rwidth(ix)
            Next ix
            '
        End If
        '
        neighEvW = owr.mySkeleton.skeletonNeighboursWidth \ 2
        '
        Dim halfNeighWidth As Integer
        ' A neighbours width of 5 gives neighEvW 2, a five-ring window, and statistics for rings 3
        ' to rings-2.
        neighFlankWidth = neighEvW * 2 + 1
        halfNeighWidth = neighEvW + 1
        '
        Dim ubound As Integer
        ubound = owner.rings - neighEvW
        '
        ReDim avg(owner.rings)
        ReDim stdd(owner.rings)
        '
        If skeletonDestination Is Nothing OrElse skeletonDestination.Length < (owner.rings + 1) Then
            ' An array that is already large enough is reused; every element is reset to no-data
            ' next, so nothing stale survives.
            ReDim skeletonDestination(owner.rings)
        End If
        '
        For ix = 0 To skeletonDestination.Length - 1
            skeletonDestination(ix) = parameters.p_skeletonNoData
        Next
        '
        For i = halfNeighWidth To ubound
            sum = 0.0# : sumSq = 0.0#
            For j = i - neighEvW To i + neighEvW
                sum += relWidth(j)
                sumSq += relWidth(j) * relWidth(j)
            Next j
            avg(i) = sum / neighFlankWidth
            ' Population standard deviation from the running sums: sqrt((sumSq - sum²/n)/n).
            stdd(i) = System.Math.Sqrt((sumSq - sum * sum / neighFlankWidth) / neighFlankWidth)
        Next i
        '
        For i = halfNeighWidth To ubound
            ' criticalSmall and criticalBig bracket the local mean; for example, mean 1.0, stddev
            ' 0.2 and both levels at 0.5 give 0.9 and 1.1.
            criticalSmall = avg(i) - owr.mySkeleton.skeletonCriticalLevelNarrow * stdd(i)
            criticalBig = avg(i) + owr.mySkeleton.skeletonCriticalLevelWide * stdd(i)
            '
            If relWidth(i) >= criticalBig Then
                skeletonDestination(i) = parameters.p_skeletonWide
            ElseIf relWidth(i) > criticalSmall Then
                skeletonDestination(i) = parameters.p_skeletonOrdinary
            ElseIf relWidth(i) > 0.0F Then
                ' A narrow ring stores how far it falls below criticalSmall; for example, 0.7
                ' against 0.9 gives 0.2. A relative width of 0 matches no branch and keeps the
                ' no-data fill.
                skeletonDestination(i) = (criticalSmall - relWidth(i))
                stddev = System.Math.Max(stddev, skeletonDestination(i))
            End If
        Next i
        '
        'Finally , set missing rings.
        For i = 1 To owner.rings
            ' A missing ring's relative width of 0 can still exceed a negative criticalSmall and
            ' be marked ordinary, so missing rings are forced back to no-data here.
            If owner.Rwidth(i) = 0.0F Then
                skeletonDestination(i) = parameters.p_skeletonNoData
            End If
        Next i
        '
        For i = 1 To halfNeighWidth - 1
            ' Rings too near either end for a full neighbour window carry no classification.
            skeletonDestination(i) = parameters.p_skeletonNoData
        Next i
        For i = ubound + 1 To owner.rings
            skeletonDestination(i) = parameters.p_skeletonNoData
        Next i
        '
        For i = 1 To owner.rings
            ' Divides depths by the largest one, so the deepest narrow ring becomes 1. stddev is
            ' at least fctr here, so the divisor is never zero. The wide, ordinary and no-data
            ' codes are not positive, so they are skipped.
            fctr = skeletonDestination(i)
            If (fctr > 0) Then
                skeletonDestination(i) = fctr / stddev
            End If
        Next
        '
        createSkeletonPlotData = True
        '
        Exit Function
err_:
        ' Falls out with the default False result.
        MsgBox("Could not create skeleton data, error message was" & vbCrLf & Err.Description, MsgBoxStyle.OkOnly)
        '
    End Function
    ''' <summary>
    ''' Pearson coefficient over blockLng positions, taking the sample from startIxOfSample and the
    ''' reference from startIxOfREF. It reads both skeletonData arrays directly, without lazy
    ''' building, and the extra outputs coef and av are discarded.
    ''' </summary>
    Public Function calcSkeletonCorr(ByRef refChain As ringChain,
     ByVal startIxOfSample As Integer, ByVal startIxOfREF As Integer, ByVal blockLng As Integer) As Single
        '
        'Return correlation coefficient
        Dim coef As Integer, av As Integer
        '
        calcSkeletonCorr = CorrMath.PearsonCorrCoff(skeletonData, refChain.mySkeleton.skeletonData, startIxOfSample, startIxOfREF, blockLng, coef, av)
        '
    End Function
    ''' <summary>
    ''' Runs the chi-square on arr instead of this instance's series by swapping arr into
    ''' skeletonData for the call. The other overload traps its own errors and returns normally, so
    ''' the saved array is put back.
    ''' </summary>
    Public Function calcSkeletonChi2(ByRef arr() As Single, ByRef refChain As ringChain, ByVal startIxOfSample As Integer, ByVal startIxOfREF As Integer, ByVal blockLng As Integer,
     ByRef becameBlockLng As Integer, ByRef actualOverlap As Integer) As Single
        '
        Dim savearr() As Single
        '
        If Not arr Is skeletonData Then
            savearr = skeletonData
            skeletonData = arr
            calcSkeletonChi2 = calcSkeletonChi2(refChain, startIxOfSample, startIxOfREF, blockLng, becameBlockLng, actualOverlap)
            skeletonData = savearr
        Else
            calcSkeletonChi2 = calcSkeletonChi2(refChain, startIxOfSample, startIxOfREF, blockLng, becameBlockLng, actualOverlap)
        End If
        '
    End Function
    ''' <summary>
    ''' Builds a 2x2 table over the block, where each side of a position is either non-narrow (wide
    ''' or ordinary code) or narrow (positive depth). The result is the chi-square statistic of that
    ''' table against independence. becameBlockLng counts positions where both series have an entry;
    ''' actualOverlap counts those where neither is no-data. Returns 0 for a missing reference
    ''' (leaving both outputs untouched), for no overlap, or on any error.
    ''' </summary>
    Public Function calcSkeletonChi2(ByRef refChain As ringChain, ByVal startIxOfSample As Integer, ByVal startIxOfREF As Integer, ByVal blockLng As Integer,
     ByRef becameBlockLng As Integer, ByRef actualOverlap As Integer) As Single
        '
        On Error GoTo err_
        '
        Dim popThread As Single
        Dim refThread As Single
        Dim criticalbig As Single
        Dim critical As Single
        Dim nodata As Single
        Dim overlap As Integer
        Dim popularpopFract As Single
        Dim refPopFract As Single
        Dim sampleSmallCount As Integer
        Dim sampleBigCount As Integer
        Dim referenceSmallCount As Integer
        Dim referenceBigCount As Integer
        Dim popSmall_refSmall As Integer
        Dim popBig_refSmall As Integer
        Dim popSmall_refBig As Integer
        Dim popBig_refBig As Integer
        Dim expect As Single
        Dim nonCritical_popSm_refSm As Single
        Dim criticalNonCritical_popBig_refSm As Single
        Dim nonCritical_popSm_refBig As Single
        Dim criticalNonCritical_popBig_refBig As Single
        Dim ix As Integer
        '
        overlap = 0
        '
        sampleSmallCount = 0
        sampleBigCount = 0
        referenceSmallCount = 0
        referenceBigCount = 0
        popSmall_refSmall = 0
        popBig_refSmall = 0
        popSmall_refBig = 0
        popBig_refBig = 0
        '
        If refChain Is Nothing Then calcSkeletonChi2 = 0 : Exit Function
        '
        criticalbig = parameters.p_skeletonWide
        critical = parameters.p_skeletonOrdinary
        nodata = parameters.p_skeletonNoData
        '
        becameBlockLng = 0
        '
        For ix = 0 To blockLng - 1
            ' skeletonLength builds each series on first use and fails outside 1..rings, so the
            ' block is clipped at either chain's ends.
            If skeletonLength(ix + startIxOfSample, popThread) _
             AndAlso refChain.mySkeleton.skeletonLength(ix + startIxOfREF, refThread) Then
                '
                If popThread <> nodata And refThread <> nodata Then
                    overlap += 1
                    ' Despite their names, sampleSmallCount counts reference non-narrow rings and
                    ' referenceSmallCount counts reference narrow rings; referenceBigCount and
                    ' sampleBigCount do the same for the sample.
                    If refThread = criticalbig Or refThread = critical Then
                        sampleSmallCount += 1
                    ElseIf refThread > 0 Then
                        referenceSmallCount += 1
                    End If
                    '
                    If popThread = criticalbig Or popThread = critical Then
                        referenceBigCount += 1
                    ElseIf popThread > 0 Then
                        sampleBigCount += 1
                    End If
                    '
                    If popThread = criticalbig Or popThread = critical Then
                        If refThread = criticalbig Or refThread = critical Then
                            popBig_refBig += 1
                        ElseIf refThread > 0 Then
                            popBig_refSmall += 1
                        End If
                    ElseIf popThread > 0 Then
                        If refThread = criticalbig Or refThread = critical Then
                            popSmall_refBig += 1
                        ElseIf refThread > 0 Then
                            popSmall_refSmall += 1
                        End If
                    End If
                End If
                '
                becameBlockLng += 1
                '
            End If
        Next ix
        '
        actualOverlap = overlap
        '
        If overlap = 0 Then calcSkeletonChi2 = 0 : Exit Function
        '
        popularpopFract = 0.0F
        refPopFract = 0.0F
        ' popularpopFract is the share of the overlap where the reference is non-narrow;
        ' nextref_refPopFract below is the same share for the sample.
        If sampleSmallCount > 0 Then popularpopFract = sampleSmallCount / overlap
        If referenceSmallCount > 0 Then refPopFract = referenceSmallCount / overlap
        '
        Dim nextref_refPopFract As Single
        nextref_refPopFract = 0.0F
        Dim nextPopular As Single
        nextPopular = 0.0F
        If referenceBigCount > 0 Then nextref_refPopFract = referenceBigCount / overlap
        If sampleBigCount > 0 Then nextPopular = sampleBigCount / overlap
        '
        expect = 0.0F
        ' Each expected count is the product of two marginal shares times the overlap. For
        ' example, overlap 10, reference non-narrow 6 and sample non-narrow 5 give 0.6 × 0.5 × 10
        ' = 3 for this cell, and an observed 5 adds (5 − 3)² / 3 ≈ 1.33.
        criticalNonCritical_popBig_refBig = popularpopFract * nextref_refPopFract * overlap
        ' Cells with zero expectation are skipped, which avoids dividing by zero.
        If criticalNonCritical_popBig_refBig > 0 Then expect = (popBig_refBig - criticalNonCritical_popBig_refBig) * (popBig_refBig - criticalNonCritical_popBig_refBig) / criticalNonCritical_popBig_refBig
        criticalNonCritical_popBig_refSm = nextref_refPopFract * (1 - popularpopFract) * overlap
        If criticalNonCritical_popBig_refSm > 0 Then expect += (popBig_refSmall - criticalNonCritical_popBig_refSm) * (popBig_refSmall - criticalNonCritical_popBig_refSm) / criticalNonCritical_popBig_refSm
        nonCritical_popSm_refBig = (1 - nextref_refPopFract) * popularpopFract * overlap
        If nonCritical_popSm_refBig > 0 Then expect += (popSmall_refBig - nonCritical_popSm_refBig) * (popSmall_refBig - nonCritical_popSm_refBig) / nonCritical_popSm_refBig
        nonCritical_popSm_refSm = (1 - nextref_refPopFract) * (1 - popularpopFract) * overlap
        If nonCritical_popSm_refSm > 0 Then expect += (popSmall_refSmall - nonCritical_popSm_refSm) * (popSmall_refSmall - nonCritical_popSm_refSm) / nonCritical_popSm_refSm
        '
        calcSkeletonChi2 = expect
        '
        Exit Function
err_:
        ' Any run-time error gives 0, the same result as no overlap.
        Return 0
        '
    End Function
End Class
