''' <summary>
''' Collects, block by block, histograms of how far the best match stands above the runners-up and
''' how high its score is, then renders them as fixed-width text tables. The constructor picks
''' threshold tables from the current p_sortBy and its TTest flag, so those settings must be in
''' place before an instance is made. Each saveCorrStat call bins one result's top three scores into
''' running counts, sums, maxima and minima, and increments blockstested. corrStatInfo then builds
''' CorrInfo and BNDiffInfo, which turn sums into means in locals, and joins them under a header.
''' Every array is used from index 1; index 0 is never written.
''' </summary>
Friend Class clsBNDStat
    'Purpose   : Class to to generate statistics of the sorting correlation
    '            algorithms

    Private Const BNDLng As Short = 13 'Size of BNDiffTH array
    ''' <summary>
    ''' Gives 12 score intervals. The TTest loops use the literal 12, which has to stay equal to
    ''' this.
    ''' </summary>
    Private Const CorrLng As Short = 12 'Size of CorrTH array
    ''' <summary>
    ''' Width of the row label column; every value column is 7 characters wide.
    ''' </summary>
    Private Const leftCol As Short = 18 'Nr of left chars
    Private Const MAXLOW As Short = 9999

    ''' <summary>
    ''' Incremented once per saveCorrStat call, whether or not a value found an interval. It is the
    ''' divisor for every percentage, and while it is zero both reports return an empty string.
    ''' </summary>
    Public blockstested As Integer 'In knuppel:#branchinfo

    ''' <summary>
    ''' Lower bounds of the gap intervals, falling from 0.6 in steps of 0.05 to about 0 at index 13.
    ''' Interval 1 is open upward; interval k covers BNDiffTH(k) up to but not including
    ''' BNDiffTH(k-1), so a boundary gap belongs to the lower-index interval.
    ''' </summary>
    Private BNDiffTH(BNDLng) As Single
    'The matchcode can be the correlation value (or its trafo ;
    'e.g. GLK = 1.0 - CorrValue)
    Private meanCorrValue(2, BNDLng) As Single
    ''' <summary>
    ''' Row 1 counts best matches by the best-to-next-best gap, row 2 next-best matches by the
    ''' next-best-to-third gap. meanCorrValue holds score sums; BNDiffInfo divides them into a local copy.
    ''' </summary>
    Private BNDiffIntvCount(2, BNDLng) As Integer
    ''' <summary>
    ''' Starts at 0 and is only ever raised through Math.Max.
    ''' </summary>
    Private highestCorrValue(2, BNDLng) As Single
    ''' <summary>
    ''' Rows as in BNDiffIntvCount. 1.0 marks "never set".
    ''' </summary>
    Private lowestCorrValue(2, BNDLng) As Single
    ''' <summary>
    ''' Lower bounds of the best-score intervals, set per sort mode. Interval 1 takes values at or
    ''' above corrTH(1). Interval k takes values above corrTH(k) up to and including corrTH(k-1), so
    ''' a score exactly on a bound goes to the higher-index interval, the opposite of the gap
    ''' intervals.
    ''' </summary>
    Private corrTH(CorrLng) As Single
    Private corrIntvCount(CorrLng) As Integer 'no. of best corr values per interval
    Private corrIntvBADCount(CorrLng) As Integer 'no. of best corr values that was correct a the previous step but this time not
    ''' <summary>
    ''' Sums of best-minus-next-best gaps per score interval, with highest and lowest kept
    ''' alongside.
    ''' </summary>
    Private meanBNDiffValue(CorrLng) As Single
    Private highestBNDiffValue(CorrLng) As Single
    Private lowestBNDiffValue(CorrLng) As Single

    ''' <summary>
    ''' TTest bounds, the same for every sort mode, binned under the same interval rules as corrTH.
    ''' </summary>
    Private TTestTH(CorrLng) As Single

    Private TTestIntvCount(CorrLng) As Integer
    Private TTestIntvBADCount(CorrLng) As Integer

    ''' <summary>
    ''' Seven characters wide, matching the frontFill width, so empty cells keep the columns
    ''' aligned.
    ''' </summary>
    Private noValue As String



    'Setup the class object
    Private Sub setupClassObject()
        'Set lower threshold values for BNDiffInterval arrays
        noValue = "      -"
        ' Twelve steps of 0.05 down from 0.6 end near 0. In Single arithmetic the later bounds can
        ' differ slightly from the round decimals, which matters only for gaps sitting exactly on
        ' a boundary.
        BNDiffTH(1) = 0.6
        ' Seeded to 1.0 so that the first Math.Min lowers it to a real score.
        lowestCorrValue(1, 1) = 1.0
        lowestCorrValue(2, 1) = 1.0
        Dim x As Short
        For x = 2 To BNDLng
            BNDiffTH(x) = BNDiffTH(x - 1) - 0.05
            lowestCorrValue(1, x) = 1.0
            lowestCorrValue(2, x) = 1.0
        Next x
        'Set lower threshold values for CorrelationValue  arrays
        'Definated as GLK OR <> GLK

        If p_sortBy = sortByT.eSORTBYGLK And Not selectorsGlobal(p_sortBy).doSortByTTest Then
            corrTH(1) = 0.82
            corrTH(2) = 0.8!
            corrTH(3) = 0.78!
            corrTH(4) = 0.76!
            corrTH(5) = 0.74!
            corrTH(6) = 0.72!
            corrTH(7) = 0.7!
            corrTH(8) = 0.68!
            corrTH(9) = 0.66!
            corrTH(10) = 0.64!
            corrTH(11) = 0.62!
            ' The -1 floor lets interval 12 take every score above -1 and up to 0.62.
            corrTH(12) = -1.0!
        ElseIf p_sortBy = sortByT.eSORTBYSKELETONCHI2 Then
            corrTH(1) = 80
            corrTH(2) = 60!
            corrTH(3) = 50.0!
            corrTH(4) = 40.0!
            corrTH(5) = 35.0!
            corrTH(6) = 30.0!
            corrTH(7) = 25.0!
            corrTH(8) = 20.0!
            corrTH(9) = 15.0!
            corrTH(10) = 10.0!
            corrTH(11) = 5.0!
            ' Later intervals require a value strictly above their lower bound, so with this table
            ' a score of exactly 0 lands in no interval.
            corrTH(12) = 0

        ElseIf selectorsGlobal(p_sortBy).doSortByTTest Then
            ' VoorTTest
            corrTH(1) = 12
            corrTH(2) = 10
            corrTH(3) = 9.0!
            corrTH(4) = 8.0!
            corrTH(5) = 7.0!
            corrTH(6) = 6.5!
            corrTH(7) = 6.0!
            corrTH(8) = 5.5!
            corrTH(9) = 5.0!
            corrTH(10) = 4.5!
            corrTH(11) = 4.0!
            ' -999 acts as a floor, so interval 12 catches any TTest value above it up to 9.
            corrTH(12) = -999

        Else
            ' Default table for every other sort mode.
            corrTH(1) = 0.8
            corrTH(2) = 0.7!
            corrTH(3) = 0.6!
            corrTH(4) = 0.55!
            corrTH(5) = 0.5!
            corrTH(6) = 0.45!
            corrTH(7) = 0.4!
            corrTH(8) = 0.35!
            corrTH(9) = 0.3!
            corrTH(10) = 0.25!
            corrTH(11) = 0.2!
            corrTH(12) = -1.0!
        End If


        'Set lower threshold values for meanBNDiff array
        'MeanBNDiff; see function BestIntervalInteger (this library)
        'max value is 999 :
        '   when neighter best ot nextbest was set
        '   or when overlap between best and nextbest is less then
        '      the minimal overlap (MINOVERLAP)
        For x = 1 To CorrLng
            ' Seeded high for Math.Min; CorrInfo shows noValue where it still holds 9999.
            lowestBNDiffValue(x) = 9999.0!  '   maxLow
        Next x

        'set TTestTH
        TTestTH(1) = 12
        TTestTH(2) = 10
        TTestTH(3) = 9.0!
        TTestTH(4) = 8.0!
        TTestTH(5) = 7.0!
        TTestTH(6) = 6.5!
        TTestTH(7) = 6.0!
        TTestTH(8) = 5.5!
        TTestTH(9) = 5.0!
        TTestTH(10) = 4.5!
        TTestTH(11) = 4.0!
        TTestTH(12) = -999

    End Sub

    Public Sub New()
        setupClassObject()
    End Sub

    ''' <summary>
    ''' Expects bestCorr to hold at least three entries: best first, then next best, then third. A
    ''' bestAtOffset of False counts the match in the BAD counters. Nothing is written back through
    ''' the ByRef array.
    ''' </summary>
    Public Sub saveCorrStat(ByRef bestCorr() As selectorDef.qualityOfPosExtendedT, ByVal bestAtOffset As Boolean)

        Dim flag As Boolean
        Dim corrIx As Short
        Dim BNDiff1_2 As Single
        Dim BNDiff2_3 As Single
        Dim ix As Short

        Dim BestCorVal As Single
        Dim nextBestCorVal As Single
        Dim nextbest2CorVal As Single

        BestCorVal = bestCorr(0).qualityFound
        nextBestCorVal = bestCorr(1).qualityFound
        nextbest2CorVal = bestCorr(2).qualityFound

        ' Example: scores 0.72, 0.50 and 0.48 give gaps 0.22 and 0.02. The 0.22 lands in gap
        ' interval 9 (0.20 to 0.25) and the 0.02 in interval 13.
        BNDiff1_2 = BestCorVal - nextBestCorVal
        BNDiff2_3 = nextBestCorVal - nextbest2CorVal
        'Find proper place in interval
        For ix = 1 To BNDLng
            If ix = 1 Then
                If BNDiff1_2 >= BNDiffTH(1) Then
                    BNDiffIntvCount(1, 1) += 1
                    meanCorrValue(1, 1) += BestCorVal
                    highestCorrValue(1, 1) = Math.Max(highestCorrValue(1, 1), BestCorVal)
                    lowestCorrValue(1, 1) = Math.Min(lowestCorrValue(1, 1), BestCorVal)
                    Exit For
                End If
            Else
                If (BNDiff1_2 >= BNDiffTH(ix) And _
                   BNDiff1_2 < BNDiffTH(ix - 1)) Then
                    BNDiffIntvCount(1, ix) += 1
                    meanCorrValue(1, ix) += BestCorVal
                    highestCorrValue(1, ix) = Math.Max(highestCorrValue(1, ix), BestCorVal)
                    lowestCorrValue(1, ix) = Math.Min(lowestCorrValue(1, ix), BestCorVal)
                    Exit For
                End If
            End If
        Next ix
        'Find proper place in interval
        For ix = 1 To BNDLng

            If ix = 1 Then
                If BNDiff2_3 >= BNDiffTH(1) Then
                    BNDiffIntvCount(2, 1) += 1
                    meanCorrValue(2, 1) += nextBestCorVal
                    highestCorrValue(2, 1) = Math.Max(highestCorrValue(2, 1), nextBestCorVal)
                    lowestCorrValue(2, 1) = Math.Min(lowestCorrValue(2, 1), nextBestCorVal)
                    Exit For
                End If
            Else
                If (BNDiff2_3 >= BNDiffTH(ix) And _
                   BNDiff2_3 < BNDiffTH(ix - 1)) Then
                    BNDiffIntvCount(2, ix) += 1
                    meanCorrValue(2, ix) += nextBestCorVal
                    highestCorrValue(2, ix) = Math.Max(highestCorrValue(2, ix), nextBestCorVal)
                    lowestCorrValue(2, ix) = Math.Min(lowestCorrValue(2, ix), nextBestCorVal)

                    Exit For
                End If
            End If
        Next ix


        'Find proper place in corrValInterval

        For ix = 1 To CorrLng

            'Correctlnt tests via corrline
            If ix = 1 Then
                If BestCorVal >= corrTH(1) Then
                    corrIntvCount(1) += 1
                    flag = True
                    corrIx = ix
                    If Not bestAtOffset Then corrIntvBADCount(1) += 1
                End If
            Else
                If BestCorVal > corrTH(ix) And _
                   BestCorVal <= corrTH(ix - 1) Then
                    corrIntvCount(ix) += 1
                    flag = True
                    corrIx = ix
                    If Not bestAtOffset Then corrIntvBADCount(ix) += 1

                End If
            End If
            ' flag starts False on each call and turns True only on a match, so the gap statistics
            ' are filed under the single score interval found. A score at or below the last bound
            ' changes none of them.
            If flag Then
                highestBNDiffValue(corrIx) = Math.Max(highestBNDiffValue(corrIx), BNDiff1_2)
                lowestBNDiffValue(corrIx) = Math.Min(lowestBNDiffValue(corrIx), BNDiff1_2)
                meanBNDiffValue(corrIx) += BNDiff1_2
                Exit For
            End If
        Next ix
        ' TTest binning runs only for the correlation selector. The intervals are disjoint, so
        ' even without Exit For at most one counter rises.
        If selectorDef.corrSelectorIx() = p_sortBy Then
            For ix = 1 To CorrLng

                'Correctlnt tests via corrline
                If ix = 1 Then
                    If bestCorr(0).TTest >= TTestTH(1) Then
                        TTestIntvCount(1) += 1
                        If Not bestAtOffset Then TTestIntvBADCount(1) += 1
                    End If
                Else
                    If bestCorr(0).TTest > TTestTH(ix) And bestCorr(0).TTest <= TTestTH(ix - 1) Then
                        TTestIntvCount(ix) += 1
                        If Not bestAtOffset Then TTestIntvBADCount(ix) += 1
                    End If
                End If

            Next ix

        End If
        blockstested += 1


    End Sub
    ''' <summary>
    ''' Joins the header hd, a summary line and CorrInfo. The BNDiff table is added only for the
    ''' correlation selector, the same mode in which saveCorrStat fills the TTest counts that table
    ''' also shows. The shortest-block note appears only when shortestBlock is below p_minOverlap.
    ''' </summary>
    Public Function corrStatInfo(ByVal hd As String, ByVal blockLng As Integer, ByVal shortestBlock As Integer) As String

        Dim szMinOverlapLine As String = ""
        If shortestBlock < parameters.p_minOverlap Then
            szMinOverlapLine = "  Shortest block used: " & shortestBlock.ToString
        End If

        ' Both tables are built before the sort test. The averaging in each therefore runs on
        ' every call, whether the table is printed or not.
        Dim BNDiffInfo As String = Me.BNDiffInfo
        Dim CorrInfo As String = Me.CorrInfo
        corrStatInfo = hd & System.Environment.NewLine _
                     & Me.blockstested & " blocks tested.  Blocklength: " & blockLng.ToString & szMinOverlapLine & "   Algorithm: " _
                     & selectorsGlobal(p_sortBy).algorithmDescript & System.Environment.NewLine & System.Environment.NewLine & CorrInfo
        If p_sortBy = selectorDef.corrSelectorIx() Then
            corrStatInfo &= System.Environment.NewLine & System.Environment.NewLine & BNDiffInfo
        End If

    End Function
    ''' <summary>
    ''' Turns the sums in meanCorrValue into means in a local copy, so after a report the array still
    ''' holds sums. On any runtime error the function jumps to Stop_Renamed and returns the
    ''' unassigned result, Nothing.
    ''' </summary>
    Private Function BNDiffInfo() As String
        ' Sized for the 13 gap columns and reused later for the 12 TTest columns.
        Dim accCount(BNDLng) As Integer
        Dim isTrue(2, BNDLng) As Boolean
        Dim meanCorr(2, BNDLng) As Single

        Dim ixRow As Short
        Dim ixCol As Short

        On Error GoTo Stop_Renamed
        ' Also keeps the percentage divisions below away from a zero divisor.
        If Me.blockstested = 0 Then Return ""

        'set meanCorr
        For ixRow = 1 To 2
            For ixCol = 1 To BNDLng
                ' isTrue marks intervals that received data; only those print highest, mean and
                ' lowest values, and the rest print noValue.
                If Me.BNDiffIntvCount(ixRow, ixCol) > 0 Then
                    meanCorr(ixRow, ixCol) = Me.meanCorrValue(ixRow, ixCol) / Me.BNDiffIntvCount(ixRow, ixCol)
                    isTrue(ixRow, ixCol) = True
                End If
            Next ixCol
        Next ixRow

        ' Running totals from the widest gap down: accCount(k) counts best matches whose gap is at
        ' least BNDiffTH(k). Counts of 2, 0 and 5 give totals of 2, 2 and 7.
        accCount(1) = Me.BNDiffIntvCount(1, 1)
        For ixCol = 2 To BNDLng
            accCount(ixCol) = accCount(ixCol - 1) + Me.BNDiffIntvCount(1, ixCol)
        Next ixCol

        Dim cmt As String = "Number of matches grouped " & _
                     "by difference (BNDiff) between correlation value " & _
                     "and correlation value of next best match."
        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("> BNDiff >=", leftCol, " "c)
        For ixCol = 1 To BNDLng
            cmt = cmt & Mathlib.frontFill(Mathlib.CRound(Me.BNDiffTH(ixCol), 2), 7, " "c)
        Next ixCol

        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("Best matches", leftCol, " "c)
        For ixCol = 1 To BNDLng
            cmt = cmt & Mathlib.frontFill(Me.BNDiffIntvCount(1, ixCol), 7, " "c)
        Next ixCol

        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("Accumulated", leftCol, " "c)
        For ixCol = 1 To BNDLng
            cmt = cmt & Mathlib.frontFill(accCount(ixCol), 7, " "c)
        Next ixCol
        Dim percIntBest As String
        cmt = cmt & System.Environment.NewLine & Space(leftCol) & " "
        For ixCol = 1 To BNDLng
            percIntBest = ""
            If accCount(ixCol) > 0 Then
                ' Share of all tested blocks, so 7 of 20 gives 35%. An empty running total prints
                ' a blank cell.
                percIntBest = Mathlib.CRound((accCount(ixCol) * 100) / Me.blockstested, 0) & "%"
            End If
            cmt = cmt & Mathlib.frontFill(percIntBest, 7, " "c)
        Next ixCol

        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("HighestCorrValue", leftCol, " "c)
        For ixCol = 1 To BNDLng
            If isTrue(1, ixCol) Then
                cmt = cmt & Mathlib.frontFill(Mathlib.CRound(Me.highestCorrValue(1, ixCol), 2), 7, " "c)
            Else
                cmt = cmt & noValue
            End If
        Next ixCol
        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("MeanCorrValue", leftCol, " "c)
        For ixCol = 1 To BNDLng
            If isTrue(1, ixCol) Then
                cmt = cmt & Mathlib.frontFill(Mathlib.CRound(meanCorr(1, ixCol), 2), 7, " "c)
            Else
                cmt = cmt & noValue
            End If
        Next ixCol

        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("LowestCorrValue", leftCol, " "c)
        For ixCol = 1 To BNDLng
            If isTrue(1, ixCol) Then
                ' Prints noValue while the minimum still holds its 1.0 seed.
                cmt = cmt & IIf(Me.lowestCorrValue(1, ixCol) <> 1.0, _
                                Mathlib.frontFill(Mathlib.CRound(Me.lowestCorrValue(1, ixCol), 2), 7, " "c), noValue)
            Else
                cmt = cmt & noValue
            End If
        Next ixCol


        ' Next-best rows carry counts, highest and mean values, but no running totals or
        ' percentages.
        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("Next best matches", leftCol, " "c)
        For ixCol = 1 To BNDLng
            cmt = cmt & Mathlib.frontFill(Me.BNDiffIntvCount(2, ixCol), 7, " "c)
        Next ixCol

        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("HighestCorrValue", leftCol, " "c)
        For ixCol = 1 To BNDLng
            If isTrue(2, ixCol) Then
                cmt = cmt & Mathlib.frontFill(Mathlib.CRound(Me.highestCorrValue(2, ixCol), 2), 7, " "c)
            Else
                cmt = cmt & noValue
            End If
        Next ixCol
        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("MeanCorrValue", leftCol, " "c)
        For ixCol = 1 To BNDLng
            If isTrue(2, ixCol) Then
                cmt = cmt & Mathlib.frontFill(Mathlib.CRound(meanCorr(2, ixCol), 2), 7, " "c)
            Else
                cmt = cmt & noValue
            End If
        Next ixCol


        ' TTESTVALUES

        accCount(1) = Me.TTestIntvCount(1)
        ' Running totals for the TTest intervals, built the same way as for the gap rows.
        For ixCol = 2 To 12
            accCount(ixCol) = accCount(ixCol - 1) + Me.TTestIntvCount(ixCol)
        Next ixCol

        cmt = cmt & System.Environment.NewLine & System.Environment.NewLine & "Number of best matches grouped by TTEST value:"
        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill(">TTestValue >=", leftCol, " "c)
        For ixCol = 1 To 12
            cmt = cmt & Mathlib.frontFill(Mathlib.CRound(Me.TTestTH(ixCol), 1), 7, " "c)
        Next ixCol
        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("Best matches", leftCol, " "c)
        For ixCol = 1 To 12
            cmt = cmt & Mathlib.frontFill(Me.TTestIntvCount(ixCol), 7, " "c)
        Next ixCol

        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("Accumulated", leftCol, " "c)
        For ixCol = 1 To 12
            cmt = cmt & Mathlib.frontFill(accCount(ixCol), 7, " "c)
        Next ixCol

        cmt = cmt & System.Environment.NewLine & Space(leftCol) & " "
        Dim accCount2 As Double = 0
        Dim décimalen As Integer = 0

        ' Fewer decimals as the share grows: 1 of 400 blocks is 0.25% and keeps two decimals, 3 of
        ' 100 gets one, and 35% gets none. A zero running total prints blank.
        For ixCol = 1 To 12
            percIntBest = ""
            accCount2 = (accCount(ixCol) * 100) / Me.blockstested
            If accCount2 < 0.5 Then
                décimalen = 2
            ElseIf accCount2 < 5 Then
                décimalen = 1
            Else
                décimalen = 0
            End If
            If accCount(ixCol) > 0 Then
                percIntBest = Mathlib.CRound((accCount2), décimalen) & "%"

            End If
            cmt = cmt & Mathlib.frontFill(percIntBest, 7, " "c)
        Next ixCol

        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("Wrong best matches", leftCol, " "c)
        For ixCol = 1 To 12
            cmt = cmt & Mathlib.frontFill(Me.TTestIntvBADCount(ixCol), 7, " "c)
        Next ixCol


        BNDiffInfo = cmt
Stop_Renamed:
    End Function
    ''' <summary>
    ''' Divides the meanBNDiffValue sums by their counts into a local copy, as BNDiffInfo does. Any runtime
    ''' error ends at Stop_Renamed with a Nothing result.
    ''' </summary>
    Private Function CorrInfo() As String
        Dim accCount(CorrLng) As Integer
        Dim isTrue(CorrLng) As Boolean
        Dim meanBNDiff(CorrLng) As Single
        Dim iy As Short
        Dim cmt As String
        Dim percIntBest As String

        On Error GoTo Stop_Renamed

        If Me.blockstested = 0 Then Return ""


        For iy = 1 To CorrLng
            ' isTrue marks score intervals with at least one best match.
            If Me.corrIntvCount(iy) > 0 Then
                meanBNDiff(iy) = Me.meanBNDiffValue(iy) / Me.corrIntvCount(iy)
                isTrue(iy) = True
            End If
        Next iy

        ' accCount(k) counts best scores above corrTH(k), the union of intervals 1 to k.
        accCount(1) = Me.corrIntvCount(1)
        For iy = 2 To CorrLng
            accCount(iy) = accCount(iy - 1) + Me.corrIntvCount(iy)
        Next iy

        ' The readable name of the current sort mode fills the table header.
        Dim sSortBy As String = sortbyWhatNiceName()


        cmt = "Number of best matches grouped by " & sSortBy & " value:"
        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("> CorrValue >=", leftCol, " "c)
        For iy = 1 To CorrLng
            cmt = cmt & Mathlib.frontFill(Mathlib.CRound(Me.corrTH(iy), 2), 7, " "c)
        Next iy
        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("Best matches", leftCol, " "c)
        For iy = 1 To CorrLng
            cmt = cmt & Mathlib.frontFill(Me.corrIntvCount(iy), 7, " "c)
        Next iy

        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("Accumulated", leftCol, " "c)
        For iy = 1 To CorrLng
            cmt = cmt & Mathlib.frontFill(accCount(iy), 7, " "c)
        Next iy

        cmt = cmt & System.Environment.NewLine & Space(leftCol) & " "
        For iy = 1 To CorrLng
            percIntBest = ""
            If accCount(iy) > 0 Then
                percIntBest = Mathlib.CRound((accCount(iy) * 100) / Me.blockstested, 0) & "%"
            End If

            cmt = cmt & Mathlib.frontFill(percIntBest, 7, " "c)
        Next iy

        ' The accumulated-error and error-rate rows appear only when some interval holds a wrong
        ' best match.
        Dim wrongBestAvailable As Boolean = False

        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("Wrong best matches", leftCol, " "c)
        For iy = 1 To CorrLng
            cmt = cmt & Mathlib.frontFill(corrIntvBADCount(iy), 7, " "c)
            If corrIntvBADCount(iy) > 0 Then wrongBestAvailable = True
        Next iy


        If wrongBestAvailable = True Then
            Dim aantfoutCum As Integer = 0

            cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("Accumulated errors", leftCol, " "c)
            For iy = 1 To CorrLng
                aantfoutCum += corrIntvBADCount(iy)
                cmt = cmt & Mathlib.frontFill(aantfoutCum, 7, " "c)
            Next iy

            cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("Error rate", leftCol, " "c) & " "
            aantfoutCum = 0
            ' The error rate is cumulative: wrong matches in intervals 1 to k over all best
            ' matches in 1 to k, so 2 of 10 gives 20%. A column with no matches yet prints 0%.
            For iy = 1 To CorrLng
                aantfoutCum += corrIntvBADCount(iy)
                percIntBest = "0%"
                If accCount(iy) > 0 Then
                    percIntBest = Mathlib.CRound((aantfoutCum * 100) / accCount(iy), 0) & "%"
                End If

                cmt = cmt & Mathlib.frontFill(percIntBest, 7, " "c)
            Next iy

        End If

        cmt = cmt & System.Environment.NewLine & System.Environment.NewLine & "BNDIFF = Best value - Nextbest value"

        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("HighestBNDiffValue", leftCol, " "c)
        ' Gap statistics exist only for score intervals that hold a best match.
        For iy = 1 To CorrLng
            If isTrue(iy) Then
                cmt = cmt & Mathlib.frontFill(Mathlib.CRound(Me.highestBNDiffValue(iy), 2), 7, " "c)
            Else
                cmt = cmt & noValue
            End If
        Next iy

        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("MeanBNDiffValue", leftCol, " "c)
        For iy = 1 To CorrLng
            If isTrue(iy) Then
                cmt = cmt & Mathlib.frontFill(Mathlib.CRound(meanBNDiff(iy), 2), 7, " "c)
            Else
                cmt = cmt & noValue
            End If
        Next iy

        cmt = cmt & System.Environment.NewLine & Mathlib.frontFill("LowestBNDiffValue", leftCol, " "c)
        For iy = 1 To CorrLng
            If isTrue(iy) Then
                ' Prints noValue while the 9999 seed is untouched.
                cmt = cmt & IIf(Me.lowestBNDiffValue(iy) <> 9999!, _
                                Mathlib.frontFill(Mathlib.CRound(Me.lowestBNDiffValue(iy), 2), 7, " "c), noValue)
            Else
                cmt = cmt & noValue
            End If
        Next iy

        CorrInfo = cmt
Stop_Renamed:
    End Function


End Class
