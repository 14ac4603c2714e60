''' <summary>
''' Tallies candidate years with their T values and lists the notable ones as a fixed-width text
''' column. saveYearNumber builds a count, a T sum and a T maximum for each distinct year in
''' parallel arrays sized at construction. yearDistributionForColumn then reports the years whose T
''' passes the thresholds in treelib.
''' </summary>
Public Class clsYearDistribution

    Dim highestIx As Integer = -1

    Dim highIx As Integer = -1

    Dim yearNumber() As Integer
    Dim yearNumbercount() As Integer

    Dim accumT() As Double
    Dim meanT() As Double
    Dim maxT() As Double

    Dim yearDated As Integer

    ''' <summary>
    ''' Holds up to maxYearsAllowed distinct years; a value of 0 or less leaves highestIx negative,
    ''' so every save is then ignored.
    ''' </summary>
    Sub New(maxYearsAllowed As Integer, _yearDated As Integer)
        highestIx = maxYearsAllowed - 1

        ReDim yearNumber(highestIx)
        ReDim yearNumbercount(highestIx)

        ReDim accumT(highestIx)
        ReDim maxT(highestIx)
        ReDim meanT(highestIx)

        yearDated = _yearDated

    End Sub

    Sub saveYearNumber(proposedYear As Integer, T As Double)

        If highestIx < 0 Or T > 99 Then Exit Sub  ' don't count deep eccentric years

        Dim ix As Integer

        ' A repeated year updates its entry. For example, T 5 and then T 7 for one year gives
        ' count 2, sum 12, max 7 and later a mean of 6.
        For ix = 0 To highIx
            If proposedYear = yearNumber(ix) Then
                yearNumbercount(ix) += 1
                accumT(ix) += T
                maxT(ix) = Math.Max(maxT(ix), T)
                Exit Sub
            End If
        Next ix

        'the value is not yet registered
        If highIx = -1 Or highIx < highestIx Then
            ' A new year takes the next free slot; once every slot is used, further new years are
            ' dropped while known years still update.
            highIx += 1
            yearNumber(highIx) = proposedYear

            yearNumbercount(highIx) = 1
            accumT(highIx) = T
            maxT(highIx) = T
            Exit Sub
        End If
        'too many years for the cBar
    End Sub


    Function yearDistributionForColumn(ByRef maxWidth As Integer) As String

        Dim headline As String = "  Year Count MeanT MaxT" & vbCrLf
        Dim headlineT As String = " Count MaxTMeanT Year  " & vbCrLf

        Dim headline_ As String = ""

        Dim distributionString_BestFirst As String = ""

        Dim bestFirst As Boolean = True

        If bestFirst Then
            headline_ = headlineT
        Else
            headline_ = headline
        End If
        ' maxWidth is only ever raised, to the widest header or line, so the caller can size the
        ' column.
        maxWidth = Math.Max(maxWidth, headline_.Length)

        Dim hasT() As Boolean
        ReDim hasT(highIx)

        Dim ix_highestT As Integer
        Dim ix As Integer
        Dim mayBeEcc As Boolean
        Dim remainingExtremeValues As Integer = 0

        Dim highestT As Double

        For ix = 0 To highIx
            meanT(ix) = accumT(ix) / yearNumbercount(ix)

            ' An entry is reported if its max T exceeds p_required_T_For_report and it occurred
            ' more than once, or if it exceeds p_required_Single_T_For_report. hasT marks the
            ' entries to leave out.
            mayBeEcc = (yearNumbercount(ix) > 1 And maxT(ix) > treelib.p_required_T_For_report) _
                    Or maxT(ix) > treelib.p_required_Single_T_For_report

            If mayBeEcc Then
                remainingExtremeValues += 1
            Else
                hasT(ix) = True
            End If
        Next ix

        ix_highestT = -1
        highestT = 999
        Dim tmpStr As String = ""

        ' Each pass lists the remaining reported entry with the smallest max T, so lines come out
        ' in ascending max T order. Because saveYearNumber rejects T above 99, every max is below
        ' 999 and each pass finds an entry.
        While remainingExtremeValues > 0

            highestT = 999
            For ix = 0 To highIx
                If Not hasT(ix) AndAlso maxT(ix) < highestT Then
                    highestT = maxT(ix)
                    ix_highestT = ix
                End If
            Next ix

            ' bestFirst is always True, so each line holds the count, max T, mean T and year,
            ' followed by T when the year equals yearDated.
            If bestFirst Then
                tmpStr = Mathlib.frontFill(yearNumbercount(ix_highestT).ToString, 6, " "c) &
                    Mathlib.frontFill(Mathlib.CRound(maxT(ix_highestT), 1), 5, " "c) +
                    Mathlib.frontFill(Mathlib.CRound(accumT(ix_highestT) / yearNumbercount(ix_highestT), 1), 5, " "c) &
                    Mathlib.frontFill(yearNumber(ix_highestT).ToString, 5, " "c) &
                    IIf(yearNumber(ix_highestT) = yearDated, "T ", "  ").ToString
            Else
                tmpStr = tmpStr &
                         Mathlib.frontFill(yearNumber(ix_highestT).ToString, 6, " "c) &
                         IIf(yearNumber(ix_highestT) = yearDated, "T", " ").ToString &
                         Mathlib.frontFill(yearNumbercount(ix_highestT).ToString, 5, " "c) &
                         Mathlib.frontFill(Mathlib.CRound(accumT(ix_highestT) / yearNumbercount(ix_highestT), 1), 6, " "c) &
                         Mathlib.frontFill(Mathlib.CRound(maxT(ix_highestT), 1), 5, " "c)
            End If

            distributionString_BestFirst += tmpStr & vbCrLf

            maxWidth = Math.Max(maxWidth, tmpStr.Length)

            hasT(ix_highestT) = True
            remainingExtremeValues -= 1
        End While

        If distributionString_BestFirst <> "" Then distributionString_BestFirst = headline_ + distributionString_BestFirst

        Return distributionString_BestFirst

    End Function


End Class
