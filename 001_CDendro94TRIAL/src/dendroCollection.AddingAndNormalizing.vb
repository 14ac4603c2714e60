' Rebuilds and uses the mean chain (myRingchain) of a collection of ring-width samples, and edits
' the checked members' comments. normalize and normalizeMembers read every member that is neither
' disabled, disConnected nor blocked, sum them group by group through EmptyStemCache, and import
' the sums into myRingchain, dated from the collection's yearDated. The unchecking routines and
' tryAddMembersToAnotherCollection rebuild a mean, match members against it, and uncheck members
' by setting disConnected or failedMember. Routines that rebuild a mean for their own use, on this
' collection or on the target, keep the old myRingchain and put it back when they end, even after
' an error. Changes reach the window through updateCheckBoxes, updNumberOfMembers and
' updateListView.
Imports System.IO
Partial Friend Class dendroCollection

    'if dated the last ring of the last member of the collection is one year before this year: Jahreszahl

    Public Function uncheckOnCorrLevelOrOverlap(ByVal onWhat As treelib.eMembersHandling, ByVal corrCoeffLevel As Single, ByVal TTestLevel As Single, _
    ByVal minimumOverlap As Integer, ByVal refYearTxt As String, ByRef cancelled As Boolean) As Boolean
        ' normalizes and looks for all members with a correlation less than corrCoeffLevel
        ' and disables the member from collection
        ' Attention: the collection is contracted/offsetted temporarily to the dating of the reference!
        ' so the dating of the reference and of the final ring of the collection have to be the same!
        On Error GoTo err_Renamed
        Dim i As Integer
        Dim withYear As Integer
        Dim nextBestTT As Integer
        Dim overlap As Integer
        Dim corr As Single
        Dim actMember As Integer
        Dim actTTest As Single
        Dim savedDendroChainRefParDated As Boolean
        Dim savedDendroChainRefParDatedYear As Integer

        Dim tempRingChain As ringChain
        Dim memberRingChain As ringChain
        Dim refRingchain As ringChain

        ' refRingchain is the reference object itself, not a copy, so the dating forced below from
        ' refYearTxt changes the shared reference until it is restored at err_Renamed.
        refRingchain = mdiDendro.refChain
        If mdiDendro.refChain Is Nothing Then
            MsgBox("No reference!")
            Exit Function
        End If
        ' Saved so that a dating forced by refYearTxt can be put back at the end.
        savedDendroChainRefParDated = refRingchain.dated
        savedDendroChainRefParDatedYear = refRingchain.yearDated

        Dim parameterString As String
        parameterString = ""

        ' The current mean is set aside because normalize rebuilds myRingchain from scratch; it is
        ' put back at the end on every path, including after an error.
        tempRingChain = myRingchain
        ' A numeric refYearTxt dates the reference for this run only; anything else is blanked,
        ' and the reference must then already be dated.
        If Mathlib.aNumber(refYearTxt) Then
            withYear = CInt(refYearTxt)
        Else
            refYearTxt = ""
        End If

        i = goodMembers()
        If i = 0 Then
            MsgBox("There are not enough members available in this collection any longer. Check the checkboxes!")
            Exit Function
        End If
        If refYearTxt = "" Then
            If refRingchain.dated = False Or dated = False Then
                MsgBox("Both collection and reference have to be dated!")
                Exit Function
            End If
        Else
            If dated = False Then
                MsgBox("The collection has to be dated!")
                Exit Function
            Else
                refRingchain.dated = True
                refRingchain.yearDated = withYear
            End If
        End If
        ' normalizeMembers skips blocked members, so all blocking is cleared first and every
        ' checked member goes into the mean.
        unBlockAllMembers()
        ' With myRingchain set to Nothing, normalizeMembers creates a new ringChain instead of
        ' refilling the old one.
        myRingchain = Nothing

        ' No standard deviation, level 1, no display, silent, not a son of the collection, not in
        ' a new window.
        If Not normalize(False, 1, False, True, False, False) Then
            MsgBox("Could not normalize any data!")
        Else

            ' i is reused here as the number of years between the reference's last ring and the
            ' mean's last ring. Adding a member's offset gives how far its last ring lies before
            ' the reference's last ring. For example, a reference dated 2000, a mean dated 1990
            ' and offset 5 give position 15.
            i = refRingchain.yearDated - myRingchain.yearDated

            For actMember = 1 To actualMembers
                If Not members(actMember).disabled And Not members(actMember).disConnected Then

                    ' Each checked member is loaded from its file again, so the test uses the data
                    ' on disk.
                    memberRingChain = mdiDendro.loadDataFile(members(actMember).fName, members(actMember).fType, members(actMember).coreId, False, False, False, Me, Nothing)
                    If Not memberRingChain Is Nothing Then
                        ' The match is read at one fixed position only. The mean's length is
                        ' passed as the length to compare, and nextBestTT and overlap come back
                        ' through ByRef. overlap then feeds the t-test and the conditions.
                        corr = memberRingChain.selectors(selectorDef.corrSelectorIx()).qualityOfPos(0, refRingchain, i + members(actMember).offset, myRingchain.dWn(), nextBestTT, overlap)
                        actTTest = treelib.calcTTest(corr, overlap)
                        ' In "not high enough" mode a member fails on low correlation, low t or
                        ' short overlap. In "not low enough" mode it fails only on correlation
                        ' above the level, and in the too-short mode only on overlap. In every
                        ' mode a zero overlap unchecks it. Example: not-high-enough mode, level
                        ' 0.40 and corr 0.35, so the member is unchecked.
                        If (onWhat = treelib.eMembersHandling.eUNCHECKONCORRNOTHIGHENOUGH And (corr < corrCoeffLevel Or actTTest < TTestLevel Or overlap < minimumOverlap)) _
                              Or _
                              (onWhat = treelib.eMembersHandling.eUNCHECKONCORRNOTLOWENOUGH And corr > corrCoeffLevel) _
                              Or overlap = 0 Or (onWhat = treelib.eMembersHandling.eUNCHECKONTOOSHORTOVERLAP And overlap < minimumOverlap) Then
                            members(actMember).disConnected = True
                        End If
                    End If
                End If
                ' cancelled is ByRef and is checked after each member, so a caller can stop the
                ' run between members.
                If cancelled Then Exit For
            Next
            updateCheckBoxes()
            updNumberOfMembers()
            ' Early exits leave the function at its default False; True needs a full run without
            ' cancelling.
            uncheckOnCorrLevelOrOverlap = Not cancelled
        End If
