' Builds and reports a cross-correlation matrix for the enabled, connected members of one
' collection. createMembersCCMatrixOfCurrentOrBestMatch loads each member's ring data, compares
' every pair once (and, optionally, each member against the rest of the collection in row and
' column 0), and mirrors each result into a square cc_Info matrix. showCrossCorr2 then renders
' that matrix in the order given by memberSort, either as an HTML table or as space-aligned text
' in a pre block. It appends a bad-pairs or best-pairs list and an optional all-pairs list, then
' hands the whole text to the report window. identRow, editCorrData and badPairsReport are
' formatting helpers that read the same matrix and the members' columnWidth values set by
' showCrossCorr2.
Option Strict Off
Option Explicit On

Partial Friend Class dendroCollection

    'Wrapper class for one file collection of the standard type (single file or FHX type).

    Public Function createMembersCCMatrixOfCurrentOrBestMatch(ByVal calcOnCurrentOffsets As Boolean, ByVal showRestOfCollection As Boolean, ByRef ccMatrix(,) As cc_Info, ByRef cancelCommand As Boolean, ByRef prgBar As ProgressBar, ByRef lblTimeLeft As Label) As Boolean


        'Calculates cross correlation of all pairs of enabled members existing in this collection.
        'If calcOnCurrentOffsets=true, the correlation is calculated at the current offsets for each member and the corr_coeff value is written to the ccMatrix array
        'The progress bar given in the parameter is updated during calculation.  To be used for lengthier calculations


        Dim smp As ringChain, smp2 As ringChain

        ' ccOfficial holds the correlation at the current offsets, and diffCorr holds the gap
        ' between the best and the next-best candidate in best-match mode.
        Dim ccOfficial As Single, diffCorr As Single
        Dim ltOverlap As Integer, ovlCount As Integer, i As Integer
        ' Filled by find_3_Best with ranked candidate positions; element 0 is the best match.
        Dim mainC As selectorDef.qualityOfPosExtendedT()
        ' Loaded ring data indexed by member number, so ringCs(i) always belongs to members(i);
        ' slots of disabled or disconnected members stay Nothing.
        Dim ringCs() As ringChain

        Dim cant, membCount As Integer, j As Integer
        Dim oldThis As ringChain
        Dim iStart As Integer

        ' myRingchain is cleared while the matrix is built and put back at badEnd, which every
        ' exit path passes through, including the error handler.
        oldThis = myRingchain

        ' Any runtime error jumps to eh, which shows the message, closes the progress job and
        ' resumes at badEnd, so the function returns False.
        On Error GoTo eh


        ' Stays False unless the pair loop finishes without a cancel.
        createMembersCCMatrixOfCurrentOrBestMatch = False 'Default for error
        myRingchain = Nothing
        With Me
            ' Normalization must succeed before any correlation is taken; if it fails, nothing is
            ' computed.
            If Not .normalize(False, 1, False, True, False, False) Then
                MsgBox("Could not normalize any collection data!")
                GoTo badEnd
            ElseIf Not uncheckTooShortSamples(False) Then
                cancelCommand = True
                GoTo badEnd
            End If

            membCount = goodMembers()

            ' At least two usable members are needed to form one pair.
            If goodMembers() < 2 Then 'Cannot carry out actions
                MsgBox("Too few members to make a correlation test!")
                GoTo badEnd
            Else
                ' Number of distinct pairs, n(n-1)/2, excluding the diagonal. Example: 5 members
                ' give (25-5)/2 = 10 pairs.
                cant = CInt((membCount * membCount - membCount) / 2) 'the diagonal dont count
                ' One extra progress step per member for loading its file, so 5 members give 10 +
                ' 5 = 15 steps in total.
                cant = cant + membCount 'combinations + what we have to read from disk
            End If

            ' Must be called before any stepJobCount so that the progress bar and time estimate
            ' use cant as their total.
            startJobCount(cant, prgBar, lblTimeLeft)
            'Set a new ccMatrix of corr_coeff information
            ReDim ccMatrix(actualMembers, actualMembers)
            ' Index 0 of ccMatrix is reserved for the rest-of-collection comparison; members use 1
            ' to actualMembers.
            ReDim ringCs(actualMembers)

            ' First pass: read every usable member once, so the pair loop below works only on data
            ' already in memory.
            For i = 1 To actualMembers
                With members(i)
                    If Not .disabled And Not .disConnected Then
                        ' The load is passed Me as its collection; a member that loads as Nothing
                        ' is skipped later like a disabled one.
                        ringCs(i) = mdiDendro.loadDataFile(.fName, .fType, .coreId, False, False, False, Me, Nothing)
                        'Doesn't anchor to a textblock
                        stepJobCount(prgBar, lblTimeLeft)
                    End If
                End With
                ' Yields to the UI between loads so a cancel click can be seen. A cancel here
                ' leaves the matrix partly built and returns False.
                syrenia_DoEvents(2) : If cancelCommand Then GoTo badEnd
            Next

            With Me

                smp = Nothing : smp2 = Nothing : Erase mainC
                diffCorr = 0 : ccOfficial = 0
                ' Columns start at 1 normally; with showRestOfCollection, column 0 compares each
                ' member with the rest of the collection.
                iStart = 1
                If showRestOfCollection Then iStart = 0
                ' Only the lower triangle (j < i) is computed. The upper triangle is filled by
                ' mirroring, so each pair is correlated once.
                For i = 1 To actualMembers 'This index refers to member number in collection
                    With members(i)
                        If Not .disabled And Not .disConnected Then
                            smp = ringCs(i)
                        Else
                            smp = Nothing
                        End If
                    End With
                    If Not smp Is Nothing Then
                        For j = iStart To i - 1 'Everyone else
                            smp2 = Nothing
                            If j = 0 Then
                                ' j = 0 stands for the rest of the collection as seen from member
                                ' i, built per row by restOfCollection(i).
                                smp2 = Me.restOfCollection(i)
                            Else
                                With members(j)
                                    If Not .disabled And Not .disConnected Then
                                        smp2 = ringCs(j)
                                    End If
                                End With
                            End If
                            If Not smp2 Is Nothing Then
                                'Here's the assesment of the samples both with this condition on them and with the best condition.
                                If calcOnCurrentOffsets Then
                                    ' Correlation at the relative offset the members already have.
                                    ' Example: member j at offset 120 and member i at 100 give an
                                    ' offset of 20 and the coefficient at that shift.
                                    ccOfficial = smp2.sortBy_Selector.qualityOfPos(0, smp, members(j).offset - members(i).offset, myRingchain.dWn(), ltOverlap, ovlCount)
                                    ccMatrix(i, j).offset = members(j).offset - members(i).offset
                                    ccMatrix(i, j).corr_coeff = ccOfficial
                                    ccMatrix(i, j).overlap = ovlCount
                                    ' Flags a very weak correlation over a long overlap:
                                    ' coefficient below 0.2 with more than 40 overlapping values.
                                    ccMatrix(i, j).warning = (ccOfficial < 0.2 And ovlCount > 40)
                                ElseIf smp2.sortBy_Selector.find_3_Best(smp, True, mainC, Nothing) Then
                                    ' A difference to the next-best candidate needs two
                                    ' candidates. With fewer, the cell keeps its fresh default
                                    ' values from the ReDim but is still mirrored and counted.
                                    If mainC.Length >= 2 Then
                                        diffCorr = mainC(0).diffCorrToNext(mainC(1))
                                        ccMatrix(i, j).corr_coeff = mainC(0).corrWhenCalculated
                                        ccMatrix(i, j).offset = mainC(0).offsetInRef
                                        ccMatrix(i, j).overlap = mainC(0).overlap
                                        ' diffCorr below zero means the top-ranked match has a
                                        ' lower coefficient than the runner-up, which is what the
                                        ' star in the report marks.
                                        ccMatrix(i, j).warning = (diffCorr < 0) 'The first found may be lower correlation than the next best because the overlap is different.
                                        ' True when the best match lies exactly at the current
                                        ' placement. Example: member j at offset 150 and a best
                                        ' offsetInRef of 30 require member i at 120.
                                        ccMatrix(i, j).bestMatchAtOffset = (members(i).offset = members(j).offset - mainC(0).offsetInRef)
                                        ccMatrix(i, j).BNDiff = diffCorr
                                    End If
                                End If 'best matches
                                ' The mirrored cell gets the same values with the offset sign
                                ' flipped, because the shift of i relative to j is the negative of
                                ' j relative to i. Example: an offset of 7 at (i,j) gives -7 at
                                ' (j,i).
                                ccMatrix(j, i) = ccMatrix(i, j) : ccMatrix(j, i).offset = ccMatrix(j, i).offset * -1
                                stepJobCount(prgBar, lblTimeLeft)
                                ' A cancel leaves the inner loop here; the outer loop checks the
                                ' same flag at its end to stop as well.
                                syrenia_DoEvents(3) : If cancelCommand Then Exit For
                            End If
                        Next 'j
                    End If
                    If cancelCommand Then Exit For
                Next 'i
            End With

            ' A cancelled run still reaches closeJobCount below but reports False.
            If Not cancelCommand Then createMembersCCMatrixOfCurrentOrBestMatch = True

            closeJobCount(prgBar, lblTimeLeft)

        End With


