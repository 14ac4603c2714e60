''' <summary>
''' Crosses every checked member of the current collection with every checked member of a chosen,
''' dated target collection, and writes the result as an HTML report matrix with one row per target
''' member and one column per data member. showCCMatrixToTarget drives the run. It stores the form,
''' collection, ring chain, target collection and member counts in module fields that every other
''' routine here reads, then builds the matrix, sorts and filters the columns, renders the report
''' and finally unchecks weakly matching target members. The matrix is indexed (target member, data
''' member) from 1, and each cell holds either the correlation at the members' current dating or the
''' best offset found by a search. Column order comes from a sort index array holding member
''' indexes, or -1 for members left out. The members' done flags tell the footer routines which
''' columns were shown.
''' </summary>
Module CCMatrixToTarget

    Dim myFrmCollection As frmCollection
    Dim myRingchain As ringChain
    Dim myCollection As dendroCollection
    Dim actualDataMembers As Integer

    Dim targetcollection As dendroCollection
    Dim actualTargetMembers As Integer

    ''' <summary>
    ''' Entry point. The module fields must be set before collectionsOkForMultiRefTest compares the
    ''' target with myCollection. The member counts are read before the options dialog, because
    ''' every later routine sizes its arrays from them. Nothing runs while the form is already
    ''' operating, or when the options dialog returns False.
    ''' </summary>
    Public Sub showCCMatrixToTarget(ByVal aFrmCollection As frmCollection)
        myFrmCollection = aFrmCollection
        myCollection = myFrmCollection.myCollection
        If myCollection Is Nothing Then Exit Sub
        myRingchain = myCollection.myRingchain
        targetcollection = getTargetCollection()

        If targetcollection Is Nothing Then
            MsgBox("Calculating the correlations between your collection member and the members of your target collection." & vbCrLf & _
                "Error: You first have to select a target collection containing your references!")
            Exit Sub
        End If

        If Not collectionsOkForMultiRefTest() Then Exit Sub

        actualDataMembers = myCollection.actualMembers
        actualTargetMembers = targetcollection.actualMembers

        If myFrmCollection.operating Then Exit Sub
        If Not frmCCToTarget._getOptions() Then Exit Sub

        ' From here the form is in operating state. No path below leaves early, so resetOperating
        ' and the re-enabling of the Refresh/Cancel commands are always reached.
        myFrmCollection.showWeb()
        myFrmCollection.setOperating()
        myFrmCollection.stopReport = False
        myFrmCollection.setRefreshCancelAndSaveCloseReportCmd(True)
        Dim ccMatrix(,) As cc_Info = Nothing

        Dim sortRule() As Integer = Nothing
        Dim success As Boolean
        Dim createSuccess As Boolean
        Dim reportSuccess As Boolean
        reportSuccess = False
        success = False
        createSuccess = False


        ' A year window is applied only when best offsets are searched with year limits on.
        ' Otherwise any window left from an earlier run is cleared, so the search is unrestricted.
        If frmCCToTarget.yearLimits _
            And frmCCToTarget.rdShowCorr_of_BestOffset.Checked Then
            limitedSearchSetIntervalWithNormalRef( _
                frmCCToTarget.lowEndYear, _
                frmCCToTarget.highEndYear)
        Else
            limitedSearchReset()
        End If
        ' A True result means the matrix was completed without cancellation, and only then is it
        ' sorted and rendered.
        If createCCMatrixOfMembToRefOfCurrentOrBestMatch(frmCCToTarget._showCurrentOffsets(), ccMatrix _
            , myCollection.frm.stopReport, myFrmCollection.prgBar, myFrmCollection.lblTimeLeft) Then
            success = sortMembersByBestCorrInColumn(ccMatrix, sortRule) ' ccMatrix has to have 1-based indexing
            If success Then
                reportSuccess = showCrossCorr3(ccMatrix, sortRule, myFrmCollection.stopReport)
            End If
        ElseIf myFrmCollection.stopReport AndAlso frmCCToTarget._showBestOffsets Then
            createSuccess = myFrmCollection.rescueReport(ccMatrix, myFrmCollection.stopReport)
        End If
        ' Cleanup for every path: the year window is cleared again, and target members the sort
        ' did not mark done are unchecked when that option is set.
        syrenia_DoEvents(0)
        myFrmCollection.setRefreshCancelAndSaveCloseReportCmd(False)
        myFrmCollection.resetOperating()
        If frmCCToTarget.yearLimits Then limitedSearchReset()
        uncheckTargetCollectionMembersNotDone()
    End Sub

    ''' <summary>
    ''' Returns True only when a target exists, differs from the current collection and is dated.
    ''' Each failing case shows its own message and falls through to the function's default result,
    ''' False.
    ''' </summary>
    Private Function collectionsOkForMultiRefTest() As Boolean
        Dim myTarget As dendroCollection
        myTarget = getTargetCollection()

        If myTarget Is Nothing Then
            MsgBox("Please, first select another collection with reference curves as members as the target!")
        ElseIf myTarget Is myCollection Then
            MsgBox("This is the TARGET collection. Please click the collection with members to be crossdated towards each target member!")
        ElseIf Not myTarget.dated Then
            MsgBox("Your target collection has to be DATED!")
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Fills ccMatrix(target index, data index) for all enabled, connected members and returns True
    ''' only when no cancellation occurred. Row 0, column 0 and cells whose members are disabled or
    ''' disconnected keep default values. Progress advances once per file load and once per compared
    ''' pair, matching the expected task total.
    ''' </summary>
    Public Function createCCMatrixOfMembToRefOfCurrentOrBestMatch( _
        ByVal calcOnCurrentOffsets As Boolean, _
        ByRef ccMatrix(,) As cc_Info, _
        ByRef cancelCommand As Boolean, _
        ByRef prgBar As ProgressBar, _
        ByRef lblTimeLeft As Label) _
        As Boolean
        ' returns True for OK
        ' outer index = target memberIndex

        Dim matchPos As Integer
        ' overlap and matchPos are output arguments of qualityOfPos. The overlap is stored in each
        ' cell; the match position is not used further.
        Dim overlap As Integer

        If Not collectionsOkForMultiRefTest() Then Return False

        ' The module ring chain is parked in R3 and cleared while the matrix is built. The
        ' closeReport label restores it on every exit, including the early GoTo jumps.
        Dim R3 As ringChain = myRingchain
        myRingchain = Nothing

        ' Both collections are normalized with the same options before any file is loaded. A
        ' failure on either aborts before the matrix is allocated.
        If Not myCollection.normalize(False, 1, False, True, False, False) Then
            MsgBox("Could not normalize any collection data!")
            GoTo closeReport
        End If
        If Not targetcollection.normalize(False, 1, False, True, False, False) Then
            MsgBox("Could not normalize any target collection data!")
            GoTo closeReport
        End If

        ' A False result from uncheckTooShortSamples is treated as a cancel: cancelCommand is set,
        ' so the caller sees the run as stopped, not merely failed.
        If Not myCollection.uncheckTooShortSamples(False) Then
            cancelCommand = True
            GoTo closeReport
        End If

        If Not targetcollection.uncheckTooShortSamples(False) Then
            cancelCommand = True
            GoTo closeReport
        End If

        Dim goodCollectionMembers As Integer = myCollection.goodMembers
        If goodCollectionMembers < 1 Then
            MsgBox("You need at least one checked data member to make a correlation test!")
            GoTo closeReport
        End If
        Dim goodTargetMembers As Integer = targetcollection.goodMembers()
        If goodTargetMembers < 1 Then
            MsgBox("You need at least one checked target member to make a correlation test!")
            GoTo closeReport
        End If

        ' Each pair comparison and each file load counts one step. Example: 4 good data members
        ' and 3 good targets give 4*3 + 4 + 3 = 19 steps.
        Dim expectedTask As Integer
        expectedTask = goodCollectionMembers * goodTargetMembers
        expectedTask += goodCollectionMembers + goodTargetMembers ' include the loading
        myCollection.startJobCount(expectedTask, prgBar, lblTimeLeft)

        ' The upper bounds equal the member counts, so indexes 1 to count are used and row and
        ' column 0 stay unused. Disabled members still get a row or column, left at default cell
        ' values.
        ReDim ccMatrix(actualTargetMembers, actualDataMembers)

        Dim q2() As ringChain
        Dim q3() As ringChain

        ' q2 holds the loaded data-member ring chains and q3 the target chains, indexed by member
        ' number. Entries for disabled or disconnected members remain Nothing.
        ReDim q2(actualDataMembers)
        ReDim q3(actualTargetMembers)
        ' fill all members into q2
        Dim m As Integer
        Dim t As memberFile

        For m = 1 To actualDataMembers
            t = myCollection.members(m)
            If Not t.disabled And Not t.disConnected Then
                q2(m) = mdiDendro.loadDataFile(t.fName, t.fType, t.coreId, False, False, False, myCollection, Nothing)
                ' When the collection form has unsaved changes, the dating held on the member
                ' replaces the one read from file, so the matrix uses the current on-screen
                ' dating.
                If myCollection.frm.formInfo.unSaved Then q2(m).yearDated = myCollection.members(m).yearDated(myCollection)
                myCollection.stepJobCount(prgBar, lblTimeLeft)
            End If
            t = Nothing
            ' Lets the UI process events so a Cancel click can set cancelCommand. The check right
            ' after then jumps straight to closeReport, skipping closeJobCount.
            syrenia_DoEvents(2)
            If cancelCommand Then GoTo closeReport
        Next
        ' fill all members into q3
        For m = 1 To actualTargetMembers
            t = targetcollection.members(m)
            If Not t.disabled And Not t.disConnected Then
                q3(m) = mdiDendro.loadDataFile(t.fName, t.fType, t.coreId, False, False, False, targetcollection, Nothing)
                If targetcollection.frm.formInfo.unSaved Then q3(m).yearDated = targetcollection.members(m).yearDated(targetcollection)
                myCollection.stepJobCount(prgBar, lblTimeLeft)
            End If
            t = Nothing
            syrenia_DoEvents(2)
            If cancelCommand Then GoTo closeReport
        Next

        ' now cross correlating item for item
        Dim z As ringChain = Nothing
        Dim y As ringChain = Nothing
        Dim qx() As selectorDef.qualityOfPosExtendedT = Nothing
        Dim bestDiff As Single
        Dim simpleCorr As Single
        Dim minMemberIx As Integer
        Dim yTargetFirstDR As Integer
        Dim yDataFirstDR As Integer
        Dim k As Integer
        ' minMemberIx stays 1, so every target is compared with every data member.
        minMemberIx = 1

        For m = 1 To actualTargetMembers
            t = targetcollection.members(m)
            If Not t.disabled And Not t.disConnected Then
                z = q3(m)
            Else
                z = Nothing
            End If
            t = Nothing

            If Not z Is Nothing Then
                ' First dated year of the target curve. Its difference from the data curve's first
                ' year is the offset at which both curves sit in their current datings.
                yTargetFirstDR = z.yearDated
                yDataFirstDR = 0
                For k = minMemberIx To actualDataMembers
                    y = Nothing
                    t = myCollection.members(k)
                    If Not t.disabled And Not t.disConnected Then
                        y = q2(k)
                        yDataFirstDR = y.yearDated

                    End If
                    t = Nothing
                    If Not y Is Nothing Then

                        ' Current-offset mode evaluates the data curve only at that one offset.
                        ' Example: a target starting 1700 and data starting 1750 give offset -50,
                        ' and the cell's year is the data member's own 1750. The warning flags a
                        ' weak correlation (below 0.2) despite a long overlap (over 40).
                        If calcOnCurrentOffsets Then
                            simpleCorr = y.sortBy_Selector.qualityOfPos(0, z, yTargetFirstDR - yDataFirstDR _
                                , y.dWn, matchPos, overlap)

                            ccMatrix(m, k).offset = yTargetFirstDR - yDataFirstDR
                            ccMatrix(m, k).corr_coeff = simpleCorr
                            ccMatrix(m, k).overlap = overlap
                            ccMatrix(m, k).warning = (simpleCorr < 0.2 And overlap > 40)
                            ccMatrix(m, k).yearDated = yDataFirstDR

                        Else
                            If y.sortBy_Selector.find_3_Best(z, True, qx, Nothing) Then ' returns highest T-value first
                                ' A cell is filled only when at least two candidates exist,
                                ' because the warning compares the best with the runner-up. With
                                ' fewer candidates the cell keeps its default values.
                                If qx.Length >= 2 Then
                                    ' qx(0) is the best candidate, and diffCorrToNext compares it
                                    ' with qx(1). A negative difference sets the warning and is
                                    ' kept as BNDiff, which the report marks with '*'.
                                    bestDiff = qx(0).diffCorrToNext(qx(1))
                                    ccMatrix(m, k).corr_coeff = qx(0).corrWhenCalculated
                                    ccMatrix(m, k).offset = qx(0).offsetInRef
                                    ccMatrix(m, k).overlap = qx(0).overlap
                                    ccMatrix(m, k).warning = bestDiff < 0
                                    ccMatrix(m, k).BNDiff = bestDiff
                                    ' The dating implied by the best match is the target's first
                                    ' year minus the found offset. Example: a target starting 1700
                                    ' with offset 30 gives 1670.
                                    ccMatrix(m, k).yearDated = yTargetFirstDR - ccMatrix(m, k).offset
                                End If
                            End If
                        End If
                        myCollection.stepJobCount(prgBar, lblTimeLeft)
                        syrenia_DoEvents(3)
                        ' Cancel leaves this inner loop here and the outer loop below, so the
                        ' function returns False with a partly filled matrix.
                        If cancelCommand Then Exit For
                    End If
                Next
            End If
            If cancelCommand Then Exit For
        Next
        ' The result becomes True only on an uncancelled finish. closeJobCount is reached only
        ' after the comparison loops, not by the earlier jumps to closeReport.
        If Not cancelCommand Then createCCMatrixOfMembToRefOfCurrentOrBestMatch = True
        myCollection.closeJobCount(prgBar, lblTimeLeft)
closeReport:
        myRingchain = R3
    End Function

    ''' <summary>
    ''' Renders ccMatrix as the report text and hands it to the form's updateReport. memberSort maps
    ''' display position j to a member index, with -1 marking members left out. Widths, header rows,
    ''' one line per target, best-per-column footers and an optional count report are built either
    ''' as a framed HTML table or as fixed-width text in a pre block. Returns True once the text is
    ''' handed over.
    ''' </summary>
    Private Function showCrossCorr3(ByRef ccMatrix(,) As cc_Info, ByVal memberSort() As Integer, ByRef cancelled As Boolean) As Boolean
        'returns True when the report has been written

        Dim rpName As String

        Dim rpOk As Boolean = False

        rpName = ""

        Dim noDebugTools As Boolean = Not p_enableDebugTools
        ' increment is the padding added to each column width; both settings of the debug flag
        ' give 2.
        Dim increment As Integer
        increment = 2
        If p_enableDebugTools Then
            increment = 2
        End If
        Dim sortNminByLenghts As Boolean = True

        Dim crlInfo As String
        Dim rgInfo As String
        Dim mipInfo As String
        Dim datedInfo As String

        Dim interim() As String, interim2 As String
        Dim rgBestMemberNames() As String

        Dim j As Integer 'loop vars

        Dim k As Integer
        Dim useFramedFormat As Boolean
        Dim withChocolate As Boolean
        Dim cellIsColored As Boolean
        Dim rgBest As String
        Dim maxColumnIx() As Integer
        Dim bestT() As Double
        Dim bestCells() As String
        Dim crlCells() As String
        Dim memberWidth() As Integer

        '# Header infoline
        Dim headerline As String

        Dim termWidth As Integer
        Dim bestMatchWidth As Integer

        Dim warnChar As String
        Dim crlColor As String
        Dim redCol, greenCol, blueCol As Integer
        Dim grayscale As Double
        Dim ct As Integer

        Dim qBestFill() As String

        Dim howFarm As Integer
        Dim i As Integer
        Dim rowTerm As String
        Dim refLine As String
        Dim titlewidth() As Integer
        Dim bestMatchTitleWidth() As Integer

        '*************************************

        termWidth = 0

        ' termWidth ends as the longest renamed identifier among enabled target members, which is
        ' the width the row labels need.
        Dim rowWidth As Integer
        For k = 1 To actualTargetMembers
            If Not targetcollection.members(k).disabled And Not targetcollection.members(k).disConnected Then
                termWidth = Math.Max(termWidth, Len(targetcollection.members(k).memberIdentRenamed))
            End If
        Next

        ' Each column is at least as wide as the cell legend from crossCorrInfoHdToTg. Example:
        ' the legend 'Offs  CorrTTest Olap' has 20 characters, so a member with an 8-character
        ' name gets columnWidth 20 + 2 = 22.
        bestMatchWidth = crossCorrInfoHdToTg.Length

        For k = 1 To actualDataMembers
            With myCollection.members(k)
                If Not .disabled And Not .disConnected Then
                    If sortNminByLenghts Then
                        rowWidth = Math.Max(.memberIdentRenamed.Length, bestMatchWidth)
                    Else
                        rowWidth = Math.Max(termWidth, bestMatchWidth)
                    End If
                    .columnWidth = rowWidth + increment
                End If
            End With
        Next

        ' The header names both collections, the offset mode and the correlation basis, followed
        ' by the symbol legend that matches the chosen mode.
        headerline = Today & "  " & TimeOfDay & frmAbout.versionId & vbCrLf & "<br>"
        If frmCCToTarget._showCurrentOffsets Then
            headerline = headerline & "Correlations at their CURRENT offsets between each checked member of your current collection " _
            & myCollection.fullFileName & vbCrLf & "<br/>" & _
            "and all checked members of the target collection " & targetcollection.fullFileName
        Else
            headerline = headerline & "BEST correlations between each checked member of your current collection " _
            & myCollection.fullFileName & vbCrLf & "<br/>" & _
            "and all checked members of the target collection " & targetcollection.fullFileName
        End If
        headerline = headerline & vbCrLf & "<br/> Correlation calculus based on " & sortbyWhatNiceName()

        If frmCCToTarget._showBestOffsets() Then
            headerline = headerline & "     Minimum overlap required: " & p_minOverlap.ToString
        End If
        headerline = headerline & "<br>" & vbCrLf

        If frmCCToTarget._showBestOffsets Then
            headerline &= "An '*' indicates that the best T-value selected anyhow has a lower corr coeff value than the next best available T-value (because of differences in overlap)<br>" & vbCrLf
            headerline &= "A 'T' indicates that a best matching point corresponds to the current offset within the collection.<br>" & vbCrLf
        ElseIf frmCCToTarget._showCurrentOffsets Then
            headerline &= filterTextForHTML("An '*' indicates a very low correlation value though the overlap is not too low (corrCoeff < 0.2 and overlap > 40)") & "<br>" & vbCrLf
            headerline &= filterTextForHTML("Only overlaps > " & _
            CStr(frmCCToTarget._minOverlapForDisplay) & " shown.") & vbCrLf

        End If

        headerline &= "Sum by stem is " & IIf(myCollection.stemSumming, "ON", "OFF").ToString & _
            "<br>" & vbCrLf

        headerline &= frmCCToTarget._groupsAre() & vbCrLf

        headerline &= "<br><br><big><big>" & myCollection.shortenedFileName & " compared to " & _
            targetcollection.shortenedFileName & "</big></big>"
        ' limitedSearch() reports whether the year window set in showCCMatrixToTarget is active,
        ' and its bounds are printed in the header.
        If limitedSearch() Then
            headerline &= vbCrLf & "<br>The search was LIMITED to give each sample its endYear within the year interval " & _
                CStr(limitedSearch_firstYear) & " to " & CStr(limitedSearch_endYear)

        End If


        useFramedFormat = frmCCToTarget._framedMatrixFormat
        withChocolate = frmCCToTarget._useChocolateColor

        Dim myChoco As chocolateC = Nothing
        ' A colour scale object is created only for framed tables with chocolate colouring, the
        ' only case that reads it.
        If useFramedFormat And withChocolate Then
            myChoco = New chocolateC
        End If

        '*************************************
        'end calculating width

        crlInfo = ""
        refLine = ""
        rowTerm = ""
        rgInfo = " "
        warnChar = " "
        crlColor = ""

        redCol = 0
        greenCol = 0
        blueCol = 0

        ' bestT, maxColumnIx and bestCells record, per data member, the highest T-value in its
        ' column, the target row holding it and that cell's rendered text. The footer rows after
        ' the matrix are built from them.
        ReDim bestT(actualDataMembers)
        ReDim maxColumnIx(actualDataMembers)
        ReDim bestCells(actualDataMembers)

        Dim j_target As Integer

        ct = 0
        For j = 1 To actualDataMembers
            If memberSort(j) > 0 Then
                ct += 1
            End If
        Next

        ReDim memberWidth(actualDataMembers)
        ReDim qBestFill(actualDataMembers)

        ' memberWidth(0) is the row-label column: the widest of termWidth, the collection's stored
        ' left width and 15. The other entries are indexed by member number, not by display
        ' position.
        memberWidth(0) = Math.Max(termWidth, myCollection.leftColumnWidth)
        memberWidth(0) = Math.Max(memberWidth(0), 15)
        Dim myMem As memberFile
        For j = 1 To actualDataMembers
            j_target = memberSort(j)
            If j_target > 0 Then
                myMem = myCollection.members(j_target)
                If Not myMem.disabled And Not myMem.disConnected Then
                    ct += 1
                    memberWidth(j_target) = myMem.columnWidth
                End If
                myMem = Nothing
            End If
        Next

        ' For Correlation info
        ReDim crlCells(actualDataMembers)

        Dim yDist As clsYearDistribution
        ' For each listed column not marked done, the dated year and T-value of every enabled
        ' target match feed a year distribution, and fetchBestInColumn lists the strong matches.
        ' fetchBestInColumn can widen memberWidth(j_target) through its ByRef argument, and 3
        ' characters of spacing are added afterwards.
        For j = 1 To actualDataMembers
            j_target = memberSort(j)
            If (j_target > 0) AndAlso Not myCollection.members(j_target).done Then
                yDist = New clsYearDistribution(actualTargetMembers, myCollection.members(j_target).yearDated(myCollection))
                For i = 1 To actualTargetMembers
                    If Not targetcollection.members(i).disabled And Not targetcollection.members(i).disConnected Then
                        Dim matchCorrelation As Double = ccMatrix(i, j_target).TTest
                        Dim matchDendroYear As Integer = ccMatrix(i, j_target).yearDated
                        yDist.saveYearNumber(matchDendroYear, matchCorrelation)
                    End If
                Next
                If frmCCToTarget.chkIncludeCountReport.Checked Then qBestFill(j_target) = yDist.yearDistributionForColumn(memberWidth(j_target))
                ' collects the well correlated targets (target = row)
                crlCells(j_target) = fetchBestInColumn(ccMatrix, j_target, memberWidth(j_target))

                If frmCCToTarget.chkIncludeCountReport.Checked Then
                    qBestFill(j_target) = yDist.yearDistributionForColumn(memberWidth(j_target))
                    crlCells(j_target) = fetchBestInColumn(ccMatrix, j_target, memberWidth(j_target))
                End If
                memberWidth(j_target) += 3
            End If
        Next

        '
        ' HTML format
        '
        If useFramedFormat Then
            ' Framed format uses an HTML table with header rows for names, ring count, dated year
            ' and cell legend. The flag on the collection records that a pre block is now open.
            crlInfo &= vbCrLf & "<pre><basefont face=""courier""><table border=""1"" cellpadding=""2"">"
            myCollection.preTagIsOpen = True

            crlInfo &= vbCrLf & "<tr><td>&nbsp;</td>"
            For j = 1 To actualDataMembers
                j_target = memberSort(j)
                If j_target >= 0 Then
                    myMem = myCollection.members(j_target)
                    crlInfo &= "<td align=""center"">" & myMem.memberIdentRenamed & "</td>"
                    myMem = Nothing
                End If
            Next
            crlInfo &= vbCrLf & "</tr>" & vbCrLf

            crlInfo &= "<tr><td align=""right"">Length</td>"
            For j = 1 To actualDataMembers
                j_target = memberSort(j)
                If j_target >= 0 Then
                    Dim mx As memberFile
                    mx = myCollection.members(j_target)
                    crlInfo &= "<td align=""center"">" & mx.years.ToString & "</td>"
                    mx = Nothing
                End If
            Next
            crlInfo &= vbCrLf & "</tr>" & vbCrLf

            crlInfo &= "<tr><td align=""right"">Dated</td>"
            For j = 1 To actualDataMembers
                j_target = memberSort(j)
                If j_target >= 0 Then
                    Dim mx As memberFile
                    mx = myCollection.members(j_target)
                    If Not mx.disabled And Not mx.disConnected Then
                        ' A member's dated year is the collection's dating minus the member's
                        ' offset. Example: 2000 - 35 gives 1965.
                        crlInfo &= "<td align=""center"">" & (myCollection.yearDated - mx.offset).ToString & "</td>"
                    End If
                    mx = Nothing
                End If
            Next
            crlInfo &= vbCrLf & "</tr>" & vbCrLf

            crlInfo &= "<tr><td>&nbsp;</td>"
            For j = 1 To actualDataMembers
                j_target = memberSort(j)
                If j_target >= 0 Then
                    Dim mx As memberFile
                    mx = myCollection.members(j_target)
                    If Not mx.disabled And Not mx.disConnected Then

                        crlInfo &= "<td align=""right"">" & crossCorrInfoHdToTg() & "&nbsp;&nbsp;</td>"

                    End If
                    mx = Nothing
                End If
            Next
            crlInfo &= vbCrLf & "</tr>" & vbCrLf
        Else
            ' Text format uses one pre block, opened only if none is open yet, with header lines
            ' right-aligned to each column width.
            If Not myCollection.preTagIsOpen Then
                crlInfo &= "<pre>"
                myCollection.preTagIsOpen = True
            End If

            ' Stores the row-label width (termWidth plus 3) and a year width on the collection.
            ' The year width is 5 without debug tools and 0 with them.
            myCollection.leftColumnWidth = termWidth
            myCollection.leftColumnWidth += 3

            If noDebugTools Then
                myCollection.yearWidth = 5
            Else
                myCollection.yearWidth = 0
            End If
            ' cross correlation file info is right aligned in a given width.

            rgInfo = Space(memberWidth(0) - 2)
            rgBest = Space(memberWidth(0) - 2)
            mipInfo = frontFill("Length", memberWidth(0) - 2, " "c)
            datedInfo = frontFill("Dated", memberWidth(0) - 2, " "c)

            Dim hdLine As String

            For j = 1 To actualDataMembers
                j_target = memberSort(j)
                If j_target >= 0 Then
                    Dim mx As memberFile
                    mx = myCollection.members(j_target)
                    If Not mx.disabled And Not mx.disConnected Then
                        howFarm = memberWidth(j_target)

                        ' Each name is right-aligned with '-' fill two characters short of its
                        ' column, then padded with spaces to the full width, so a dashed rule runs
                        ' up to each name.
                        hdLine = frontFill(mx.memberIdentRenamed, howFarm - 2, "-"c)
                        rgBest &= frontFill(hdLine, howFarm, " "c)
                        mipInfo &= frontFill(mx.years.ToString, howFarm, " "c)
                        datedInfo &= frontFill((myCollection.yearDated - mx.offset).ToString, howFarm, " "c)
                        rgInfo &= Space(1) & frontFill(crossCorrInfoHdToTg, howFarm - 1, " "c)
                    End If
                    mx = Nothing
                End If
            Next
            crlInfo = rgBest & vbCrLf & mipInfo & vbCrLf & datedInfo & vbCrLf & rgInfo & vbCrLf
        End If


        ' One matrix line per enabled target member. Cells follow the display order in memberSort,
        ' and disabled columns produce no output, so text rows stay aligned with the headers.
        For i = 1 To actualTargetMembers

            If Not targetcollection.members(i).disabled And Not targetcollection.members(i).disConnected Then
                rowTerm = targetcollection.members(i).memberIdentRenamed
                If useFramedFormat Then
                    rowTerm = vbCrLf & "<td>" & rowTerm & "</td>"
                Else
                    rowTerm = trailFill(rowTerm, memberWidth(0), " "c)
                End If

                If useFramedFormat Then
                    crlInfo &= "<tr>"
                End If
                crlInfo &= rowTerm
                refLine = ""
                Dim croppedFromCell As String
                Dim crlCellContent As String
                crlCellContent = ""

                For j = 1 To actualDataMembers
                    crlCellContent = ""
                    crlColor = "#FFFFFF"
                    cellIsColored = False
                    j_target = memberSort(j)
                    If j_target >= 0 Then
                        Dim mdx As memberFile
                        mdx = myCollection.members(j_target)

                        If mdx.disabled Or mdx.disConnected Then
                            Continue For
                        End If
                        mdx = Nothing
                        ' In best-offset mode every cell is shown; in current-offset mode only
                        ' cells whose overlap reaches the display minimum are shown. Cells that
                        ' are not shown are rendered as blank padding.
                        If (frmCCToTarget._showBestOffsets Or ccMatrix(i, j_target).overlap >= frmCCToTarget._minOverlapForDisplay) Then
                            ccMatrix(i, j_target).trueChar = " "
                            ccMatrix(i, j_target).warnChar = " "

                            If frmCCToTarget._showBestOffsets Then
                                If ccMatrix(i, j_target).BNDiff < 0 Then ' not statistically admissible
                                    ccMatrix(i, j_target).warnChar = "*"
                                End If

                                ' 'T' marks a best match that reproduces the current datings: the
                                ' target member's dated year minus the found offset equals the
                                ' data member's dated year. Example: target collection 1900,
                                ' target member offset 0 and found offset 50 give 1850. A data
                                ' collection dated 1900 with member offset 50 also gives 1850, so
                                ' the cell gets 'T'.
                                If targetcollection.yearDated - targetcollection.members(i).offset - ccMatrix(i, j_target).offset _
                                    = myCollection.yearDated - myCollection.members(j_target).offset Then
                                    ccMatrix(i, j_target).trueChar = "T"

                                End If
                            Else
                                If ccMatrix(i, j_target).corr_coeff < 0.2 And ccMatrix(i, j_target).overlap > 40 Then
                                    ccMatrix(i, j_target).warnChar = "*"
                                End If
                            End If
                            ' Correlations of 0.985 or more produce an empty cell, which hides
                            ' near-identical pairs from the matrix.
                            If ccMatrix(i, j_target).corr_coeff < 0.985 Then
                                croppedFromCell = ccMatrix(i, j_target).mkCrossCorrInfoToTg
                            Else
                                croppedFromCell = ""
                            End If

                            If useFramedFormat And croppedFromCell <> "" Then

                                croppedFromCell = Replace(croppedFromCell, " ", "&nbsp;")

                                ' The cell colour comes from the T-value. grayscale is that
                                ' colour's luminance (0.2126R + 0.7152G + 0.0722B), and at 100 or
                                ' less the text is drawn light gray for contrast. Example:
                                ' RGB(120,60,30) gives about 70.6, so the text is light.
                                If withChocolate Then
                                    crlColor = myChoco.chocolateHtmlColor(ccMatrix(i, j_target).TTest, redCol, greenCol, blueCol)
                                    cellIsColored = True
                                    grayscale = (0.2126 * redCol + 0.7152 * greenCol + 0.0722 * blueCol)
                                End If
                            End If
                            crlCellContent &= croppedFromCell
                        End If

                        If useFramedFormat Then

                            If crlCellContent = "" Then crlCellContent = "&nbsp;"

                            If withChocolate Then
                                If grayscale > 100 Then
                                    crlCellContent = "<td nowrap bgcolor=" & """" & crlColor & """" & " align=""right"">" _
                                    & crlCellContent & "</td>"
                                Else
                                    crlCellContent = "<td nowrap bgcolor=" & """" & crlColor & """" & " align=""right"">" _
                                    & "<font color=""#C0C0C0"">" & crlCellContent & "</font></td>"
                                End If
                            Else
                                crlCellContent = "<td nowrap bgcolor=""FFFFFF"" align=""right"">" & crlCellContent & "</td>"
                            End If
                        Else
                            crlCellContent = frontFill(crlCellContent, memberWidth(j_target), " "c)
                        End If
                        refLine &= crlCellContent

                        ' Tracks each column's best cell. Only cells below 0.98 correlation count,
                        ' and bestT starts at 0, so a column without a positive T-value keeps row
                        ' index 0 in maxColumnIx.
                        If j_target > 0 Then
                            If ccMatrix(i, j_target).corr_coeff < 0.98 AndAlso bestT(j_target) < ccMatrix(i, j_target).TTest Then
                                bestT(j_target) = ccMatrix(i, j_target).TTest
                                maxColumnIx(j_target) = i
                                bestCells(j_target) = crlCellContent
                            End If
                        End If
                    End If
                Next
                If useFramedFormat Then
                    refLine &= "</tr>"
                End If
                crlInfo &= RTrim(refLine) & vbCrLf
            End If
        Next

        ' Resets the done flags. Every member is first marked done, then the shown, enabled
        ' columns are cleared again, so below and in the next run done = False means the column
        ' appears in this report.
        For j = 1 To actualDataMembers
            myCollection.members(j).done = True
        Next

        For j = 1 To actualDataMembers
            j_target = memberSort(j)
            If j_target > 0 Then
                Dim mm As memberFile
                mm = myCollection.members(j_target)
                If Not mm.disabled And Not mm.disConnected Then mm.done = False
                mm = Nothing

            End If
        Next

        ReDim rgBestMemberNames(actualDataMembers), interim(actualDataMembers)

        ' Footer row that repeats the column identifiers under the matrix, for shown columns only.
        rgBest = "Top column Id:"
        If useFramedFormat Then
            rgBest = "<tr><td align=""center"">" & rgBest & "</td>"
        Else
            rgBest = trailFill(rgBest, memberWidth(0), " "c)
        End If

        For j = 1 To actualDataMembers
            j_target = memberSort(j)
            If j_target >= 0 Then
                Dim mn As memberFile
                mn = myCollection.members(j_target)
                If Not mn.done Then

                    If useFramedFormat Then
                        rgBest &= "<td><center>" & mn.memberIdentRenamed & "</center></td>"
                    Else
                        rgBest &= frontFill(mn.memberIdentRenamed & Space(2), memberWidth(j_target), " "c)
                    End If
                End If
                mn = Nothing

            End If
        Next

        If useFramedFormat Then rgBest &= "</tr>"
        rgBest &= vbCrLf

        crlInfo &= rgBest

        ' Count report appears only in best-offset mode. Framed output puts each column's year
        ' distribution in its own cell; text output passes the blocks and their widths to
        ' text_BlocksToLinesx, which combines them into lines.
        If frmCCToTarget._showBestOffsets AndAlso frmCCToTarget.chkIncludeCountReport.Checked Then


            If useFramedFormat Then
                ' &gt; is needed because a literal '>' would be read as markup.
                crlInfo &= "<tr><td>Multiple matches for same year with MaxT&gt;" & CRound(p_required_T_For_report, 1) _
                & " or a single match with T&gt;" & CRound(p_required_Single_T_For_report, 1) & "</td>"

                Dim countCell As String
                For j = 1 To actualDataMembers
                    j_target = memberSort(j)
                    If (j_target >= 0) Then
                        Dim mk As memberFile
                        mk = myCollection.members(j_target)
                        If Not mk.done Then
                            countCell = qBestFill(j_target)
                            If countCell = "" Then countCell = "&nbsp;"
                            crlInfo &= "<td align=""center""><pre>" & countCell & "</pre></td>"
                        End If
                        mk = Nothing
                    End If
                Next
            Else
                ReDim titlewidth(actualDataMembers)
                titlewidth(0) = memberWidth(0)
                For j = 1 To actualDataMembers
                    j_target = memberSort(j)
                    If j_target > 0 Then
                        Dim mk As memberFile
                        mk = myCollection.members(j_target)
                        If Not mk.done Then
                            rgBestMemberNames(j) = qBestFill(j_target)
                            titlewidth(j) = memberWidth(j_target)
                        End If
                        mk = Nothing
                    End If
                Next
                interim2 = text_BlocksToLinesx(rgBestMemberNames, titlewidth)
                crlInfo &= interim2
            End If
        End If

        ' Closing rows: a name row (current-offset mode only), then each column's best cell with
        ' its target, then the list of matches above the single-T threshold.
        If useFramedFormat Then

            If Not frmCCToTarget._showBestOffsets() Then
                crlInfo &= memberNameUnderline(memberSort, True, memberWidth)
            End If
            crlInfo &= chocolateUnderlines(bestCells, maxColumnIx, memberSort)
            crlInfo &= "<tr><td><center>Matches > " & CRound(p_required_Single_T_For_report, 1) & "</center></td>"
            Dim buf As String = ""
            For j = 1 To actualDataMembers
                j_target = memberSort(j)
                If j_target > 0 Then
                    buf = crlCells(j_target)
                    crlInfo &= "<td align=""center"">" & buf & "</td>"
                End If
            Next

            crlInfo &= "</tr>"

            crlInfo &= "</table></basefont>" & vbCrLf & "</pre>"
            myCollection.preTagIsOpen = False
            rpName = headerline & crlInfo
        Else
            If Not frmCCToTarget._showBestOffsets() Then
                crlInfo &= memberNameUnderline(memberSort, False, memberWidth)
            End If
            crlInfo &= vbCrLf & cleanUnderlines(bestCells, maxColumnIx, memberSort, memberWidth)

            ' interim(0) labels the final block row. Its width is memberWidth(0) minus 2, the
            ' other entries use their column widths, and columns marked done stay empty.
            interim(0) = "Matches > " & CRound(p_required_Single_T_For_report, 1) & Space(1)

            ReDim bestMatchTitleWidth(actualDataMembers)

            bestMatchTitleWidth(0) = memberWidth(0)
            For j = 1 To actualDataMembers
                j_target = memberSort(j)
                If j_target > 0 Then
                    Dim mw As memberFile
                    mw = myCollection.members(j_target)
                    If Not mw.done Then
                        interim(j) = crlCells(j_target)
                        bestMatchTitleWidth(j) = memberWidth(j_target)
                    End If
                    mw = Nothing
                End If
            Next

            bestMatchTitleWidth(0) -= 2
            crlInfo &= vbCrLf & text_BlocksToLinesx(interim, bestMatchTitleWidth)
            rpName = headerline & "<pre>" & crlInfo & "</pre>"
            myCollection.preTagIsOpen = False
        End If

        rpOk = True


        If Not useFramedFormat And rpName <> "" And myCollection.preTagIsOpen Then
            rpName &= "</pre>"
            myCollection.preTagIsOpen = False
        End If

        rpName = rpName & "<small>--End of CDendro report--</small><br>"

        ' A cancelled run is noted at the end of the report text.
        rpName = rpName & vbCrLf & IIf(cancelled, ".... reporting was cancelled by you .... ", "<br>" & vbCrLf).ToString

        ' The finished text replaces the report shown in the collection form, with a refresh.
        myCollection.frm.updateReport(rpName, refreshT.MAKEREFRESH, True, False)

        If rpOk Then
            showCrossCorr3 = True
        Else
            showCrossCorr3 = False
        End If
    End Function

    ''' <summary>
    ''' Lists the target members whose T-value in column memberIx lies above
    ''' p_required_Single_T_For_report and below 99, one line each. Each line holds the name
    ''' left-aligned to a common width of at least 3, the correlation to two decimals in 6
    ''' characters and T to one decimal in 5. Example: 'ABC12' with r 0.612 and T 7.34 gives 'ABC12
    ''' 0.61  7.3', 16 characters. maxWidth is raised to the longest line.
    ''' </summary>
    Private Function fetchBestInColumn(ByRef ccMatrix(,) As cc_Info, ByVal memberIx As Integer _
        , ByRef maxWidth As Integer) As String
        ' returns the lines of the target members matching this column with a high T-value
        Dim bestCol As String = ""
        Dim altCol As String = ""
        Dim incr As Integer = 3
        For i As Integer = 1 To actualTargetMembers
            If ccMatrix(i, memberIx).TTest < 99 And ccMatrix(i, memberIx).TTest > p_required_Single_T_For_report Then
                incr = Math.Max(incr, targetcollection.members(i).memberIdent.Length)
            End If
        Next
        For i As Integer = 1 To actualTargetMembers
            If ccMatrix(i, memberIx).TTest < 99 And ccMatrix(i, memberIx).TTest > p_required_Single_T_For_report Then
                altCol = trailFill(targetcollection.members(i).memberIdent, incr, " "c) _
                    & frontFill(CRound(ccMatrix(i, memberIx).corr_coeff, 2), 6, " "c) _
                    & frontFill(CRound(ccMatrix(i, memberIx).TTest, 1), 5, " "c)
                maxWidth = Math.Max(maxWidth, altCol.Length)
                bestCol &= altCol & vbCrLf
            End If
        Next
        ' In framed format the list is wrapped in pre, and an empty list becomes '&nbsp;' so the
        ' table cell still renders.
        If frmCCToTarget._framedMatrixFormat Then
            If bestCol <> "" Then
                bestCol = "<pre>" & bestCol & "</pre>"
            Else
                bestCol = "&nbsp;"
            End If
        End If
        fetchBestInColumn = bestCol

    End Function

    ''' <summary>
    ''' Builds one row of names for the shown columns (done = False). In framed mode each name is a
    ''' table cell. In text mode names are left-aligned to each column width after a blank label
    ''' area 2 wider than columnWidths(0).
    ''' </summary>
    Private Function memberNameUnderline(ByVal memberSort() As Integer, ByVal framed As Boolean, _
ByVal columnWidths() As Integer) As String

        Dim s As String = ""
        Dim i As Integer
        Dim k As Integer

        k = -1
        If framed Then
            s = "<tr><td>&nbsp;</td>" ' cell for the unchecked member termID part in HTML
        Else
            s &= Space(columnWidths(0) + 2) ' normal cells for unchecked member termID part in ASCII
        End If


        For i = 1 To actualDataMembers
            k = memberSort(i)
            If k > 0 Then
                Dim mv As memberFile
                mv = myCollection.members(k)
                If Not mv.done Then
                    If framed Then
                        s &= "<td>" & mv.memberIdentRenamed & "</td>"
                    Else
                        s &= trailFill(mv.memberIdentRenamed, columnWidths(k), " "c)
                    End If
                End If
                mv = Nothing

            End If
        Next
        If framed Then
            s &= "</tr>"
        Else
            s &= vbCrLf
        End If

        memberNameUnderline = s
    End Function

    ''' <summary>
    ''' Builds two framed rows under the matrix: the stored best cell of each shown column, then the
    ''' identifier of the target row that held it. The loops run over display positions 1 to
    ''' cellInfo.Length - 1, which is every data member, and use memberSort to pick the member
    ''' index.
    ''' </summary>
    Private Function chocolateUnderlines(ByVal cellInfo() As String, ByVal refRowIx() As Integer, ByVal memberSort() As Integer) As String
        Dim i As Integer
        Dim s As String = "<tr><th rowspan=""2""" & ">" & _
            "Best matching row reference:" & "</th>" ' cell for the unchecked member termID part in HTML

        i = -1
        For j As Integer = 1 To cellInfo.Length - 1

            i = memberSort(j)
            If i > 0 Then
                s &= cellInfo(i)
            End If
        Next
        s &= "</tr><tr>"

        For j As Integer = 1 To cellInfo.Length - 1
            i = memberSort(j)
            If i > 0 Then
                s &= "<td><center>" & targetcollection.members(refRowIx(i)).memberIdent & "</center></td>"
            End If
        Next

        s &= "</tr>"

        chocolateUnderlines = s

    End Function

    ''' <summary>
    ''' Text version of the best-match footer. A 'Best ref:' line holds each column's best cell
    ''' left-aligned. A second line holds the family id of the best target row, cut to the column
    ''' width, then to width minus 2 when longer than 2, then right-aligned. Example: width 12 and
    ''' id 'ABCDEFGHIJKLMNO' give 'ABCDEFGHIJ' after 2 spaces.
    ''' </summary>
    Private Function cleanUnderlines( _
        ByVal cellinfo() As String, _
        ByVal refRowIx() As Integer, _
        ByVal memberSort() As Integer, _
        ByVal columnWidths() As Integer) As String
        Dim i As Integer
        Dim s As String = trailFill("Best ref:", columnWidths(0), " "c) ' cell for the unchecked member termID part in ASCII

        i = -1
        For j As Integer = 1 To cellinfo.Length - 1
            i = memberSort(j)
            If i > 0 Then
                s &= trailFill(cellinfo(i), columnWidths(i), " "c)
            End If
        Next
        s &= vbCrLf & Space(columnWidths(0) - 2)
        Dim rowText As String = ""
        For j As Integer = 1 To cellinfo.Length - 1
            i = memberSort(j)
            If i > 0 Then
                rowText = targetcollection.members(refRowIx(i)).familyId

                rowText = Mid(rowText, 1, columnWidths(i))
                If rowText.Length > 2 Then rowText = Mid(rowText, 1, columnWidths(i) - 2)
                rowText = frontFill(rowText, columnWidths(i), " "c)
                s &= rowText

            End If
        Next

        s &= vbCrLf
        cleanUnderlines = s
    End Function

    ''' <summary>
    ''' Public variant of the column sort. sortedMemberIndex starts as the identity, with -1 for
    ''' disabled or disconnected members. Each column's key is its highest correlation, or
    ''' calcTTest's T-value when byTValue, over cells with enough overlap and correlation below
    ''' 0.98. Both arrays are then sorted together by memberComparer. Any runtime error makes the
    ''' result False.
    ''' </summary>
    Public Function sortMembersByHighCorrInCCMatrixColumn(ByVal byTValue As Boolean, ByRef ccMatrix(,) As cc_Info, ByRef sortedMemberIndex() As Integer, ByRef cancelCommand As Boolean) As Boolean
        ' sorts the data members by the highest correlation in their column
        On Error GoTo ErrorHandler

        ReDim sortedMemberIndex(actualDataMembers)

        Dim i As Integer
        Dim j As Integer

        For i = 0 To actualDataMembers
            If Not myCollection.members(i).disabled And Not myCollection.members(i).disConnected Then
                sortedMemberIndex(i) = i
            Else
                sortedMemberIndex(i) = -1
            End If
        Next

        Dim bestOfColVal() As Single
        ReDim bestOfColVal(actualDataMembers)

        Dim crlCorrCoeff As Single

        For j = 1 To actualDataMembers
            bestOfColVal(j) = -1
            For i = 1 To actualTargetMembers
                If ccMatrix(i, j).overlap >= frmCCToTarget._minOverlapForDisplay Then
                    crlCorrCoeff = ccMatrix(i, j).corr_coeff

                    If crlCorrCoeff < 0.98 Then
                        ' Example key: a column whose qualifying cells have r 0.45 and 0.62 gets
                        ' 0.62, or the larger of the two T-values when byTValue. Columns without a
                        ' qualifying cell keep -1.
                        If byTValue Then crlCorrCoeff = calcTTest(crlCorrCoeff, ccMatrix(i, j).overlap)
                        bestOfColVal(j) = Math.Max(bestOfColVal(j), crlCorrCoeff)
                    End If
                End If

            Next
        Next
        ' Slot 0 gets the fixed key 999, above any correlation, so its place in the sort does not
        ' depend on matrix data.
        bestOfColVal(0) = 999
        Array.Sort(bestOfColVal, sortedMemberIndex, New dendroCollection.memberComparer)

        sortMembersByHighCorrInCCMatrixColumn = True
        Exit Function
ErrorHandler:
        sortMembersByHighCorrInCCMatrixColumn = False
    End Function

    ''' <summary>
    ''' Builds the display order for showCrossCorr3 and applies the filter options. Each enabled
    ''' column's key is its best correlation, or best T-value when sorting by T, over cells with
    ''' enough overlap and correlation below 0.98. Columns whose best T is below
    ''' p_required_T_For_report can be hidden (-1) and optionally unchecked. Target members are
    ''' marked done when their row reaches that T. On a runtime error the result is left unset,
    ''' which the Boolean caller reads as False.
    ''' </summary>
    Private Function sortMembersByBestCorrInColumn(ByRef ccMatrix(,) As cc_Info, ByRef sortedMemberIndex() As Integer)
        ' sorts the data members by the best correlation in their column
        On Error GoTo ErrorHandler

        ReDim sortedMemberIndex(actualDataMembers)

        Dim i As Integer
        Dim j As Integer

        For j = 0 To actualDataMembers
            If Not myCollection.members(j).disabled And Not myCollection.members(j).disConnected Then
                sortedMemberIndex(j) = j
            Else
                sortedMemberIndex(j) = -1
            End If
        Next

        Dim bestOfColVal() As Single
        ReDim bestOfColVal(actualDataMembers)

        Dim crlCorrCoeff As Single

        Dim tTestFromCrlCorrCoeff As Double
        Dim bestTestVal As Double
        Dim minOverlapX As Integer

        Dim ct As Integer = 0
        Dim ct2 As Integer = 0

        tTestFromCrlCorrCoeff = 0 ' for each cell
        bestTestVal = 0

        minOverlapX = frmCCToTarget._minOverlapForDisplay

        For j = 1 To actualDataMembers
            If Not myCollection.members(j).disabled And Not myCollection.members(j).disConnected Then
                bestOfColVal(j) = -1
                ' bestTestVal starts at -99, so a column with no qualifying cell stays below any
                ' positive threshold and is excluded when that option is on.
                bestTestVal = -99 'TTest
                For i = 1 To actualTargetMembers
                    If ccMatrix(i, j).overlap >= minOverlapX Then
                        crlCorrCoeff = ccMatrix(i, j).corr_coeff
                        tTestFromCrlCorrCoeff = ccMatrix(i, j).TTest
                        If crlCorrCoeff < 0.98 Then
                            bestTestVal = Math.Max(bestTestVal, tTestFromCrlCorrCoeff)
                            If frmCCToTarget._sortByTTest Then
                                crlCorrCoeff = CSng(tTestFromCrlCorrCoeff)
                            End If
                            bestOfColVal(j) = Math.Max(bestOfColVal(j), crlCorrCoeff)

                        End If
                    End If

                Next

                If frmCCToTarget.chkExcludeLowTMaxMembers.Checked And bestTestVal < p_required_T_For_report Then
                    sortedMemberIndex(j) = -1
                    ct += 1
                End If
            End If
        Next

        If frmCCToTarget.chkUncheckExcludedMembers.Checked Then ' number of unchecked members
            For j = 1 To actualDataMembers
                ' Any member whose index is -1 (disabled, disconnected or excluded) and is not yet
                ' disconnected gets disconnected. The checkboxes and member count are refreshed
                ' right after.
                If sortedMemberIndex(j) <= 0 And Not myCollection.members(j).disConnected Then
                    myCollection.members(j).disConnected = True
                    ct2 += 1
                End If
            Next
        End If

        myCollection.updateCheckBoxes()
        myCollection.updNumberOfMembers()
        Dim ct3 As Integer = 0
        If frmCCToTarget.chkUncheckLowTmaxTgMembers.Checked Then
            For i = 1 To actualTargetMembers
                bestTestVal = -1
                With targetcollection.members(i)
                    ' done starts True for target members that are unchecked anyway. An active
                    ' target becomes done only when some pair with a still-active data member
                    ' reaches the required T, so data members unchecked just above no longer
                    ' count.
                    .done = .disConnected Or .disabled
                    If Not .done Then
                        For j = 1 To actualDataMembers
                            If Not myCollection.members(j).disConnected And Not myCollection.members(j).disabled Then
                                If ccMatrix(i, j).corr_coeff < 0.98 Then
                                    bestTestVal = Math.Max(bestTestVal, CDbl(ccMatrix(i, j).TTest))
                                End If
                            End If
                        Next
                        If bestTestVal >= p_required_T_For_report Then
                            .done = True
                        Else
                            ct3 += 1
                        End If
                    End If
                End With
            Next
        End If

        ' Sorting is skipped when the current order is chosen, which leaves the identity order
        ' with -1 gaps.
        If Not frmCCToTarget._sortByCurrentOrder Then

            bestOfColVal(0) = 999
            Array.Sort(bestOfColVal, sortedMemberIndex, New dendroCollection.memberComparer)
        End If

        Dim kk As String

        ' ct2 only grows when the uncheck option is on. ct counts the members hidden from the
        ' table.
        If frmCCToTarget.chkExcludeLowTMaxMembers.Checked And ct > 0 Then
            ' The message is shown only when columns were hidden, so the counts of unchecked
            ' target members are reported only alongside it.
            kk = ct.ToString & " members excluded from table"
            If frmCCToTarget.chkUncheckExcludedMembers.Checked And ct2 > 0 Then
                kk &= " and " & ct2.ToString & " also unchecked!"
            End If
            If ct3 > 0 Then
                kk &= vbCrLf & ct3.ToString & " members of the targetcollection will also be unchecked!"
            End If
            MsgBox(kk)
        End If

        sortMembersByBestCorrInColumn = True
        Exit Function
ErrorHandler:
    End Function

    ''' <summary>
    ''' Disconnects every target member whose done flag is False. The flags come from
    ''' sortMembersByBestCorrInColumn, so with this option on, that sort must run first. The
    ''' checkboxes and member count are refreshed afterwards.
    ''' </summary>
    Private Sub uncheckTargetCollectionMembersNotDone()
        If frmCCToTarget.chkUncheckLowTmaxTgMembers.Checked Then
            For i As Integer = 1 To actualTargetMembers
                With targetcollection.members(i)
                    If Not .done Then
                        .disConnected = True
                    End If
                End With
            Next
            targetcollection.updateCheckBoxes()
            targetcollection.updNumberOfMembers()
        End If
    End Sub

    ''' <summary>
    ''' Builds the cell legend from the display flags. Its length also sets the minimum column width
    ''' in showCrossCorr3, and with debug tools on, the Corr label ' Corr ' keeps the same
    ''' 6-character length.
    ''' </summary>
    Public Function crossCorrInfoHdToTg() As String
        Dim crossCorrHd As String = ""
        If frmCCToTarget._showOffset Then crossCorrHd = "Offs"
        If p_enableDebugTools Then
            If frmCCToTarget._showCorr Then crossCorrHd &= " Corr "
        Else
            If frmCCToTarget._showCorr Then crossCorrHd &= "  Corr"
        End If
        If frmCCToTarget._showTTest Then crossCorrHd &= "TTest"
        If frmCCToTarget._showOverlap Then crossCorrHd &= " Olap"
        If frmCCToTarget._showBNDiff Then crossCorrHd &= " BNDif"
        If frmCCToTarget._showYear Then crossCorrHd &= " Year"

        crossCorrInfoHdToTg = crossCorrHd
    End Function

End Module