' Reached both by falling through and by any error, so the reference dating and the saved mean are
' always restored.
err_Renamed:
        If refYearTxt <> "" Then
            'To avoid changes in refeence dating when it was not asked for
            refRingchain.dated = savedDendroChainRefParDated
            refRingchain.yearDated = savedDendroChainRefParDatedYear
        End If
        myRingchain = tempRingChain
    End Function
    ''' <summary>
    ''' Unchecks each member, disabled ones included, whose dated span is not wholly inside the
    ''' reference's span. Only dates are used; no data is loaded.
    ''' </summary>
    Public Sub uncheckOnNotFullOverlap()
        Dim i As Integer
        Dim lowestYear As Integer
        Dim highestYear As Integer

        If mdiDendro.refChain Is Nothing Then
            MsgBox("Please, first select a reference!")
            Exit Sub
        End If
        If mdiDendro.refChain.dated = False Or dated = False Then
            MsgBox("Both this collection and the reference have to be dated!")
            Exit Sub
        End If

        highestYear = mdiDendro.refChain.yearDated
        ' Both bounds are one year before the first ring. Example: a reference dated 2000 with 100
        ' years gives 1900, though its first ring is 1901. The member test below subtracts the
        ' same way, so the two cancel.
        lowestYear = highestYear - mdiDendro.refChain.years()

        For i = 1 To actualMembers
            ' A member's last ring is yearDated - offset. Example: collection 2000, offset 10
            ' gives 1990, which is not above the reference's 2000. With 200 years, 1990 - 200 =
            ' 1790 < 1900, so the member starts before the reference and is unchecked.
            If yearDated - members(i).offset > highestYear _
                   Or yearDated - members(i).offset - members(i).years < lowestYear Then
                members(i).disConnected = True
            End If
        Next
        updateCheckBoxes()
        updNumberOfMembers()

    End Sub
    ''' <summary>
    ''' Only checked members that already have a header are blanked; members without one are left
    ''' without one.
    ''' </summary>
    Public Sub clearAllComments()
        'sets all collection members' comment to ""
        Dim iMember As Integer
        Dim changed As Boolean

        On Error GoTo err_Renamed

        For iMember = 1 To actualMembers
            If Not members(iMember).disabled And Not members(iMember).disConnected Then
                If Not (members(iMember).decHeader Is Nothing) Then
                    members(iMember).decHeader.comment(False) = ""
                    changed = True
                End If
            End If
        Next
        ' The window is marked unsaved and refreshed only when some comment was blanked and the
        ' collection has a window.
        If changed Then
            If Not frm Is Nothing Then
                frm.formInfo.unSaved = True
                mdiDendro.enableMenues()
                updateListView()
            End If
        End If
        Exit Sub
err_Renamed:
        treelib.WriteErr("Error in cleanAllComments: ", "dendroCollection")
    End Sub

    ''' <summary>
    ''' Makes sure the collection's own header exists, and creates the members' key set once. Every
    ''' member header made here is built on that same _membersDecHeaderKeys instance.
    ''' </summary>
    Private Function newMemberDecHeader() As clsTextBlock

        If decHeader Is Nothing Then
            decHeader = New clsTextBlock(New clsTextBlockKeys)
        End If
        If _membersDecHeaderKeys Is Nothing Then
            _membersDecHeaderKeys = New clsTextBlockKeys
        End If

        newMemberDecHeader = New clsTextBlock(_membersDecHeaderKeys)
    End Function

    ''' <summary>
    ''' A checked member's ident or file name is put in front of its comment unless the comment
    ''' already contains it. Calling it twice therefore adds nothing the second time. The test is a
    ''' substring search, so a name "A1" counts as present in a comment holding "A12".
    ''' </summary>
    Public Sub copyFilenamesIntoComments(ByVal useMemberIdentity As Boolean)
        ' For each Member Of collection copy its filename into comment

        Dim x As Integer
        Dim myName As String
        Dim changed As Boolean
        Dim oldDecHeader As String
        Dim added As Boolean

        myName = ""

        changed = False

        On Error GoTo err_Renamed

        For x = 1 To actualMembers
            With members(x)

                If Not .disabled And Not .disConnected Then
                    added = False
                    If useMemberIdentity = True Then
                        myName = .memberIdent
                    Else
                        ' Without useMemberIdentity the short file name is used, with a known
                        ' extension removed.
                        myName = treelib.removeKnownFilenameExtension(.shortFilename)
                    End If

                    ' Members without a header get one sharing the collection's member keys before
                    ' the comment is read.
                    If .decHeader Is Nothing Then
                        .decHeader = newMemberDecHeader()
                    End If
                    oldDecHeader = .decHeader.comment(False)
                    If oldDecHeader = "" Then
                        .decHeader.comment(False) = myName
                        added = True
                    ElseIf InStr(oldDecHeader, myName) = 0 Then
                        .decHeader.comment(False) = myName & " " & oldDecHeader
                        added = True
                    End If
                    If added Then
                        changed = True
                    End If
                End If
            End With
        Next
        If changed Then
            If Not frm Is Nothing Then
                frm.formInfo.unSaved = True
                mdiDendro.enableMenues()
                updateListView()
            End If
        End If
        Exit Sub
err_Renamed:
        treelib.WriteErr("Error in copyFilenamesIntoComments: ", "dendroCollection")
    End Sub
    ''' <summary>
    ''' t goes before or after each checked member's comment. A line break separates them only when
    ''' onNewLine is set and both texts are non-empty. changed is set for every checked member even
    ''' when t is empty, so the window is then marked unsaved all the same.
    ''' </summary>
    Public Sub takeComment(ByRef t As String, ByVal inFront As Boolean, ByVal onNewLine As Boolean)
        'adds 't' to the comment of each checked member
        Dim i As Integer
        Dim oldComment As String
        Dim separator2 As String
        Dim changed As Boolean

        On Error GoTo err_Renamed
        ' The wait cursor is reset both on the normal path and in the error handler.
        treelib.useWaitCursorSet()
        For i = 1 To actualMembers
            With members(i)
                If Not .disabled And Not .disConnected Then
                    changed = True
                    If .decHeader Is Nothing Then .decHeader = newMemberDecHeader()

                    oldComment = .decHeader.comment(False)
                    separator2 = ""
                    If onNewLine And oldComment <> "" And t <> "" Then
                        separator2 = vbCrLf
                    End If
                    If inFront = True Then
                        .decHeader.comment(False) = t & separator2 & oldComment
                    Else
                        .decHeader.comment(False) = oldComment & separator2 & t
                    End If

                End If
            End With
        Next
        If changed Then
            If Not frm Is Nothing Then
                frm.formInfo.unSaved = True
                mdiDendro.enableMenues()
                updateListView()
            End If
        End If
        treelib.useWaitCursorReset()
        Exit Sub