badEnd:

        myRingchain = oldThis

        Exit Function

' Error handler: reports the error text, closes the progress display and resumes at badEnd so
' myRingchain is restored.
eh:
        MsgBox("CDendro could not carry out that command." & vbCrLf & _
            "The error message was: " & Err.Description)
        closeJobCount(prgBar, lblTimeLeft)
        Resume badEnd

    End Function

    ''' <summary>
    ''' Renders the matrix. memberSort(1..actualMembers) gives member numbers in display order, and
    ''' entries below zero are skipped everywhere. memberMeanCorr is indexed by display position,
    ''' not by member number.
    ''' </summary>
    Public Function showCrossCorr2(ByRef ccMatrix As cc_Info(,), ByVal memberSort() As Integer, ByRef memberMeanCorr() As Single, ByVal showRestOfCollection As Boolean, ByRef cancelled As Boolean) As Boolean

        Dim textBlokk As String, textBlok As String, frstPart As String, sortText As String
        Dim yrs As String, addN As String, hdCell As String, colSpan As String
        Dim rowHead As String, cumCrossCorr As String, addS As String, ccText As String
        Dim cumChoco As String, star As String, mtd As String, addBoldS As String
        Dim restKey As String, srtkey As String
        Dim colorScale As chocolateC
        Dim luminance As Double, minCorr() As Double, minCorrAll As Double
        Dim red, grn, blu As Integer
        Dim hdWidth, colPadding, maxIdentLen, firstIdx, nBest As Integer
        Dim memberA, memberB, memberC, idx, idx2, digits, digits2 As Integer
        Dim framedMatrix, showYears, useColor, fitToIdent As Boolean

        ' Collects the finished report: header, matrix and the appended pair reports.
        textBlokk = ""

        'This routine will change the contents of the memberSort array given in the
        'parameter plus the members(0).memberIdent string if showRestOfCollection is ON

        'Crosscorr results are shown for each member in the order given in memberSort.

        showYears = Not parameters.p_enableDebugTools

        ' Label used for row and column 0 when the rest of the collection is shown.
        restKey = "Rest"

        colPadding = 2
        If parameters.p_enableDebugTools Then colPadding = 2

        ' With fitToIdent each column is sized to its own identifier instead of the longest one.
        fitToIdent = True

        maxIdentLen = 0

        ' Position 0 of memberSort is set here: 0 shows the rest-of-collection entry, -1 hides it
        ' from every loop below.
        firstIdx = 1
        If showRestOfCollection Then
            members(0).memberIdent = restKey
            firstIdx = 0
            memberSort(0) = 0
        Else
            memberSort(0) = -1
        End If

        ' Longest identifier among usable members; used for the row-label width in the text
        ' layout.
        For memberA = firstIdx To actualMembers
            With members(memberA)
                If Not .disabled And Not .disConnected Then
                    maxIdentLen = Math.Max(maxIdentLen, Len(.memberIdentRenamed()))
                End If
            End With
        Next

        hdWidth = crossCorrInfoHd().Length

        'Fix columnwidths
        For memberA = firstIdx To actualMembers
            With members(memberA)
                If Not .disabled And Not .disConnected Then
                    If fitToIdent Then
                        ' Column width is the longer of the identifier and the cell header, plus
                        ' padding. Example: a 7-character identifier with a 12-character header
                        ' gives 14.
                        .columnWidth = Math.Max(.memberIdentRenamed().Length, hdWidth) + colPadding
                    Else
                        .columnWidth = Math.Max(maxIdentLen, hdWidth) + colPadding
                    End If
                End If
            End With
        Next

        'Line 1
        frstPart = Today & "  " & TimeOfDay & " (" & frmAbout.versionId() & ")" & vbCrLf & "<br>"
        ' The first header lines describe the mode, the file, the basis of the calculation, the
        ' sort order and the meaning of the markers used in the cells.
        If frmCCSpec._showCurrentOffsets() Then
            frstPart = frstPart & "Correlations at their offsets between each checked member and all other checked members of the collection "
        Else
            frstPart = frstPart & "Best correlations between each checked member and all other checked members of the collection "
        End If

        frstPart = frstPart & fullFileName & vbCrLf & "<br>"

        frstPart = frstPart & "Correlation calculus based on " & sortbyWhatNiceName()

        If frmCCSpec._showBestOffset() Then
            frstPart = frstPart & "     Minimum overlap required: " & parameters.p_minOverlap.ToString
        End If
        frstPart = frstPart & "<br>" & vbCrLf

        If frmCCSpec._NBestForSort() > 0 Then
            sortText = "Sorted by "
            If frmCCSpec._sortByCountTGEX() Then
                sortText = sortText & "number of best matches with T >= " & CRound(parameters.p_CountOnlyMatchesGEX, 1)
            Else
                If frmCCSpec._sortByCorrCoeff() Then
                    sortText = sortText & "mean CorrCoeff value of "
                Else
                    sortText = sortText & "mean T-value of "
                End If
                sortText = sortText & frmCCSpec._NBestForSort() & " best matches."
            End If
            frstPart = frstPart & sortText & "<br>" & vbCrLf
        End If
        If frmCCSpec._showBestOffset() Then
            frstPart = frstPart & "An '*' indicates that the best T-value selected anyhow has a lower corr coeff value than the next best available T-value (because of differences in overlap)<br>" & vbCrLf
            frstPart = frstPart & "A 'T' indicates that a best matching point corresponds to the current offset within the collection.<br>" & vbCrLf
        ElseIf frmCCSpec._showCurrentOffsets() Then
            frstPart = frstPart & filterTextForHTML("An '*' indicates a very low correlation value though the overlap is not too low (corrCoeff < 0.2 and overlap > 40)") & "<br>" & vbCrLf
            frstPart = frstPart & filterTextForHTML("Only overlaps > " & frmCCSpec._minOverlapForDisplay() & " shown.") & vbCrLf
        End If

        ' Reports whether summing by stem is in effect.
        frstPart = frstPart & "Sum by stem is " & IIf(stemSumming(), "ON", "OFF").ToString & "<br>" & vbCrLf

        If showRestOfCollection Then
            frstPart = frstPart & Chr(34) & restKey & Chr(34) & " on a row or a column refers to the rest of the collection <small>(comp. Test towards rest of collection)</small>.<br>" & vbCrLf
        End If
        'New line
        frstPart = frstPart & frmCCSpec._groupsAre() & vbCrLf

        frstPart = frstPart & "<br>" & "<big><big>" & shortenedFileName & "</big></big>"

        ' Colours are used only in the framed (table) layout; colorScale stays Nothing otherwise.
        framedMatrix = frmCCSpec._framedMatrixFormat()
        useColor = frmCCSpec._useChocolateColor()
        colorScale = Nothing
        If framedMatrix And useColor Then colorScale = New chocolateC

        textBlok = ""

        ' nBest > 0 means the display order came from a mean over the n best matches, and the sort
        ' key row may be shown.
        nBest = frmCCSpec._NBestForSort()

        srtkey = ""

        'Lowest correlation of each member towards all other members
        ReDim minCorr(actualMembers)
        ' Each member's minimum starts at 1 and only pairs whose overlap reaches the display
        ' minimum can lower it, so a member with no qualifying pair shows 1.
        minCorrAll = 1
        For idx = firstIdx To actualMembers
            memberB = memberSort(idx)
            If memberB >= 0 Then
                minCorr(memberB) = 1
                For idx2 = firstIdx To actualMembers
                    memberC = memberSort(idx2)
                    If memberC >= 0 Then
                        ' Reads down column memberB, skipping the diagonal. The rest-of-collection
                        ' entry takes part when position 0 is shown.
                        If Not memberB = memberC And ccMatrix(memberC, memberB).overlap >= frmCCSpec._minOverlapForDisplay() Then
                            minCorr(memberB) = Math.Min(minCorr(memberB), ccMatrix(memberC, memberB).corr_coeff)
                        End If
                    End If
                Next
                minCorrAll = Math.Min(minCorrAll, minCorr(memberB))
            End If 'member is present
        Next

        ' The sort key row needs the mean values to exist, a best-n sort and the option to include
        ' it.
        If Not memberMeanCorr Is Nothing And nBest > 0 And frmCCSpec._includeSortKey() Then srtkey = "Sortkey"

        If framedMatrix Then
            ' preTagIsOpen is a shared flag that records an unclosed pre block, so later code
            ' knows whether it must still be closed.
            textBlok = textBlok & vbCrLf & "<pre><basefont face=""courier""><table border=""1"">"
            preTagIsOpen = True
            'Row 1
            textBlok = textBlok & identRow(framedMatrix, memberSort, showYears, leftColumnWidth)

            ' The date row starts at position 1, so the rest column gets no date cell; the label's
            ' colspan grows to 3 to cover that column as well.
            If Me.dated Then
                colSpan = IIf(showRestOfCollection, "3", "2").ToString
                textBlok = textBlok & "<tr><td colspan=""" & colSpan & """>Dated:</td>"
                For memberA = 1 To actualMembers
                    memberB = memberSort(memberA)
                    If memberB >= 0 Then
                        With members(memberB)
                            textBlok = textBlok & "<td align=""center"">" & .yearDated(Me).ToString & "</td>"
                        End With
                    End If 'member is present
                Next
                textBlok = textBlok & "</tr>"
            End If

            If Not srtkey = "" AndAlso frmCCSpec._includeSortKey() Then
                textBlok = textBlok & vbCrLf & "<tr><td>Sortkey</td><td>&nbsp;</td>"
                If showRestOfCollection Then textBlok = textBlok & "<td>&nbsp;</td>"
                For memberA = 1 To actualMembers
                    memberB = memberSort(memberA)
                    If memberB >= 0 Then
                        With members(memberB)
                            ' Values of 1 or more are shown with one decimal and smaller ones with
                            ' two. Example: 3.456 shows as 3.5 and 0.456 as 0.46.
                            If memberMeanCorr(memberA) >= 1 Then
                                digits = 1
                            Else
                                digits = 2
                            End If
                            textBlok = textBlok & "<td align=""center"">" & CRound(memberMeanCorr(memberA), digits) & "</td>"
                        End With
                    End If 'member is present
                Next
                textBlok = textBlok & "</tr>"
            End If

            ' Header row that labels what each matrix cell contains.
            textBlok = textBlok & vbCrLf & "<tr><td>&nbsp;</td><td>Years</td>"

            For idx = firstIdx To actualMembers
                memberB = memberSort(idx)
                If memberB >= 0 Then
                    With members(memberB)
                        If Not .disabled And Not .disConnected Then
                            hdCell = crossCorrInfoHd()
                            'Spaces in HTML format
                            hdCell = Replace(hdCell, " ", "&nbsp;")
                            textBlok = textBlok & "<td nowrap>" & hdCell & "</td>"
                        End If
                    End With
                End If
            Next

            textBlok = textBlok & "</tr>"

        Else 'no framing
            ' Text layout: everything is aligned with spaces inside one pre block.
            If Not preTagIsOpen Then
                textBlok = textBlok & "<pre>"
                preTagIsOpen = True
            End If
            ' The row-label column is the longest identifier plus room for years (5) or just 2.
            ' Example: an 8-character identifier with years gives 13.
            leftColumnWidth = maxIdentLen
            If showYears Then
                yearWidth = 5
                leftColumnWidth = leftColumnWidth + yearWidth
                yrs = frontFill("Years", leftColumnWidth)
            Else
                leftColumnWidth = leftColumnWidth + 2
                yearWidth = 2
                yrs = Space(leftColumnWidth)
            End If

            ' Widened further if needed so the "Sortkey" label fits.
            leftColumnWidth = Math.Max(leftColumnWidth, srtkey.Length)

            'Line01
            addN = identRow(framedMatrix, memberSort, showYears, leftColumnWidth)

            yrs = trailFill(yrs, leftColumnWidth)

            addN = addN & Space(leftColumnWidth)
            If Me.dated Then
                addN = addN & vbCrLf & trailFill("Dated:", leftColumnWidth)
                For memberA = firstIdx To actualMembers
                    memberB = memberSort(memberA)
                    If memberB >= 0 Then
                        With members(memberB)
                            ' Position 0 is the rest column, which has neither a date nor a sort
                            ' key, so it gets blank padding of its width.
                            If memberA = 0 Then
                                addN = addN & Space(.columnWidth)
                            Else
                                addN = addN & frontFill(.yearDated(Me).ToString, .columnWidth)
                            End If
                        End With
                    End If 'member is present
                Next
            End If
            If Not srtkey = "" Then
                addN = addN & vbCrLf & trailFill(srtkey, leftColumnWidth)
                For memberA = firstIdx To actualMembers
                    memberB = memberSort(memberA)
                    If memberB >= 0 Then
                        With members(memberB)
                            If memberA = 0 Then
                                addN = addN & Space(.columnWidth)
                            Else
                                ' Same choice of decimals as in the table, except that a value of
                                ' exactly 1 keeps two decimals here.
                                If memberMeanCorr(memberA) > 1 Then
                                    digits2 = 1
                                Else
                                    digits2 = 2
                                End If
                                addN = addN & frontFill(CRound(memberMeanCorr(memberA), digits2), .columnWidth)
                            End If
                        End With
                    End If 'member is present
                Next
            End If

            For idx = firstIdx To actualMembers
                memberB = memberSort(idx)
                If memberB >= 0 Then
                    With members(memberB)
                        If Not .disabled And Not .disConnected Then
                            yrs = yrs & frontFill(crossCorrInfoHd(), .columnWidth)
                        End If
                    End With
                End If
            Next
            ' The text header is the identifier line, the optional Dated and sort key lines, and
            ' the cell-header line.
            textBlok = addN & vbCrLf & yrs & vbCrLf
        End If

        cumCrossCorr = ""
        rowHead = ""
        mtd = " "
        star = " "
        cumChoco = ""

        red = 0
        grn = 0
        blu = 0

        ' One output row per displayed member, in memberSort order; each row reads
        ' ccMatrix(memberC, memberB) across the columns.
        For idx2 = firstIdx To actualMembers 'One row for each member
            memberC = memberSort(idx2)
            If memberC >= 0 Then
                rowHead = members(memberC).memberIdentRenamed()
                If framedMatrix Then
                    rowHead = vbCrLf & "<tr><td>" & rowHead & "</td>"
                    If showYears Then
                        rowHead = rowHead & "<td  align=""right"">"
                        ' The rest-of-collection row has no year count of its own.
                        If idx2 = 0 Then
                            rowHead = rowHead & "&nbsp;"
                        Else
                            rowHead = rowHead & members(memberC).years.ToString
                        End If
                        rowHead = rowHead & "</td>"
                    End If
                Else
                    rowHead = trailFill(rowHead, maxIdentLen)
                    If showYears And idx2 > 0 Then
                        rowHead = rowHead & frontFill(CStr(members(memberC).years), yearWidth)
                    Else
                        rowHead = rowHead & Space(yearWidth)
                    End If
                    rowHead = trailFill(rowHead, leftColumnWidth)
                End If

                ' Two extra spaces keep the rows aligned with the wider best-offset cells.
                If frmCCSpec._showBestOffset() Then rowHead = rowHead & "  "
                textBlok = textBlok & rowHead

                cumCrossCorr = ""
                addS = ""

                For idx = firstIdx To actualMembers

                    addS = ""
                    ' Each cell starts white, so a cell left empty (diagonal or too little
                    ' overlap) shows white in the coloured table.
                    cumChoco = "#FFFFFF"

                    memberB = memberSort(idx) 'This takes care of the right order

                    If memberB >= 0 Then
                        ' The diagonal is never shown. At current offsets, cells whose overlap is
                        ' below the display minimum are left blank; in best-offset mode every pair
                        ' is shown.
                        If memberB <> memberC AndAlso (frmCCSpec._showBestOffset() Or _
                            ccMatrix(memberC, memberB).overlap >= frmCCSpec._minOverlapForDisplay()) Then
                            'Add the correlation coefficient info
                            star = " "
                            If frmCCSpec._showBestOffset() Then
                                mtd = " "
                                ' Star: the chosen best T-value has a lower coefficient than the
                                ' next best, as stored in BNDiff by the matrix builder.
                                If ccMatrix(memberC, memberB).BNDiff < 0 Then
                                    star = "*"
                                End If

                                ' "T" marks that the best offset coincides with the current
                                ' placement: the row member's offset plus the cell offset equals
                                ' the column member's offset.
                                If members(memberC).offset + ccMatrix(memberC, memberB).offset = members(memberB).offset Then mtd = "T"
                            Else
                                ' At current offsets the star goes before the value and marks a
                                ' coefficient below 0.2 over more than 40 values.
                                If ccMatrix(memberC, memberB).corr_coeff < 0.2 And ccMatrix(memberC, memberB).overlap > 40 Then star = "*"
                                addS = addS & star
                            End If

                            ccText = ccMatrix(memberC, memberB).mkCrossCorrInfo()

                            If framedMatrix Then
                                ccText = Replace(ccText, " ", "&nbsp;")

                                If useColor Then 'The cell gets the chocolate color
                                    ' The cell colour follows the pair's T-test value; the colour
                                    ' components come back in red, grn and blu.
                                    cumChoco = colorScale.chocolateHtmlColor(ccMatrix(memberC, memberB).TTest(), red, grn, blu)
                                    ' Perceived brightness from the standard Rec. 709 luma
                                    ' weights. Example: red 200, green 150, blue 100 give about
                                    ' 157, so the text stays in its default colour.
                                    luminance = 0.2126 * red + 0.7152 * grn + 0.0722 * blu
                                End If
                            End If

                            addS = addS & ccText
                            If frmCCSpec._showBestOffset() Then addS = addS & mtd & star
                        End If 'Too small overlap for display

                        If framedMatrix Then
                            If addS = "" Then addS = "&nbsp;"
                            If useColor Then
                                ' Dark cells (luminance 100 or below) get light grey text for
                                ' readability.
                                If luminance > 100 Then
                                    addS = "<td nowrap bgcolor=""" & cumChoco & """>" & addS & "</td>"
                                Else
                                    addS = "<td nowrap bgcolor=""" & cumChoco & """> <font color=""#C0C0C0"">" & addS & "</font></td>"
                                End If
                            Else
                                addS = "<td nowrap bgcolor=""FFFFFF"">" & addS & "</td>"
                            End If
                        Else
                            addS = frontFill(addS, members(memberB).columnWidth)
                        End If

                        cumCrossCorr = cumCrossCorr & addS
                    End If 'memberB >= 0
                Next

                If framedMatrix Then cumCrossCorr = cumCrossCorr & "</tr>"
                ' RTrim drops trailing padding at the end of each text row.
                textBlok = textBlok & RTrim(cumCrossCorr) & vbCrLf

            End If 'memberC >= 0
        Next


        ' Footer: the identifier line repeated, then each column's minimum correlation and the
        ' overall minimum.
        If framedMatrix Then
            textBlok = textBlok & vbCrLf & identRow(framedMatrix, memberSort, showYears, leftColumnWidth)
            cumCrossCorr = "<tr><td colspan=""2"" align=""center"">MinimumCorr<br/>" & CRound(minCorrAll, 2) & "</td>"
            For idx = firstIdx To actualMembers
                memberB = memberSort(idx)
                If memberB >= 0 Then
                    cumCrossCorr = cumCrossCorr & "<td align=""center"">" & CRound(minCorr(memberB), 2) & "</td>"
                End If 'member is present
            Next
            cumCrossCorr = cumCrossCorr & "</tr>"
            textBlok = textBlok & cumCrossCorr
        Else
            textBlok = textBlok & identRow(framedMatrix, memberSort, showYears, leftColumnWidth)
            cumCrossCorr = frontFill("MinimumCorr     ", leftColumnWidth)
            For idx = firstIdx To actualMembers
                memberB = memberSort(idx)
                If memberB >= 0 Then
                    ' Each minimum is shifted by the column width minus the length of a formatted
                    ' cell plus 2, so it lines up under the cell values above.
                    cumCrossCorr = cumCrossCorr & trailFill(Space(members(memberB).columnWidth - ccMatrix(0, 0).mkCrossCorrInfo().Length + 2) & CRound(minCorr(memberB), 2), members(memberB).columnWidth)
                End If 'member is present
            Next
            textBlok = textBlok & vbCrLf & cumCrossCorr
            textBlok = textBlok & vbCrLf & Space(4) & CRound(minCorrAll, 2)
        End If

        If framedMatrix Then
            textBlok = textBlok & "</table></basefont>" & vbCrLf & "</pre>"
            preTagIsOpen = False
            textBlokk = frstPart & textBlok
        Else
            ' The text layout is wrapped in its own pre block here, so the flag is cleared.
            textBlokk = frstPart & "<pre>" & textBlok & "</pre>"
            preTagIsOpen = False
        End If

        showCrossCorr2 = True


        'Adds (if on) the bad pair report
        If frmCCSpec._showCurrentOffsets() Then
            addBoldS = badPairsReport(ccMatrix)
            If Not addBoldS = "" Then
                textBlokk = textBlokk & vbCrLf & addBoldS
            End If
        Else
            addBoldS = bestPairsReport(ccMatrix, cancelled)
            If Not addBoldS = "" Then
                textBlokk = textBlokk & vbCrLf & addBoldS & vbCrLf
            End If
        End If

        'Adds all pairs report
        If frmCCSpec._printMatrixCells() Then
            addBoldS = allPairsReport(ccMatrix, cancelled)
            If Not addBoldS = "" Then
                textBlokk = textBlokk & vbCrLf & addBoldS & vbCrLf
            End If
        End If


        ' Closes a pre block that a pair report may have left open in the text layout.
        If Not framedMatrix And Not textBlokk = "" And preTagIsOpen Then
            textBlokk = textBlokk & "</pre>"
            preTagIsOpen = False
        End If
        textBlokk = textBlokk & "<small>--End of CDendro report--</small><br>"
        textBlokk = textBlokk & vbCrLf & IIf(cancelled, ".... reporting was cancelled by you .... ", "<br>" & vbCrLf).ToString
        ' The whole report replaces the report window contents and asks it to refresh.
        frm.updateReport(textBlokk, refreshT.MAKEREFRESH, True, False)

    End Function

    ''' <summary>
    ''' Builds the identifier line, including position 0 when memberSort(0) is 0. The text form uses
    ''' the same columnWidth values as the cells, so headers line up with the data.
    ''' </summary>
    Private Function identRow(ByVal framedMatrixFormat As Boolean, ByVal memberSort() As Integer, ByVal showYears As Boolean, ByVal leftColumnWidth As Integer) As String

        'Returns one row with all the memberIdent for the collection
        'if framed=yes then HTML-codes are used instead of spaces

        Dim imHd As memberFile, mmBk As Integer
        ' addS accumulates the text-layout line and bhd2 holds one identifier padded with dashes.
        Dim addS, bhd2 As String, j As Integer


        identRow = ""
        With Me
            If framedMatrixFormat Then
                ' Leading blank cells stand for the identifier column and, with years shown, the
                ' years column.
                identRow = "<tr><td>&nbsp;</td>"
                If showYears Then identRow = identRow & "<td>&nbsp;</td>"
                For mmBk = 0 To actualMembers
                    j = memberSort(mmBk)
                    If j >= 0 Then
                        imHd = .members(j)

                        identRow = identRow & "<td align=""center"">" & imHd.memberIdentRenamed() & _
                            "</td>"
                        imHd = Nothing
                    End If
                Next 'mmBk
                identRow = identRow & "</tr>"
            Else
                bhd2 = ""
                addS = Space(leftColumnWidth)
                For mmBk = 0 To actualMembers
                    j = memberSort(mmBk)
                    If j >= 0 Then
                        With .members(j)
                            ' The identifier is filled with "-" to two less than the column width
                            ' and then filled to the full width, leaving two spaces of separation.
                            bhd2 = frontFill(.memberIdentRenamed(), .columnWidth - 2, "-"c)
                            addS = addS & frontFill(bhd2, .columnWidth)
                        End With
                    End If
                Next 'mmBk
                identRow = addS
            End If
        End With
    End Function

    ''' <summary>
    ''' Formats one matrix cell as text with the same markers as the matrix: a leading star at
    ''' current offsets, or a trailing "T" and star in best-offset mode. The result is padded to the
    ''' header length plus 2.
    ''' </summary>
    Private Function editCorrData(ByRef ccMatrix(,) As cc_Info, ByVal row As Integer, ByVal col As Integer) As String

        Dim tMark, star As String

        star = " "
        tMark = " "
        editCorrData = ""

        If frmCCSpec._showBestOffset() Then
            'BestOffset is the display format where the T-value is searched
            If ccMatrix(row, col).BNDiff < 0 Then
                star = "*"
            End If

            ' Same test as in the matrix: the current offsets of the two members differ by exactly
            ' the stored best offset.
            If members(row).offset + ccMatrix(row, col).offset = members(col).offset Then
                tMark = "T"
            End If
        Else
            'Current offset display format: a very low corr with a long overlap is marked
            If ccMatrix(row, col).corr_coeff < 0.2 And ccMatrix(row, col).overlap > 40 Then star = "*"
            editCorrData = editCorrData & star
        End If

        ' LTrim removes any leading padding from the formatted cell before the markers are placed
        ' around it.
        editCorrData = editCorrData & LTrim(ccMatrix(row, col).mkCrossCorrInfo())


        If frmCCSpec._showBestOffset() Then editCorrData = editCorrData & tMark & star

        editCorrData = frontFill(editCorrData, crossCorrInfoHd().Length + 2)

    End Function

    ''' <summary>
    ''' Lists flagged pairs, one line each. Only members 1 to actualMembers are scanned, so the
    ''' rest-of-collection entry never appears.
    ''' </summary>
    Friend Function badPairsReport(ByRef ccMatrix(,) As cc_Info) As String

        Dim addS As String

        badPairsReport = ""
        With Me
            ' maxmemberidentlng is a class field, set here to the longest usable identifier so
            ' both name columns of the list line up.
            maxmemberidentlng = 0
            For nxtbse As Integer = 1 To actualMembers
                If Not .members(nxtbse).disabled And Not .members(nxtbse).disConnected Then
                    maxmemberidentlng = Math.Max(maxmemberidentlng, Len(.members(nxtbse).memberIdentRenamed()))
                End If
            Next

            For memberA As Integer = 1 To actualMembers
                If Not .members(memberA).disabled And Not .members(memberA).disConnected Then

                    For memberB As Integer = 1 To actualMembers
                        With .members(memberB)
                            If Not .disabled And Not .disConnected Then

                                With ccMatrix(memberA, memberB)
                                    ' memberA > memberB takes each pair from one triangle only,
                                    ' because the matrix is mirrored. The pair must be flagged and
                                    ' its overlap must reach the display minimum.
                                    If .overlap >= frmCCSpec._minOverlapForDisplay() And .warning And memberA > memberB Then
                                        ' Each entry is a star, the coefficient to two decimals
                                        ' and the overlap right-aligned in four characters.
                                        addS = "*" & CRound(.corr_coeff, 2) & frontFill(.overlap.ToString, 4)
                                        badPairsReport = badPairsReport & frontFill(members(memberA).memberIdentRenamed(), maxmemberidentlng) & "   " & trailFill(members(memberB).memberIdentRenamed(), maxmemberidentlng + 2) & addS & vbCrLf
                                    End If
                                End With
                            End If
                        End With
                    Next 'memberB
                End If
            Next 'memberA
        End With


        ' An empty result means no flagged pairs, and the caller then adds nothing.
        If badPairsReport <> "" Then badPairsReport = "Bad pairs:<pre>" & _
            badPairsReport & "</pre>"

    End Function

End Class
