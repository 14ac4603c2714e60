' Builds two text reports from a pairwise correlation matrix of the collection's members, plus a
' comparer for descending sorts. bestPairsReport rescans the lower triangle again and again for
' the best pair it has not yet reported, adds one line for it and sets that cell's done flag, so
' the matrix's state carries over to later calls. allPairsReport lists every enabled, connected
' pair that passes the overlap, correlation and t-test limits read from frmCCSpec. Both pad
' identifiers to the longest one among enabled, connected members and wrap their rows in pre tags.
Partial Friend Class dendroCollection

    ''' <summary>
    ''' Builds a report of the best correlated pairs (at most 16, correlation above 0.3).
    ''' Pairs that have been reported are marked as done in the matrix.
    ''' </summary>
    Public Function bestPairsReport(ByRef ccMatrix(,) As treelib.cc_Info, ByRef cancelled As Boolean) As String
        Dim bestK, bestN As Integer
        Dim ready As Boolean

        If ccMatrix Is Nothing Then
            bestPairsReport = ""
            Exit Function
        End If

        On Error GoTo errExit

        Dim maxCorr As Single
        Dim report As String = ""
        Dim found As Integer = 0
        Dim maxTT As Single
        Dim k As Integer
        Dim identLng As Integer = 0
        Dim n, p As Integer
        Dim tt As Single
        Dim header As String

        ' Column width comes only from enabled, connected members, and two spaces are added when
        ' padding.
        For p = 1 To actualMembers
            If Not members(p).disabled And Not members(p).disConnected Then
                identLng = Math.Max(identLng, Len(members(p).memberIdent))
            End If
        Next

        ' Starting at 1 makes the loop run at least once. Each pass then resets maxCorr to the
        ' best undone correlation found.
        maxCorr = 1
        While maxCorr > 0.3 And Not ready And Not cancelled
            maxCorr = 0
            maxTT = 0
            For n = 2 To actualMembers
                For k = 1 To n - 1
                    If ccMatrix(n, k).overlap > 0 Then
                        With ccMatrix(n, k)
                            If Not .done Then
                                tt = treelib.calcTTest(.corr_coeff, .overlap)
                                ' And binds tighter than Or, so a pair wins on correlation when
                                ' sorting by correlation, or on t-test when sorting by t-test. In
                                ' both cases maxCorr takes the winner's correlation.
                                If maxCorr < .corr_coeff And selectorDef.p_sortByCorr() Or maxTT < tt And selectorDef.p_sortByTTest() Then
                                    bestN = n
                                    bestK = k
                                    maxCorr = .corr_coeff
                                    maxTT = tt
                                End If
                            End If
                        End With
                    End If
                Next
            Next

            ' When no undone pair with overlap is found, maxCorr stays 0 and the loop ends. With
            ' t-test sorting, a best-t pair whose correlation is below 0.3 also ends the report,
            ' even if other pairs pass.
            If maxCorr < 0.3 Then
                ready = True
            ElseIf ccMatrix(bestN, bestK).overlap > 0 Then
                report = report & editCorrData(ccMatrix, bestN, bestK) & " " & Mathlib.trailFill(members(bestN).memberIdent, identLng + 2, " "c) & members(bestK).memberIdent & vbCrLf
                ' The done flag is written into the caller's matrix, so this pair is skipped in
                ' later scans and in any later call.
                ccMatrix(bestN, bestK).done = True
                found = found + 1
                ' The check runs after the increment, so the report stops at 16 lines.
                If found > 15 Then
                    ready = True
                End If
            End If
        End While

        If cancelled Then
            bestPairsReport = "Report cancelled by you...."
            Exit Function
        End If

        header = "Best " & found.ToString() & " (of max 16 searched) correlation values above 0.3:" & vbCrLf
        bestPairsReport = header & "<pre>" & report & "</pre>"
        Exit Function
' Any runtime error jumps here and leaves the function without assigning a report.
errExit:
    End Function

    ''' <summary>
    ''' Builds a report of all pairs that pass the current limits for overlap,
    ''' correlation and t-test.
    ''' </summary>
    Friend Function allPairsReport(ByRef ccMatrix(,) As treelib.cc_Info, ByRef cancelled As Boolean) As String
        Dim report As String = ""
        ' This shared width field is reset and measured from the renamed identifiers used in the
        ' rows below.
        maxmemberidentlng = 0
        Dim j As Integer
        Dim pairText As String
        Dim i As Integer

        For ix As Integer = 1 To actualMembers
            If Not members(ix).disabled And Not members(ix).disConnected Then
                maxmemberidentlng = Math.Max(maxmemberidentlng, Len(members(ix).memberIdentRenamed()))
            End If
        Next

        For i = 1 To actualMembers
            If Not members(i).disabled And Not members(i).disConnected Then
                For j = 1 To actualMembers
                    With members(j)
                        If Not .disabled And Not .disConnected Then
                            With ccMatrix(i, j)
                                ' The condition i > j lists each pair only once. The limits are
                                ' read from the form for every pair.
                                If .overlap >= My.Forms.frmCCSpec._minOverlapForDisplay() And i > j And .corr_coeff >= My.Forms.frmCCSpec._minCCForInclude() And .TTest() >= My.Forms.frmCCSpec._minTTForInclude() Then
                                    pairText = Mathlib.CRound(.corr_coeff, 2) & Mathlib.frontFill(Mathlib.CRound(.TTest(), 1), 6, " "c) & Mathlib.frontFill(.overlap.ToString(), 5, " "c)
                                    ' Each row holds both identifiers with their member offsets,
                                    ' the pair's offset, then correlation to 2 decimals, t-test to
                                    ' 1 decimal, and overlap.
                                    report = report & Mathlib.trailFill(members(i).memberIdentRenamed(), maxmemberidentlng, " "c) & Mathlib.frontFill(members(i).offset.ToString(), 6, " "c) & "   " & Mathlib.trailFill(members(j).memberIdentRenamed(), maxmemberidentlng, " "c) & Mathlib.frontFill(members(j).offset.ToString(), 6, " "c) & Mathlib.frontFill(.offset.ToString(), 6, " "c) & "   " & pairText & vbCrLf
                                End If
                            End With
                        End If
                    End With
                Next
            End If
        Next

        ' When no pair passes, an empty string is returned with no header.
        If report <> "" Then
            report = "All included pairs:<pre>" & report & "</pre>"
        End If
        allPairsReport = report
    End Function

    ''' <summary>
    ''' Sorts values in descending order.
    ''' </summary>
    Friend Class memberComparer
        Implements IComparer

        ''' <summary>
        ''' The reversed signs sort values in descending order. For example, x=0.5 and y=0.8 returns
        ''' 1, so 0.8 comes first. Both objects must convert to Single.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim xVal As Single = CSng(x)
            Dim yVal As Single = CSng(y)

            If xVal < yVal Then Return 1
            If xVal = yVal Then Return 0
            Return -1
        End Function
    End Class
End Class