err_Renamed:
        treelib.WriteErr("Error in takeComment: ", "dendroCollection")
        treelib.useWaitCursorReset()
    End Sub
    Public Function memberCount() As Integer
        memberCount = (actualMembers)
    End Function

    ''' <summary>
    ''' Builds the conditions text shown at the head of the adding report, from the values held in
    ''' frmAddSpec.
    ''' </summary>
    Private Function requiredConditions() As String
        Dim t As String
        Dim msgStr As String
        Dim corrBlockLevel As Single
        Dim corrBlockSize As Integer
        Dim laggedCorrBlockMonths As Integer
        Dim corrBlockLaterMonths As Boolean
        Dim does As Boolean

        ' does first tells whether block checking is on. It is also set when zero values are not
        ' allowed, so a single line break closes whichever extra line was written.
        does = frmAddSpec.extMsgAndBlockChecking(corrBlockLevel, corrBlockSize, laggedCorrBlockMonths, corrBlockLaterMonths)

        msgStr = "Best correlation >= " & Mathlib.CRound(frmAddSpec.atLeastCorr, 2) _
        & ", Best TTest >= " & Mathlib.CRound(frmAddSpec.atLeastTTest(), 1) _
        & ", MinTDiffToNextBest >= " & Mathlib.CRound(frmAddSpec.minTDiffToNextBest(), 1) _
           & ", SkeletonChi2 >= " & Mathlib.CRound(frmAddSpec.atLeastChi2(), 1) _
           & ", Overlap >= " & frmAddSpec.OverlapAtLeast
        If frmAddSpec.checkAlsoToMeanOfSlidingFrames Then
            msgStr = msgStr & " Mean sliding frame TTest >= " & Mathlib.CRound(frmAddSpec.atLeastMeanTTest, 1)
        End If
        msgStr = msgStr & vbCrLf
        If does Then
            msgStr = msgStr & "Block correlation restrictions: CC > " & Mathlib.CRound(corrBlockLevel, 2) & ", blocklng= " & corrBlockSize.ToString & ", lagged " & laggedCorrBlockMonths.ToString
        End If

        If Not frmAddSpec.withZeroesInsideSamples Then
            msgStr = msgStr & " - Also the restriction ""no samples with zero values inside""."
            does = True
        End If
        If does Then
            msgStr = msgStr & vbCrLf
        End If

        ' Filtered for HTML because the report is shown inside a pre element.
        t = treelib.filterTextForHTML(msgStr)

        requiredConditions = t
    End Function
    ''' <summary>
    ''' Copies BlockLng values of the sort-by selector's dW, starting at index BlockStart, into
    ''' blockOfRingChain. The copy is cut short at the end of the original. dW(1) is the youngest
    ''' ring, so the block's yearDated moves back BlockStart - 1 years. Example: original dated 2000
    ''' with 35 values, BlockStart 11, BlockLng 30: BlockLast = min(40, 35) = 35, 25 values are
    ''' copied, and the block is dated 1990.
    ''' </summary>
    Private Function getLongBlockOfRingchain(ByVal originalRingChain As ringChain, ByVal BlockStart As Integer, ByVal BlockLng As Integer, _
                                             ByRef blockOfRingChain As ringChain) As ringChain

        Dim BlockLast As Integer
        Dim actDateIndex As Integer
        Dim dWActualSelector As Integer
        Dim newFiguresInBlock As Integer
        ' Kept before the ReDim below, which empties it when the block is the original chain.
        Dim originalDW() As Single = originalRingChain.selectors(treelib.p_sortBy).dW
        ' When no chain is passed, the original itself is cut down, which is why its dW was taken
        ' beforehand.
        If blockOfRingChain Is Nothing Then
            blockOfRingChain = originalRingChain
        End If

        With blockOfRingChain
            .rings = BlockLng
            BlockLast = BlockStart + .rings - 1
            BlockLast = System.Math.Min(BlockLast, originalRingChain.selectors(treelib.p_sortBy).dWn)
            newFiguresInBlock = BlockLast - BlockStart + 1
            .selectors(treelib.p_sortBy)._dWn = newFiguresInBlock
            ReDim .selectors(treelib.p_sortBy).dW(newFiguresInBlock)

            For dWActualSelector = 1 To newFiguresInBlock
                actDateIndex = BlockStart + dWActualSelector - 1
                .selectors(treelib.p_sortBy).dW(dWActualSelector) = originalDW(actDateIndex)
            Next
            .yearDated = originalRingChain.yearDated - BlockStart + 1
        End With
        getLongBlockOfRingchain = blockOfRingChain

    End Function

    ''' <summary>
    ''' True while any member is neither disabled nor disConnected. failedMember is not looked at,
    ''' so the adding loop ends through its own cand = 0 test when only failed members remain.
    ''' </summary>
    Private Function moreToAdd() As Boolean
        Dim i As Integer
        Dim rVal As Boolean
        For i = 1 To actualMembers
            If Not members(i).disabled And Not members(i).disConnected Then
                rVal = True
                Exit For
            End If
        Next
        moreToAdd = rVal
    End Function

    ''' <summary>
    ''' Builds one fixed-width report line: name, length and offset, then the dating and the match
    ''' figures. Only the first part is returned when corr is not positive. The dating runs from
    ''' targetYear - years + 1 to targetYear; for example 1990 and 120 rings give 1871 to 1990.
    ''' </summary>
    Private Function addInfo(ByVal name As String, ByVal targetYear As Integer, ByVal years As Integer, _
              ByVal say As String, ByVal offset As Integer, ByVal corr As Single, ByVal TTest As Single, ByVal nextBestTT As Double, _
              ByVal overlap As Integer, ByVal chi2 As Double, ByVal bestMeanTT As Double) As String
        Dim t As String
        Dim newT As String
        Dim endMsg As String
        Dim longMsg As String

        t = Mathlib.trailFill(name, 20) & Mathlib.frontFill(years.ToString, 5) & " rings" & say & Mathlib.frontFill(CStr(offset), 4)
        longMsg = "  dated " & Mathlib.frontFill((targetYear - years + 1).ToString, 5) & " to " & Mathlib.frontFill(targetYear.ToString, 5)
        newT = t & longMsg

        endMsg = "  with CC=" & Mathlib.CRound(corr, 2) & " T=" & Mathlib.frontFill(Mathlib.CRound(TTest, 1), 4) _
              & " NextT=" & Mathlib.frontFill(Mathlib.CRound(nextBestTT, 1), 4)
        ' The skeleton chi2 is written only when it is positive.
        If chi2 > 0 Then
            endMsg = endMsg & " SkChi2=" & Mathlib.frontFill(Mathlib.CRound(chi2, 1), 5)
        End If
        endMsg = endMsg & " Olap=" & Mathlib.frontFill(overlap, 4)
        If frmAddSpec.checkAlsoToMeanOfSlidingFrames Then
            endMsg = endMsg & " MeanT=" & Mathlib.frontFill(Mathlib.CRound(bestMeanTT, 1), 4)
        End If

        If corr > 0 Then
            addInfo = newT & endMsg
        Else
            addInfo = t
        End If

    End Function

    ''' <summary>
    ''' Successive addition to the target collection. Each checked member of this collection not
    ''' yet tried (failedMember) is matched against a mean of the target built anew, and one that
    ''' meets the conditions of frmAddSpec is chosen: the best by t-value or, with
    ''' disregardAddingBestFirst, the first in member order (findWhichSample may ask for one that
    ''' expands the target on its young or old side). In incremental mode (stopBeforeAdding) it is
    ''' handed back in f with its t-value, offset and block for the user to look at and add, and is
    ''' not offered again. Otherwise it is added to the target at that offset and unchecked here,
    ''' and the search goes on with the grown target until no member qualifies, the stop ident has
    ''' been added or cancel is set. The steps go to this collection's report.
    ''' </summary>
    Public Sub tryAddMembersToAnotherCollection(ByRef cancel As Boolean, ByRef prgBar As ProgressBar, ByRef lblTimeLeft As Label, ByRef f As memberFile, _
                                               ByVal withDialog As Boolean, ByRef succesTtest As Single, ByRef succesOffset As Integer, ByRef blockName As String)
        Dim target As dendroCollection = treelib.getTargetCollection()
        Dim savedTargetChain As ringChain = Nothing
        Dim q As selectorDef.qualityOfPosExtendedT = Nothing, candQ As selectorDef.qualityOfPosExtendedT = Nothing
        Dim nextT, meanT, candNextT, candMeanT As Double
        Dim i, cand, blockStart, candBlock, matchLng, matchLag As Integer
        Dim why As String = "", rejects As String, txt As String = ""
        Dim lowCorr As Single, blockLength, blockDist As Integer, extendedMsg, doCancel As Boolean
        Dim rc As ringChain

        ' Outputs are cleared first, so a caller sees empty values after an early exit or when
        ' nothing qualifies.
        f = Nothing : succesTtest = 0 : succesOffset = 0 : blockName = ""
        ' Returns without a report when there is no target, or when the target is this same
        ' collection.
        If target Is Nothing OrElse target Is Me Then Exit Sub
        frmAddSpec.extMsgAndBlockChecking(lowCorr, blockLength, blockDist, extendedMsg)
        frmAddSpec.withBlockMatching(matchLng, matchLag)
        ' The target's mean is rebuilt on every pass, so later candidates are matched against a
        ' mean that already holds the members added before them. The mean the target had on entry
        ' is put back at finish.
        savedTargetChain = target.myRingchain
        On Error GoTo finish
        If withDialog Then txt = "Adding checked members of " & fullFileName & " to the target collection " & target.fullFileName & vbCrLf & requiredConditions()
        Do While moreToAdd() And Not cancel
            target.myRingchain = Nothing
            If Not target.normalize(False, 1, False, True, False, False) Then Exit Do
            cand = 0 : rejects = ""
            ' The progress bar is sized by goodMembers, while the steps counted are those for
            ' members still to try.
            startJobCount(goodMembers(), prgBar, lblTimeLeft)
            For i = 1 To actualMembers
                ' Members already offered or already failed are passed over.
                If Not members(i).disabled And Not members(i).disConnected And Not members(i).failedMember Then
                    stepJobCount(prgBar, lblTimeLeft)
                    syrenia_DoEvents(0)
                    If cancel Then Exit Do
                    If meetsAdditionConditions(members(i), target.myRingchain, q, nextT, meanT, blockStart, why) Then
                        ' The candidate with the highest t is kept. With disregardAddingBestFirst
                        ' the scan stops at the first member that qualifies, so member order
                        ' decides.
                        If cand = 0 OrElse q.TTest() > candQ.TTest() Then
                            cand = i : candQ = q : candNextT = nextT : candMeanT = meanT : candBlock = blockStart
                        End If
                        If frmAddSpec.disregardAddingBestFirst Then Exit For
                    Else
                        rejects &= Mathlib.trailFill(members(i).memberIdent, 20) & " not added: " & Trim(why) & vbCrLf
                    End If
                End If
            Next i
            If cand = 0 Then
                ' The reasons for each rejection are listed only when extended messages are on.
                txt &= "No more member meets the conditions." & vbCrLf & IIf(extendedMsg, rejects, "").ToString
                Exit Do
            End If
            With members(cand)
                succesOffset = candQ.offsetInRef
                succesTtest = candQ.TTest()
                ' Example: a match at block 21 with matchLng 50 gives "rings 21-70".
                If candBlock > 0 Then blockName = "rings " & candBlock & "-" & (candBlock + matchLng - 1)
                ' In incremental mode the candidate is flagged so that it is not offered again,
                ' returned through f, and the run ends without adding it.
                If frmAddSpec.stopBeforeAdding Then
                    .failedMember = True
                    f = members(cand)
                    txt &= addInfo(.memberIdent, target.yearDated - succesOffset, .years, " candidate at", succesOffset, candQ.corr(), succesTtest, candNextT, candQ.overlap, candQ.skeletonChi2(), candMeanT) & " " & blockName & vbCrLf
                    Exit Do
                End If
                rc = mdiDendro.loadDataFile(.fName, .fType, .coreId, False, False, False, Me, Nothing)
                doCancel = False
                ' The member is loaded again and added at the offset found. On success it is
                ' unchecked here, so moreToAdd and the next pass no longer see it.
                If treelib.addToCollection(treelib.sampleAddingT.eFROMCOLLECTION, False, .fName, .coreId, succesOffset, .years, .zeroValues, doCancel, rc, True, .decHeader) Then
                    .disConnected = True
                    txt &= addInfo(.memberIdent, target.yearDated - succesOffset, .years, " added at", succesOffset, candQ.corr(), succesTtest, candNextT, candQ.overlap, candQ.skeletonChi2(), candMeanT) & " " & blockName & vbCrLf
                    ' The ident is uppercased before the comparison, so the stop ident matches
                    ' only when it is stored in upper case.
                    If frmAddSpec.stopAfterAddingIdent <> "" And UCase(.memberIdent) = frmAddSpec.stopAfterAddingIdent Then Exit Do
                Else
                    ' A failed addition flags the member so it is not chosen again; a cancel
                    ' reported by addToCollection ends the run.
                    .failedMember = True
                    If doCancel Then Exit Do
                End If
            End With
        Loop
' Reached both after the loop and after an error; Err.Number is non-zero only in the second case.
finish:
        If Err.Number <> 0 Then txt &= "Error: " & Err.Description & vbCrLf
        target.myRingchain = savedTargetChain
        If cancel Then txt &= "Cancelled." & vbCrLf
        ' The report is written only when this collection has a window.
        If Not frm Is Nothing Then frm.updateReport("<pre>" & txt & "</pre>", refreshT.MAKEREFRESH, True, False)
        updateCheckBoxes()
        updNumberOfMembers()
    End Sub

    ''' <summary>
    ''' Matches member m against the target's mean and tells whether it meets the conditions of
    ''' frmAddSpec. q is the best match of the whole sample or, with block matching, of the first
    ''' block that meets them (blockStart > 0; q.offsetInRef is then the offset of the whole
    ''' sample). why lists the tests that failed.
    ''' </summary>
    Private Function meetsAdditionConditions(ByVal m As memberFile, ByVal targetChain As ringChain, ByRef q As selectorDef.qualityOfPosExtendedT, _
                                             ByRef nextT As Double, ByRef meanT As Double, ByRef blockStart As Integer, ByRef why As String) As Boolean
        Dim best() As selectorDef.qualityOfPosExtendedT = Nothing
        Dim meanCC As Double, lowCorr As Single, extendedMsg As Boolean
        Dim blockLength, blockDist, matchLng, matchLag, bl, ovl, zeros, k As Integer
        Dim checkBlocks As Boolean = frmAddSpec.extMsgAndBlockChecking(lowCorr, blockLength, blockDist, extendedMsg)
        Dim matchBlocks As Boolean = frmAddSpec.withBlockMatching(matchLng, matchLag)
        ' Each call loads the sample from its file. why is set before each early return, so the
        ' caller always gets a reason.
        Dim rc As ringChain = mdiDendro.loadDataFile(m.fName, m.fType, m.coreId, False, False, False, Me, Nothing)
        Dim tested As ringChain = rc
        blockStart = 0
        why = "could not be loaded"
        If rc Is Nothing Then Return False
        why = "zero values inside"
        ' Samples with zeros inside are refused only when frmAddSpec does not allow them.
        If Not frmAddSpec.withZeroesInsideSamples AndAlso rc.containsZeroValues(zeros) Then Return False
        ' The first pass tests the whole sample; each later pass tests the next block, when block
        ' matching is on.
        Do
            why = "no match"
            ' find_3_Best fills best with the top matches against the target mean; best(0) is the
            ' match used and best(1) the runner-up.
            If tested.sortBy_Selector().find_3_Best(0, tested.maxCorrLng(), True, 0, targetChain, best, Nothing, frmAddSpec.findWhichSample()) Then
                q = best(0)
                ' Without a runner-up nextT is 0, so the NextT test then compares q's own t with
                ' the minimum difference.
                nextT = If(best(1) Is Nothing, 0, best(1).TTest())
                meanT = 0
                If frmAddSpec.checkAlsoToMeanOfSlidingFrames Then q.MeanOfSlidingFrameQuality(meanCC, meanT)
                why = ""
                ' Each failed test appends a tag, for example " CC T". An empty why means the
                ' sample passed every test.
                If q.corr() < frmAddSpec.atLeastCorr Then why &= " CC"
                If q.TTest() < frmAddSpec.atLeastTTest Then why &= " T"
                If q.TTest() - nextT < frmAddSpec.minTDiffToNextBest Then why &= " NextT"
                If q.overlap < frmAddSpec.OverlapAtLeast Then why &= " Olap"
                If selectorsGlobal(sortByT.eSORTBYSKELETONCHI2).doCalculate AndAlso q.skeletonChi2() < frmAddSpec.atLeastChi2 Then why &= " SkChi2"
                If frmAddSpec.checkAlsoToMeanOfSlidingFrames AndAlso meanT < frmAddSpec.atLeastMeanTTest Then why &= " MeanT"
                ' With block checking every whole block lying on the target has to reach lowCorr.
                If why = "" And checkBlocks Then
                    ' k runs over start positions that leave a whole block, stepping by blockDist
                    ' with at least 1. Example: 100 values, blockLength 40, blockDist 20 gives k =
                    ' 0, 20, 40 and 60. A block fails only when its correlation is below lowCorr
                    ' and it overlaps the target over its whole length.
                    For k = 0 To tested.dWn() - blockLength Step Math.Max(blockDist, 1)
                        If tested.selectors(selectorDef.corrSelectorIx()).qualityOfPos(k, targetChain, q.offsetInRef + k, blockLength, bl, ovl) < lowCorr AndAlso ovl >= blockLength Then
                            why &= " Block"
                            Exit For
                        End If
                    Next k
                End If
                If why = "" Then
                    ' A block's offset refers to the block's own last ring, which lies blockStart
                    ' - 1 years before the sample's last ring. Example: block 21 matched at offset
                    ' 50 gives the whole sample offset 30.
                    If blockStart > 0 Then q.offsetInRef -= blockStart - 1
                    Return True
                End If
            End If
            ' With block matching the sample's blocks are tried in turn, from its youngest rings.
            blockStart = If(blockStart = 0, 1, blockStart + Math.Max(matchLag, 1))
            ' With block matching off, only the whole sample is tested. Otherwise blocking stops
            ' once a block would run past the sample's last value.
            If Not matchBlocks OrElse blockStart + matchLng - 1 > rc.dWn() Then Return False
            ' A fresh copy is loaded to be cut, so rc keeps its full data for the blocks that
            ' follow.
            tested = getLongBlockOfRingchain(rc, blockStart, matchLng, mdiDendro.loadDataFile(m.fName, m.fType, m.coreId, False, False, False, Me, Nothing))
        Loop
    End Function

    Public Sub normalizeSonOfCollection(ByRef silent As Boolean, ByRef InNewWindow As Boolean, ByRef multicurves As Boolean)
        normalizeSonOfCollection(silent, InNewWindow, multicurves, Nothing)
    End Sub
    ''' <summary>
    ''' Rebuilds the mean with standard deviations and shows it as a son of this collection. With a
    ''' time-lines request the members only feed that request, and the window steps below are
    ''' skipped.
    ''' </summary>
    Public Sub normalizeSonOfCollection(ByRef silent As Boolean, ByRef InNewWindow As Boolean, ByRef multicurves As Boolean, tmReq As timeLinesRequest)
        Dim iMember As Integer
        'makes myRingChain from this collection
        ' so it can be saved or it's dating checked
        On Error GoTo err_Renamed

        ' Block correlations of the old mean are dropped because the mean is about to change.
        If Not myRingchain Is Nothing Then
            myRingchain.plotCollectionMembers = multicurves
            myRingchain.blockCorrelation = Nothing
            myRingchain.blockCorrelationExist = False
        End If

        If Not normalize(True, 1, True, silent, True, InNewWindow, tmReq) Then
            MsgBox("Could not normalize this collection:" & frm.Text)
            Exit Sub
        End If

        If Not tmReq Is Nothing Then
            Exit Sub
        End If

        ' The mean gets a core id only when exactly one member is checked; it then takes the id
        ' derived from that member's core id.
        myRingchain.coreId = ""
        myRingchain.plotCollectionMembers = multicurves
        If frm.checkedMembers = 1 Then
            For iMember = 1 To actualMembers
                With members(iMember)
                    If Not .disabled And Not .disConnected Then
                        myRingchain.coreId = treelib.coreId_of_fname(.coreId)
                        Exit For
                    End If
                End With
            Next

        End If
        ' With no reference yet, a single-curve mean becomes the reference.
        If mdiDendro.refChain Is Nothing And Not myRingchain.plotCollectionMembers Then
            myRingchain.frm.cmdSetRef_Click(False)
        End If

        myRingchain.frm.upd_Caption()
        Exit Sub
err_Renamed:
        MsgBox("Program error in normalizeSonOfCollection" & vbCrLf & Err.Description)

    End Sub

    ''' <summary>
    ''' Overload with no time-lines request.
    ''' </summary>
    Public Function normalize(ByRef withStdDev As Boolean, ByRef level As Integer, ByRef doDisplay As Boolean, ByRef silent As Boolean, _
                               ByRef makeSonOfCollection As Boolean, ByRef inNewWindow As Boolean) As Boolean
        Return normalize(withStdDev, level, doDisplay, silent, makeSonOfCollection, inNewWindow, Nothing)
    End Function


    ''' <summary>
    ''' Returns False at once for an empty collection. Otherwise member offsets are recalculated
    ''' before normalizeMembers sums the members, with messages shown only when not silent.
    ''' </summary>
    Public Function normalize(ByRef withStdDev As Boolean, ByRef level As Integer, ByRef doDisplay As Boolean, ByRef silent As Boolean, _
                                ByRef makeSonOfCollection As Boolean, ByRef inNewWindow As Boolean, tmReq As timeLinesRequest) As Boolean


        Dim newSampleFrameCreated As Boolean
        Dim cancelled As Boolean

        If actualMembers = 0 Then Exit Function

        recalculateOffsets(Not silent)

        If Not frm Is Nothing Then
            frm.recalculated = True
        End If
        Dim SaveWinOnTop As formInfoClass

        SaveWinOnTop = mdiDendro.winOnTop
        normalize = normalizeMembers(withStdDev, level, doDisplay, silent, newSampleFrameCreated, makeSonOfCollection, inNewWindow, tmReq, cancelled)

    End Function

    ''' <summary>
    ''' With doSetup and members present, every member whose file exists is read into rcData
    ''' together with its offset, detrended as the collection asks. Entries for missing files stay
    ''' Nothing. Otherwise any cached rcData is released.
    ''' </summary>
    Public Function fetchMemberData(ByRef doSetup As Boolean) As Boolean

        Dim i As Integer
        Dim dum As Integer
        Dim actRc As ringChain
        Dim dt As treelib.eDETRENDED

        If actualMembers > 0 And doSetup Then
            ReDim rcData(actualMembers)

            dt = deTrendRingWidths()

            For i = 1 To actualMembers
                If Mathlib.lookfile(members(i).fName) Then
                    actRc = mdiDendro.mkRingchain(members(i).fName, members(i).fType, dum, members(i).coreId, False, False, Me, False)
                    If Not actRc Is Nothing Then
                        actRc.selectDeTrendForRW(dt)
                        rcData(i) = New ringChainData
                        rcData(i).save_dWrW_data(actRc, members(i).offset)
                        rcData(i).memberName = members(i).memberIdent
                    End If
                End If
            Next i
            rcDatas = actualMembers

        ElseIf rcDatas > 0 Then
            ' The loop starts at 0, so entry 0 is cleared as well before the array is reset.
            For i = 0 To rcDatas
                rcData(i) = Nothing
            Next
            rcDatas = 0
            ReDim rcData(0)

        End If
    End Function

    ''' <summary>
    ''' Stem summing follows the window's check box, so it needs frm.
    ''' </summary>
    Public Function stemSumming() As Boolean
        stemSumming = frm.chkSumByStem.CheckState = CheckState.Checked
    End Function
    Public Function normalizeMembers(ByRef withStdDev As Boolean, ByRef level As Integer, ByRef doDisplay As Boolean, _
                                    ByRef silent As Boolean, ByRef newSampleFrameCreated As Boolean, ByRef makeSonOfCollection As Boolean, _
                                    ByRef inNewWindow As Boolean,
                                    ByRef cancelled As Boolean) As Boolean
        Return normalizeMembers(withStdDev, level, doDisplay, silent, newSampleFrameCreated, makeSonOfCollection, inNewWindow, Nothing, cancelled)
    End Function


    ''' <summary>
    ''' The first pass sums values, and a second pass adds standard deviations when level is 1 and
    ''' withStdDev is set. Members are combined into one sample until EmptyStemCache flushes it. The
    ''' flush comes before the next member when stem summing is off, or when the stem number
    ''' changes. Only adjacent members with the same stemNumber are therefore merged.
    ''' </summary>
    Public Function normalizeMembers(ByRef withStdDev As Boolean, ByRef level As Integer, ByRef doDisplay As Boolean, _
                                    ByRef silent As Boolean, ByRef newSampleFrameCreated As Boolean, ByRef makeSonOfCollection As Boolean, _
                                   ByRef inNewWindow As Boolean, tmReq As timeLinesRequest,
                                    ByRef cancelled As Boolean) As Boolean
        'Reads all members of collection from disk and adds them into this instance of treeRing
        Dim needsNewSample As Boolean
        Dim mbrnum As Integer
        Dim grandMaxLevel As Integer
        Dim numberOfMembers As Integer
        Dim noYears As Boolean
        Dim dum As String
        Dim memberAdded As Boolean
        Dim actStemnum As Integer
        Dim stemsummingNow As Boolean
        Dim zeroDwCtr As Integer
        Dim actTimedateObject As Integer
        Dim actDateIx As Integer
        Dim aTimeLinesReq As timelines

        Dim stemNumberText As String

        Dim rTitle As String

        Dim parameterString As String

        parameterString = ""
        On Error GoTo err_Renamed
        cancelled = False
        If Not myRingchain Is Nothing Then
            myRingchain.stemDensity = Nothing
        End If
        transformInfo = ""
        If Not frm Is Nothing Then
            stemsummingNow = stemSumming()
        End If

        grandMaxLevel = level
        ' Clears the sums kept from an earlier normalization.
        zero_dW()
        accept_a_dW_running_dW = True
        memberAdded = Not dated 'you were asked to date collection if not dated
        aTimeLinesReq = Nothing
        stemNumberText = ""
        addedMembers = ""
        addedMembersFinished = False
        For mbrnum = 1 To actualMembers
            If Not members(mbrnum).disabled And Not members(mbrnum).disConnected And Not members(mbrnum).blocked Then
                ' A group is flushed only after it has received a member, and before a member that
                ' starts a new group.
                If needsNewSample And (Not stemsummingNow Or Not actStemnum = members(mbrnum).stemNumber) Then
                    If Not tmReq Is Nothing Then
                        ' The segments for the group just finished go to the time-lines request,
                        ' labelled with the last added member's family id or ident.
                        aTimeLinesReq = New timelines(tmReq, stemNumberText)
                        addSegmentsToTimeLineRequest(aTimeLinesReq)
                    End If

                    Call EmptyStemCache(parameters.p_pointerYearsDoCollect)
                    needsNewSample = False
                End If
                level = grandMaxLevel

                ' A member that cannot be added is unchecked. Cancel in the message box returns
                ' False with cancelled set, leaving the sums partly built.
                If Not addMemberFile(mbrnum, level, memberAdded) Then
                    members(mbrnum).disConnected = True
                    updateListView()
                    dum = "Could not add " & members(mbrnum).fName & IIf(members(mbrnum).coreId <> "", ":" & members(mbrnum).coreId, "").ToString
                    dum = dum & vbCrLf & "That member was UNCHECKED - you might check it again before trying to save the collection!"
                    If MsgBoxResult.Cancel = MsgBox(dum, MsgBoxStyle.OkCancel) Then
                        cancelled = True
                        Exit Function
                    End If

                Else
                    numberOfMembers = numberOfMembers + 1
                    stemNumberText = IIf(stemsummingNow, members(mbrnum).familyId, members(mbrnum).memberIdent).ToString

                    Call build_addedMembersProperty(mbrnum)
                    needsNewSample = True
                    actStemnum = members(mbrnum).stemNumber
                End If
            End If
        Next

        ' The last group is flushed after the loop, because no following member triggered it.
        If needsNewSample Then
            If Not tmReq Is Nothing Then
                aTimeLinesReq = New timelines(tmReq, stemNumberText)
                addSegmentsToTimeLineRequest(aTimeLinesReq)
            End If

            Call EmptyStemCache(parameters.p_pointerYearsDoCollect)
            needsNewSample = False
        End If


        If Not tmReq Is Nothing Then
            'Do nothing more: member data for this tmReq already are in this time lines request
            Return True
        End If

        calcDWRW()
        memberAdded = Not dated


        If grandMaxLevel = 1 And withStdDev = True Then
            'standard deviation sample mustn't be added to netdeviation sample
            level = grandMaxLevel
            ' This stops the second pass from adding to the running sums built by the first.
            accept_a_dW_running_dW = False
            actStemnum = 0
            For mbrnum = 1 To actualMembers
                level = grandMaxLevel
                If Not members(mbrnum).disabled And Not members(mbrnum).disConnected And Not members(mbrnum).blocked Then
                    If needsNewSample And (Not stemsummingNow Or Not actStemnum = members(mbrnum).stemNumber) Then
                        Call EmptyStemCache(False)
                        needsNewSample = False
                    End If
                    If addMemberFile(mbrnum, level, memberAdded) Then
                        needsNewSample = True
                        actStemnum = members(mbrnum).stemNumber
                    End If
                End If
            Next
            If needsNewSample Then
                Call EmptyStemCache(False)
                needsNewSample = False
            End If
            calcStdDev()
        End If

        ' myRingchain is built only when at least one member was added; otherwise the result stays
        ' False.
        If numberOfMembers <> 0 Then
            If myRingchain Is Nothing Then
                myRingchain = New ringChain
            Else
                ' An existing chain is reused with fresh selectors, so windows that hold it keep
                ' pointing at the same object.
                Call selectorDef.createSelectors(myRingchain, myRingchain.selectors)
            End If
            myRingchain.setFilename(treelib.logicalName(fullFileName), "")
            myRingchain.coreId = ""
            myRingchain.setupForCollectionData(dWn, rWn, Me)

            noYears = False

            For actDateIx = 1 To dWn

                myRingchain.import_dW(actDateIx, dW(actDateIx), dWStdDevN(actDateIx), dWStdDevP(actDateIx))
            Next

            For actDateIx = 1 To rWn
                myRingchain.import_rW(actDateIx, rW(actDateIx), rWStdDevN(actDateIx), rWStdDevP(actDateIx), 0, lbl(actDateIx), 0)

            Next

            myRingchain.transformInfo = myRingchain.selectors(treelib.p_sortBy).algorithmDescript
            transformInfo = myRingchain.transformInfo

            myRingchain.timeStamp = Microsoft.VisualBasic.Timer 'time stamp

            ' Zero values are counted in dW when there are any dW values, otherwise in rW.
            zeroDwCtr = 0
            If dWn > 0 Then
                For actTimedateObject = 1 To dWn
                    If dW(actTimedateObject) = 0 Then
                        zeroDwCtr = zeroDwCtr + 1
                    End If
                Next
            Else
                For actTimedateObject = 1 To rWn
                    If rW(actTimedateObject) = 0 Then
                        zeroDwCtr = zeroDwCtr + 1
                    End If
                Next
            End If
            myRingchain.zeroValues = zeroDwCtr
            ' Dating and display apply only at level 1.
            If grandMaxLevel = 1 Then

                If dated Then
                    myRingchain.yearDated = yearDated
                    myRingchain.dated = True
                End If
                If doDisplay Then
                    Call myRingchain.setupDisplay("", treelib.fileTypeT.DXXTYPE, True, newSampleFrameCreated) 'draws and numbers years
                    myRingchain.sonOfCollection = makeSonOfCollection
                    If makeSonOfCollection Then
                        myRingchain.parentCollectionFilename = fullFileName
                        myRingchain.RwDeTrendStatus = deTrendRingWidths()
                        myRingchain.sonOfCorridorCollection = treelib.p_sortBy = treelib.sortByT.eSORTBYCORRIDOR
                    End If
                    Dim justAddAttr As Boolean
                    ' Only attributes are added when silent, or when the existing window is the
                    ' current reference.
                    justAddAttr = silent Or ((Not newSampleFrameCreated) And myRingchain.frm.formInfo.isCurrentReference)
                    myRingchain.doDisplay(-1, justAddAttr)
                    myRingchain.frm.formInfo.unSaved = True
                    myRingchain.frm.fileNameForThisSample = False
                    myRingchain.frm.setHeader(decHeader, False)
                    If Not silent And Not newSampleFrameCreated Then
                        myRingchain.frm.doRefreshCmd(False)
                        If Not myRingchain.plotCollectionMembers Then
                            rTitle = ""
                            If myRingchain.frm.formInfo.isCurrentReference Then
                                rTitle = "The reference "
                            Else
                                rTitle = "The mean value sample "
                            End If
                            ' Example: yearDated 2000 and 150 rings give "Dated to 1851 - 2000".
                            rTitle = rTitle & vbCrLf & Mathlib.removePath(myRingchain.fullFileName, parameterString) & vbCrLf _
                                                      & "Dated to " & (myRingchain.yearDated - myRingchain.rings + 1).ToString _
                                                      & " - " & myRingchain.yearDated.ToString _
                    & vbCrLf & "has been updated!"
                            Beep()
                            frmMsg.msg(rTitle, False, "Mean value sample updated", frm.Left + frm.cmdNormalize.Left, frm.Top + frm.cmdNormalize.Top + 200, False)
                        End If

                    End If
                    showAndSaveSampleDensity()
                End If
            End If
            ' The skeleton is invalidated because the mean's values have changed.
            myRingchain.mySkeleton.invalidateSkeletonData()

            normalizeMembers = True
        End If
        Exit Function
err_Renamed:
        MsgBox("Error " & CStr(Err.Number) & " " & Err.Description & " in normalizeMembers: Could not normalize the collection")

    End Function
    ''' <summary>
    ''' Joins member idents with "+" until the text reaches 230 characters. Then "+ ...." is
    ''' appended once and no further idents are added. Example: "A1+A2+A3".
    ''' </summary>
    Private Sub build_addedMembersProperty(ByVal k As Integer)
        If Not addedMembersFinished Then 'not enough room for next member
            If addedMembers.Length < 230 Then
                If addedMembers <> "" Then
                    addedMembers = addedMembers & "+"
                End If
                addedMembers = addedMembers & members(k).memberIdent
            Else
                addedMembers = addedMembers & "+ ...."
                addedMembersFinished = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads a collection file only into an empty collection. The last year read becomes yearDated,
    ''' so the collection is always dated afterwards. Duplicate sample identities only raise a
    ''' warning. Returns False on error or when no member was read.
    ''' </summary>
    Public Function DEC_readCollection(ByRef fName As String, ByVal fType As treelib.fileTypeT, ByRef wasCancelled As Boolean) As Boolean
        Dim x As Integer
        Dim duplicates As String
        Dim lastYear As Integer
        'reads the members of a collection file into this collection

        On Error GoTo err_Renamed

        duplicates = ""
        If actualMembers > 0 Then
            Exit Function
        End If

        If Not (pickUp_DEC_Members(fName, fType, lastYear, decHeader, wasCancelled)) Then
            Exit Function
        End If

        If df.ambiguousCoreIdentExist(duplicates, x) Then
            Dim s As String
            s = "Warning for collection file " & fName
            MsgBox("Warning: One or more sample identities is used for more than one sample." _
                   & vbCrLf & "This applies to: " & vbCrLf _
                   & duplicates & vbCrLf _
                   & "We recommend you to edit the collection file to remove this ambiguity!", , s)
        End If

        dated = True
        yearDated = lastYear
        'year of last ring = value in logfile - offset
        If actualMembers = 0 Then
            Exit Function
        End If

        DEC_readCollection = True
        Exit Function
err_Renamed:
        Exit Function
    End Function

    ''' <summary>
    ''' Reads a decadal file (.rwl, .fh, .txt, .rwc) into this collection, which has no window, and
    ''' normalizes all its samples into myRingchain, shown in a sample window when display is set.
    ''' fType returns the type the file was read as; didCancel tells that reading was cancelled.
    ''' </summary>
    Public Function DEC_normalize(ByVal fName As String, ByRef fType As treelib.fileTypeT, ByVal display As Boolean, ByRef didCancel As Boolean) As Boolean
        didCancel = False
        ' The menu gives no format: take the one the extension names, as the collection menus do.
        If fType = treelib.fileTypeT.NOTYPE Then fType = treelib.say_ftype(fName)
        If Not DEC_readCollection(fName, fType, didCancel) Then Return False
        ' fType takes the type the file was actually read as.
        fType = df.fType
        setFilename(fName, "")
        ' Normalizes with standard deviations at level 1, not silent, and not as a son of the
        ' collection.
        Return normalize(True, 1, display, False, False, False)
    End Function

End Class
