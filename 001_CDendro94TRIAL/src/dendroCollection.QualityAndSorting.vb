' Builds correlation quality reports for the members of a dendro collection and orders members for
' display. getQuality loads each checked member's ring chain and compares it either with one
' reference chain or with the rest of the collection rebuilt without that member (or its stem). It
' writes rows for the current offset and for the best and next-best matches into an HTML report,
' which is refreshed after every member. The methods share the collection chain myRingchain, the
' members' blocked flags and the frm form: blocking must come before normalizeMembers, and
' unBlockAllMembers must follow. restOfCollection repeats that block–normalize–unblock step for
' one member, while the two sorting functions fill index arrays that map positions to member
' indices, either from a correlation matrix or from the list view order.
Partial Friend Class dendroCollection
#Region "Variables"
#End Region
#Region "get quality"
    ''' <summary>
    ''' Reports, for each enabled member, the correlation at its own offset and the best and
    ''' next-best matches, against mdiDendro.refChain when useOneRef is set or else against the rest
    ''' of the collection; blockCheck adds interval scans, and the report is rewritten through
    ''' frm.updateReport after every member and once more at the end.
    ''' </summary>
    Public Sub getQuality(ByRef useOneRef As Boolean, ByRef blockCheck As Boolean, ByRef saveBestMisMatch As Boolean, ByRef cancelCommand As Boolean, ByRef prgBar As Windows.Forms.ProgressBar, ByRef lblTimeLeft As Windows.Forms.Label,
                          statCollector As bestFind,
                          ByVal displayMembersBest As Boolean)
        ' Any runtime error jumps to the cleanup label, so myRingchain is restored and the
        ' progress bar, tab messages and blocked flags are reset even on failure.
        On Error GoTo noCorrelation
        Dim savecc_tt As String = ""
        Dim tmpMb As memberFile
        Dim tmpRem As String = ""
        Dim noTmp As Integer
        Dim samMC As Boolean
        Dim atBestMatch As Boolean
        Dim bestPosCorrOfRef() As Single
        Dim mcValid() As Single
        Dim mcValidSet() As Boolean
        Dim k As Integer
        Dim mb As Single, mcBruk As Integer
        Dim kSq As Single, ssq As Single
        Dim root As Single, df As Single, lk As Single
        Dim mcTempInfo As String
        Dim infoLength As Integer
        Dim searchOffset As Integer
        Dim preReportNote As String = ""
        Dim mBestCorrelation As selectorDef.qualityOfPosExtendedT
        Dim i As Integer
        Dim tmp As String
        Dim savecc_Y1955 As String
        Dim k_first As Integer
        Dim blockOvl As Integer
        Dim bestRefines() As selectorDef.qualityOfPosExtendedT
        Dim bestRefinePos As selectorDef.qualityOfPosExtendedT = Nothing
        Dim refCorrNext_DateD As selectorDef.qualityOfPosExtendedT = Nothing
        Dim offsetRefCorr_DateD As selectorDef.qualityOfPosExtendedT = Nothing
        Dim refExternNice As Integer
        Dim refInfoStr As String
        Dim mdRefCorr As Integer
        Dim refChainToUse As ringChain = Nothing
        Dim tmpIA As ringChain 'temp inserted Value
        Dim yearFill As String
        Dim noInCollection As Integer
        Dim tmpAllments As String
        Dim blocFind As New clsBNDStat
        Dim refNameAndTag As String
        Dim tmptmp As String
        Dim subStr As String = ""
        Dim tmpOverLap As Integer
        Dim cornr As String
        Dim tmpRc As ringChain
        Dim refChainToUseBN As String
        Dim tmpZeroCount As Integer
        Dim minOverlap As Integer
        Dim tmpuserCancelledTxt As String
        Dim argCC As String, argTT As String, argOVL As String
        Dim bnActive As Boolean
        Dim useFileDateForNew As Boolean
        Dim mismatchFound As Boolean

        cornr = ""
        ' minOverlap starts at the global minimum and can only shrink later, when a member is
        ' shorter than that minimum in block-check mode.
        minOverlap = parameters.p_minOverlap

        ' With no form, stem summing stays off; when it is on, stem information is refreshed
        ' before anything is normalized.
        Dim sumByStem As Boolean = False
        If Not frm Is Nothing Then
            sumByStem = (frm.chkSumByStem.CheckState = CheckState.Checked)
        End If

        Dim overLapTemp As Integer

        overLapTemp = parameters.p_minOverlap

        ' Indexed by member number (1..actualMembers); slot 0 stays unused by the statistics
        ' loops.
        ReDim mcValid(actualMembers)
        ReDim mcValidSet(actualMembers)
        treelib.setNoTabMessage(True)
        If sumByStem Then
            updateSameStemInfo()
        End If
        samMC = dated
        ' The single-reference mode cannot run without a loaded reference chain, so it leaves at
        ' once and clears the no-tab-message flag set just above.
        If useOneRef And mdiDendro.refChain Is Nothing Then
            Call treelib.setNoTabMessage(False)
            Exit Sub
        End If
        ' checking for best misMatches requires one reference and a block check
        If saveBestMisMatch And (Not useOneRef Or Not blockCheck) Then
            Call treelib.setNoTabMessage(False)
            Exit Sub
        End If
        If saveBestMisMatch Then ReDim bestPosCorrOfRef(mdiDendro.refChain.years())
        ' The collection chain is saved, cleared and then read again after normalize below; the
        ' noCorrelation label puts the saved chain back.
        tmpIA = myRingchain ' restored at the end
        myRingchain = Nothing
        noInCollection = goodMembers()
        ' A comparison needs a partner: zero members never work, one member only works against an
        ' external reference, and stem summing without a reference needs at least two checked
        ' stems.
        If noInCollection = 0 Or (Not useOneRef And noInCollection = 1) Or (Not useOneRef And sumByStem And stemsChecked < 2) Then
            tmptmp = "There are not enough members available in this collection any longer. Check the checkboxes!"
            If stemsChecked = 1 And sumByStem Then
                tmptmp = tmptmp & vbCrLf & "Or uncheck the Sum-by-stem checkbox!"
            End If
            MsgBox(tmptmp)
            ' Skips the whole report but still runs the cleanup block.
            GoTo noCorrelation
        End If
        ' The first progress step covers normalization; startJobCount is called again before the
        ' member loop.
        Call startJobCount(noInCollection, prgBar, lblTimeLeft)
        Call stepJobCount(prgBar, lblTimeLeft)
        If Not normalize(False, 1, False, True, False, False) Then
            mcTempInfo = "Could not normalize any data!"
            MsgBox(mcTempInfo)
            GoTo noCorrelation
        End If
        ' Recounted after normalization, because the header text and the collection row use this
        ' count.
        noInCollection = goodMembers()
        'find the length to use for the member names
        For k = 1 To actualMembers
            If Not members(k).disabled And Not members(k).disConnected Then
                mdRefCorr = Math.Max(mdRefCorr, Len(members(k).memberIdentRenamed()))
            End If
        Next k
        Call updateInfo_ColumnVisibility(displayMembersBest)
        ' dummy call to get the length of the result
        infoLength = treelib.mkCorrInfoAll(offsetRefCorr_DateD, False, 0, "", "").Length
        bestRefines = Nothing
        If useOneRef Then
            refChainToUse = mdiDendro.refChain
            ' tmpOverLap is filled here but the report rows take their overlap from the
            ' correlation objects instead.
            tmpOverLap = myRingchain.getOverlap(refChainToUse)
            ' When both chains are dated, the first column uses the offset implied by the dates;
            ' e.g. reference dated 1800 and collection dated 1850 give searchOffset -50.
            If refChainToUse.dated And myRingchain.dated Then
                searchOffset = refChainToUse.yearDated - myRingchain.yearDated
                offsetRefCorr_DateD = myRingchain.sortBy_Selector().qualityOfPosGetExtendedObj(refChainToUse, searchOffset)
                preReportNote = vbCrLf & "<br>First column group is based on dating of the collection to " & myRingchain.yearDated.ToString & ". (Offsets are relative to reference.)"
            End If
            ' bestRefines(0) is used as the best match and bestRefines(1) as the next best; with
            ' fewer than two entries no collection row is written.
            If myRingchain.sortBy_Selector().find_3_Best(refChainToUse, True, bestRefines, Nothing) Then
                If bestRefines.Length >= 2 Then
                    bestRefinePos = bestRefines(0)
                    refCorrNext_DateD = bestRefines(1)
                    ' Without dates on both sides there is no offset from the dates, so the
                    ' best-match offset becomes searchOffset and every member is measured relative
                    ' to it.
                    If Not refChainToUse.dated Or Not myRingchain.dated Then
                        'Not Dated
                        searchOffset = bestRefinePos.offsetInRef
                        preReportNote = vbCrLf & UCase("<br>First column group is based on member offset relative to best match for collection")
                        offsetRefCorr_DateD = bestRefinePos
                    End If
                    ' Builds the summary row for the whole collection, labelled "all...", with the
                    ' same column layout as the member rows.
                    yearFill = Mathlib.trailFill("all...", mdRefCorr + 2, " "c)
                    savecc_tt = yearFill & Mathlib.frontFill(myRingchain.years().ToString, 4, " "c) & "  " &
                        treelib.mkCorrInfoAll(offsetRefCorr_DateD, False, 0, "", "") & Space(4) &
                        treelib.mkCorrInfoAll(bestRefinePos, False, 0, "", "") &
                        IIf(samMC, Mathlib.frontFill(CStr(yearDated + bestRefinePos.offsetInRef), 6, " "c), "").ToString & Space(4) &
                        treelib.mkCorrInfoAll(refCorrNext_DateD, False, 0, "", "") &
                        IIf(samMC, Mathlib.frontFill(CStr(yearDated + refCorrNext_DateD.offsetInRef), 5, " "c), "").ToString &
                        treelib.corrDiff(bestRefinePos, refCorrNext_DateD)

                    noTmp = 0
                    For i = 1 To actualMembers
                        tmpMb = members(i)
                        If Not tmpMb.disConnected And Not tmpMb.disabled Then
                            noTmp = noTmp + 1
                        End If
                        tmpMb = Nothing
                    Next i
                    ' Slot 0 of members holds the collection-level result, so it is created on
                    ' demand before the best and current correlations are saved into it.
                    If members(0) Is Nothing Then members(0) = New memberFile
                    Call member_BestCorrSave(members(0), bestRefinePos, yearFill, yearDated + bestRefinePos.offsetInRef, "based on " & noInCollection.ToString & " members", refChainToUse.dWn())
                    members(0).years = myRingchain.dWn()
                    Call member_BestCorrSaveInfo(members(0), refChainToUse.fullCoreIdent())
                    Call member_CurrentCorrSave(members(0), offsetRefCorr_DateD.corr(), offsetRefCorr_DateD.TTest(), offsetRefCorr_DateD.overlap)
                    ' The collection is flagged when the best match beats the dated position on
                    ' the active sort key (correlation or t-value); this also suppresses the
                    ' closing "all at best match" line.
                    If (bestRefinePos.corr() > offsetRefCorr_DateD.corr() And selectorDef.p_sortByCorr()) Or (bestRefinePos.TTest() > offsetRefCorr_DateD.TTest() And selectorDef.p_sortByTTest()) Then
                        savecc_tt = savecc_tt & "  Collection dating does not correspond to best match!"
                        mismatchFound = True
                        If refChainToUse.dated And myRingchain.dated Then
                            ' Converts the best offset back to a year; e.g. reference dated 1800
                            ' with best offsetInRef -45 gives 1845.
                            savecc_tt = savecc_tt & " Best match at year " & CStr(refChainToUse.yearDated - bestRefinePos.offsetInRef)
                        End If
                    End If

                End If 'if bestRefines.length >=2
            End If 'if able to get the best refines
        Else
            'not using a reference, we use the collection's own dating offsets
            searchOffset = 0
        End If 'all refchain related done
        ' tmptmp and tmp form the title; savecc_Y1955 keeps it for the block statistics at the
        ' end.
        tmptmp = "Correlations between each of " & noInCollection & " checked members "
        If noInCollection = actualMembers Then tmptmp = tmptmp & "(=all members) "
        tmptmp = tmptmp & "of the collection " & fullFileName
        If useOneRef Then
            tmp = vbCrLf & "<br>and the reference " & refChainToUse.fullCoreIdent()
            If refChainToUse.transformInfo <> Me.transformInfo Then
                tmp = tmp & " (" & refChainToUse.transformInfo & ")"
            End If
            If refChainToUse.dated Then
                tmp = tmp & " dated to " & refChainToUse.yearDated
            End If
        Else
            tmp = vbCrLf & "<br>and the rest of the checked members of that collection"
            If sumByStem Then
                tmp = tmp & " (excluding samples of the same stem)."
            End If
        End If
        savecc_Y1955 = tmptmp & tmp

        ' tmpAllments is the fixed report head; it is prefixed again to every interim and final
        ' report.
        tmpAllments = Today & "&nbsp;&nbsp;" & TimeOfDay & "   Syrenia CDendro (" & frmAbout.versionDate & "), Algorithm: " & treelib.selectorsGlobal(treelib.p_sortBy).algorithmDescript() & "<br>" & vbCrLf & tmptmp & tmp
        If blockCheck Then
            tmpAllments = tmpAllments & vbCrLf & "<br>Note: The Offset for a block is always given as the corresponding offset for the whole sample - not for the block itself!"
        End If
        refChainToUseBN = vbCrLf & "<br>Minimum overlap used when finding best match: " & parameters.p_minOverlap
        tmpAllments = tmpAllments & preReportNote & refChainToUseBN

        If selectorDef.limitedSearch() Then
            tmpAllments = tmpAllments & vbCrLf & "<br>WARNING: The search was LIMITED for dating the reference only within the year interval " & selectorDef.limitedSearch_firstYear & " to " & CStr(selectorDef.limitedSearch_endYear)
        End If

        mcTempInfo = ""
        ' Three header lines: group titles padded with dashes, then two rows of column headings;
        ' the optional dating columns add 7 and 4 characters to the group widths.
        mcTempInfo = mcTempInfo & Space(mdRefCorr + 9) & Mathlib.trailFill(" Member offset to ref", infoLength - 1, "-"c) & Space(5) & Mathlib.trailFill(" Best match for " & treelib.sortByWhatKey(), infoLength - 1 + CInt(IIf(samMC, 7, 0)), "-"c) & Space(4) & Mathlib.trailFill(" Next best " & treelib.sortByWhatKey(), infoLength + CInt(IIf(samMC, 4, 0)), "-"c) & vbCrLf

        mcTempInfo = mcTempInfo & Space(mdRefCorr + 9) & treelib.mkCorrInfoAllHd(2, 0) & Space(5) & treelib.mkCorrInfoAllHd(2, 0) & IIf(samMC, "  Sets-", "").ToString & Space(4) & treelib.mkCorrInfoAllHd(2, 0) & Space(9) & treelib.corrDiffHd(1) & vbCrLf
        mcTempInfo = mcTempInfo & Space(mdRefCorr) & " Years   " & treelib.mkCorrInfoAllHd(3, 0) & Space(5) & treelib.mkCorrInfoAllHd(3, 0) & IIf(samMC, " Ref to", "").ToString & Space(4) & treelib.mkCorrInfoAllHd(3, 0) & Space(9) & treelib.corrDiffHd(2)
        If savecc_tt <> "" Then
            mcTempInfo = mcTempInfo & vbCrLf & savecc_tt
        End If
        tmpAllments = tmpAllments & "<pre>"

        ' Marks that a <pre> block is open, so every report written below closes it.
        preTagIsOpen = True
        If Not (frm.chkOnlySummaryReport.Checked) Then
            tmpAllments = tmpAllments & vbCrLf & mcTempInfo & vbCrLf
        End If

        mcTempInfo = ""
        ' Restarts the progress count for the per-member loop; each successful best-match search
        ' steps it once.
        Call startJobCount(noInCollection, prgBar, lblTimeLeft)
        clearCC_TT_OVLandInfocolumns()
        atBestMatch = True
        ' Disabled or disconnected members get their saved best-correlation results reset and
        ' produce no row and no report refresh.
        For k_first = 1 To actualMembers
            If members(k_first).disabled Or members(k_first).disConnected Then
                Call member_BestCorrReset(members(k_first))
            Else
                'within member loop
                tmpMb = members(k_first)
                yearFill = Mathlib.trailFill(tmpMb.memberIdentRenamed(), mdRefCorr + 2, " "c)
                ' Each member's chain is loaded fresh from its file; when loading fails the member
                ' only gets a report refresh.
                tmpRc = mdiDendro.loadDataFile(tmpMb.fName, tmpMb.fType, tmpMb.coreId, False, False, False, Me, Nothing)
                If Not tmpRc Is Nothing Then

                    If useOneRef Then
                        bnActive = True
                    Else
                        ' Without a reference, the rest of the collection is rebuilt for each
                        ' member: everything is unblocked, then this member (or its whole stem) is
                        ' blocked, so normalizeMembers leaves it out.
                        Call unBlockAllMembers()
                        If sumByStem Then
                            blockStemNumber(tmpMb.stemNumber)
                        Else
                            tmpMb.blocked = True
                        End If
                        bnActive = False
                        ' If normalization fails, bnActive stays False and the best-match section
                        ' for this member is skipped.
                        If normalizeMembers(False, 1, False, True, useFileDateForNew, False, False, cancelCommand) Then
                            refChainToUse = myRingchain
                            bnActive = True
                            tmpOverLap = tmpRc.getOverlap(refChainToUse)
                        End If

                    End If
                    ' The current position of a member is searchOffset plus its own offset;
                    ' without a reference searchOffset is 0, so only the member offset counts.
                    mBestCorrelation = tmpRc.sortBy_Selector().qualityOfPosGetExtendedObj(refChainToUse, searchOffset + tmpMb.offset)
                    Call member_CurrentCorrSave(members(k_first), mBestCorrelation.corr(), mBestCorrelation.TTest(), mBestCorrelation.overlap)
                    tmptmp = ""
                    ' The block of statistics below runs only when a comparison chain exists for
                    ' this member.
                    If bnActive Or useOneRef Then
                        tmpOverLap = tmpRc.getOverlap(refChainToUse)
                        If Not statCollector Is Nothing Then
                            ' The collector is told the member offset before find_3_Best hands it
                            ' the search results.
                            statCollector.currentCollectionMemberOffset = tmpMb.offset
                        End If
                        If tmpRc.sortBy_Selector().find_3_Best(refChainToUse, True, bestRefines, statCollector) Then
                            Call stepJobCount(prgBar, lblTimeLeft)
                            If mcTempInfo <> "" Then
                                mcTempInfo = mcTempInfo & vbCrLf
                            End If

                            Dim newEnter As String = ""
                            ' When members' bests are displayed, the list columns show the best
                            ' match and the Info column gets the value computed from it; otherwise
                            ' they show the correlation at the member's current offset and Info is
                            ' left alone.
                            If displayMembersBest Then
                                bestRefinePos = bestRefines(0)
                                newEnter = (members(k_first)(Me) + bestRefinePos.offsetInRef).ToString
                            Else
                                bestRefinePos = mBestCorrelation
                            End If

                            With bestRefinePos
                                ' Columns are filled only when the active selector is displayed,
                                ' and each value only when its flag (0 for correlation, 1 for
                                ' t-value) is set; OVL is written if either is.
                                If treelib.selectorsGlobal(treelib.p_sortBy).display Then
                                    If treelib.selectorsGlobal(treelib.p_sortBy)(0) Then
                                        argCC = Mathlib.CRound(.corrWhenCalculated, treelib.selectorsGlobal(treelib.p_sortBy).decimals(0))
                                        Call updateCC_Column(members(k_first), argCC)
                                    End If
                                    If treelib.selectorsGlobal(treelib.p_sortBy)(1) Then
                                        argTT = Mathlib.CRound(.TTest(), treelib.selectorsGlobal(treelib.p_sortBy).decimals(1))
                                        Call updateTT_Column(members(k_first), argTT)
                                    End If
                                    If treelib.selectorsGlobal(treelib.p_sortBy)(0) Or treelib.selectorsGlobal(treelib.p_sortBy)(1) Then
                                        argOVL = .overlap.ToString
                                        Call updateOVL_Column(members(k_first), argOVL)
                                        If newEnter <> "" Then
                                            Call updateInfo_Column(members(k_first), newEnter)
                                        End If
                                    End If
                                End If
                            End With
                            refInfoStr = treelib.mkCorrInfoAll(mBestCorrelation, False, 0, "", "")
                            mcTempInfo = mcTempInfo & yearFill & Mathlib.frontFill(tmpRc.years().ToString, 4, " "c) & "  " & treelib.mkCorrInfoAll(mBestCorrelation, False, 0, "", "")
                            ' Both the best and the next-best match are needed for the rest of the
                            ' row.
                            If bestRefines.Length >= 2 Then
                                bestRefinePos = bestRefines(0)
                                refCorrNext_DateD = bestRefines(1)
                                If samMC Then
                                    ' Year at which the best match places the member; e.g.
                                    ' yearDated 1900, member offset 10 and offsetInRef 5 give
                                    ' 1895.
                                    refExternNice = yearDated - tmpMb.offset + bestRefinePos.offsetInRef
                                    Call member_BestCorrSave(members(k_first), bestRefinePos, yearFill, refExternNice, "", refChainToUse.dWn())
                                End If
                                ' The member is off its best match when the best offset differs
                                ' from its current position; an asterisk is then added after the
                                ' best-match columns.
                                If bestRefinePos.offsetInRef <> tmpMb.offset + searchOffset Then
                                    atBestMatch = False
                                    ' The "-- !!" marker is set when the current correlation
                                    ' exceeds the best one, or otherwise when it is non-zero with
                                    ' positive overlap.
                                    If mBestCorrelation.corr() > bestRefinePos.corr() Then
                                        tmptmp = "   -- !! --"
                                    ElseIf mBestCorrelation.corr() <> 0 And mBestCorrelation.overlap > 0 Then
                                        tmptmp = "   -- !! --"
                                    End If
                                Else
                                    atBestMatch = True
                                End If
                                ' mismatchFound collects the collection-level flag and every
                                ' member marker, for the summary line at the end.
                                mismatchFound = mismatchFound Or Not (tmptmp = "")

                                ' Width of the name column plus the four-character years field,
                                ' passed on to the block scan.
                                blockOvl = Len(yearFill) + 4

                                mcTempInfo = mcTempInfo & Space(4) & treelib.mkCorrInfoAll(bestRefinePos, Not atBestMatch, 0, "", "") &
                                    IIf(samMC, Mathlib.frontFill(CStr(refExternNice), 6, " "c), "").ToString &
                                    IIf(Not atBestMatch, "*", " ").ToString & Space(3) &
                                    treelib.mkCorrInfoAll(refCorrNext_DateD, False, 0, "", "") &
                                    IIf(samMC, Mathlib.frontFill(CStr(yearDated - tmpMb.offset + refCorrNext_DateD.offsetInRef), 5, " "c), "").ToString &
                                    treelib.corrDiff(bestRefinePos, refCorrNext_DateD) & tmptmp

                                'Here we store the results approved by the good ovl for later use
                                If mBestCorrelation.overlap >= overLapTemp Then
                                    ' The stored value is the correlation at the member's current
                                    ' offset, not the best match, and it counts only if its
                                    ' overlap reaches the overlap captured at the start.
                                    mcValid(k_first) = mBestCorrelation.corr()
                                    mcValidSet(k_first) = True
                                End If
                                ' warn when the member is set at another year than its own dating
                                If frm.tellBadDating() Then
                                    ' E.g. yearDated 1900 and member offset 10 place the member at
                                    ' 1890; if its file is dated 1885, the note "Set at 1890 but
                                    ' dated to 1885" is added.
                                    If refChainToUse.dated And tmpRc.dated And yearDated - tmpMb.offset <> tmpRc.yearDated Then
                                        mcTempInfo = mcTempInfo & " Set at " & CStr(yearDated - tmpMb.offset) & " but dated to " & CStr(tmpRc.yearDated)
                                    End If
                                End If

                                If tmpRc.containsZeroValues(tmpZeroCount) Then mcTempInfo = mcTempInfo & " Contains " & tmpZeroCount & IIf(tmpZeroCount = 1, " zero value.", " zero values.").ToString
                            Else
                                ' With fewer than two matches only a space and tmpRem are appended
                                ' after the current-offset columns.
                                mcTempInfo = mcTempInfo & " " & tmpRem
                            End If
                            If blockCheck Then
                                'blockCheck: search best correlations for all intervals of the same length as the current blockLength
                                If tmpRc.dWn() < parameters.p_minOverlap Then
                                    ' A member shorter than the minimum overlap lowers the overlap
                                    ' reported by the block statistics; e.g. a 40-year member with
                                    ' minimum 50 gives 40.
                                    minOverlap = System.Math.Min(minOverlap, tmpRc.dWn())
                                End If
                                ' Scans blocks of p_collec_BlockLng years, spaced
                                ' p_collec_BlockDist apart, around the member position and gathers
                                ' results in blocFind; the returned text is added only on success.
                                If tmpRc.doExtensiveCorr2(refChainToUse, searchOffset + tmpMb.offset, parameters.p_collec_BlockLng, parameters.p_collec_BlockDist, cancelCommand, subStr, blockOvl, blocFind, samMC) Then
                                    mcTempInfo = mcTempInfo & vbCrLf & subStr
                                End If
                            End If

                        End If 'find_3_Best
                    End If
                    ' In stem mode the whole stem stays blocked until the next member's
                    ' unBlockAllMembers call.
                    If Not sumByStem Then tmpMb.blocked = False
                End If 'member ring chain loaded
                tmpMb = Nothing

                ' The interim report is the head, then all rows so far (or the suppression note),
                ' then the closing </pre>, so the user sees progress after each member.
                refNameAndTag = tmpAllments
                If frm.chkOnlySummaryReport.Checked Then
                    refNameAndTag &= "The detailed report was suppressed by the checkbox ""Only summary report"" ..."
                Else
                    refNameAndTag &= mcTempInfo
                End If
                If preTagIsOpen Then
                    refNameAndTag &= vbCrLf & "</pre>"
                End If
                frm.updateReport(refNameAndTag, treelib.refreshT.SHOULDREFRESH, False, False)
                Call treelib.syrenia_DoEvents(0)
                ' cancelCommand is passed by reference and can be set while syrenia_DoEvents lets
                ' the UI run; the loop then stops and the closing text says the report was
                ' cancelled.
                If cancelCommand Then Exit For
            End If 'members are not disabled and not disconnected
        Next k_first

        'compute stat for all valid members
        For k_first = 1 To actualMembers
            If mcValidSet(k_first) Then 'valid member in corr
                ' Sum and count of the stored correlations give their mean.
                mb += mcValid(k_first)
                mcBruk += 1
            End If
        Next k_first

        If mcBruk > 0 Then
            mb = mb / mcBruk
            For k_first = 1 To actualMembers
                If mcValidSet(k_first) Then 'valid member in corr
                    kSq = mcValid(k_first) - mb
                    ssq = ssq + kSq * kSq
                End If
            Next k_first
            ' Population variance (divided by the count, not count−1); e.g. values 0.5 and 0.7
            ' give mean 0.6, variance 0.01 and SD 0.1.
            ssq = ssq / mcBruk
            root = Math.Sqrt(ssq)
            ' The interval is mean ± one SD, e.g. 0.5 - 0.7; only the upper end is capped.
            df = mb - root
            lk = mb + root
            lk = Math.Min(lk, 1.0F) 'not above 1
        End If 'mcBruk >0 then
        ' Clears blocks left by the last member in stem mode, before the summary is written.
        Call unBlockAllMembers()
        tmpuserCancelledTxt = ""
        If cancelCommand Then
            tmpuserCancelledTxt = tmpuserCancelledTxt & vbCrLf & ".... reporting was cancelled by you .... "
        Else
            If mcBruk > 0 Then
                tmpuserCancelledTxt = tmpuserCancelledTxt & vbCrLf & "Mean corr. of first column when overlap >= " & overLapTemp & " (" &
                                    mcBruk & " samples): " & Mathlib.CRound(mb, 2) & " Standard deviation interval " &
                                    Mathlib.CRound(df, 2) & " - " & Mathlib.CRound(lk, 2)
            End If 'mcBruk> 0

            ' Printed only when neither the collection row nor any member row was flagged.
            If Not mismatchFound Then tmpuserCancelledTxt = tmpuserCancelledTxt & vbCrLf & "All member offsets are at points of best match!"
            If blockCheck Then
                'display intervals
                tmpuserCancelledTxt = tmpuserCancelledTxt & vbCrLf & vbCrLf & blocFind.corrStatInfo(savecc_Y1955, parameters.p_collec_BlockLng, minOverlap)
            End If

            tmpuserCancelledTxt = tmpuserCancelledTxt & vbCrLf & "-End of report-" & vbCrLf & vbCrLf
        End If

        refInfoStr = tmpAllments

        If frm.chkOnlySummaryReport.Checked Then
            refInfoStr = refInfoStr & vbCrLf & "Detailed report was suppressed by the checkbox ""Only summary report"" ..." & vbCrLf
        Else
            refInfoStr = refInfoStr & mcTempInfo
        End If

        ' Only the closing text goes through the HTML filter; the head and the rows are written
        ' unfiltered.
        refInfoStr = refInfoStr & treelib.filterTextForHTML(tmpuserCancelledTxt)

        If preTagIsOpen Then
            refInfoStr = refInfoStr & vbCrLf & "</pre>"
            ' The flag is cleared, so a later call does not add a second closing tag.
            preTagIsOpen = False
        End If

        ' The final call uses MAKEREFRESH and True, unlike the SHOULDREFRESH interim updates.
        frm.updateReport(refInfoStr, treelib.refreshT.MAKEREFRESH, True, False)

noCorrelation:
        ' Reached by normal flow, by GoTo or by a runtime error; all of them restore the
        ' collection chain and reset blocking.
        myRingchain = tmpIA
        Call closeJobCount(prgBar, lblTimeLeft)
        Call treelib.setNoTabMessage(False)
        Call unBlockAllMembers()
    End Sub
#End Region
#Region "mcones"
#Region "functions"
#Region "unBlockAllMembers"
    ''' <summary>
    ''' Clears the blocked flag of members 1..actualMembers; slot 0 is never touched.
    ''' </summary>
    Public Sub unBlockAllMembers()
        Dim k As Integer
        For k = 1 To actualMembers
            members(k).blocked = False
        Next k
    End Sub
#End Region
#Region "sortMembersByNBestOfCCMatrix"
    ''' <summary>
    ''' Fills sortedMemberIndex with member indices ordered by a per-member score taken from
    ''' ccMatrix, either the mean of the NBest highest positive values or the count of t-values at
    ''' least p_CountOnlyMatchesGEX; returns False on error or cancel.
    ''' </summary>
    Public Function sortMembersByNBestOfCCMatrix(ByVal sortByCountTGEX As Boolean, ByVal NBest As Integer, ByVal byTValue As Boolean, ByRef ccMatrix As treelib.cc_Info(,), ByRef sortedMemberIndex() As Integer, ByRef memberMeanCorr() As Single, ByRef cancelCommand As Boolean) As Boolean
        ' if NBest = 0 sort by countTGEX
        ' sorts by TT or CC (byTValue = true/false) and calculates the NBest internally
        'Creates a sorted index list (sortedMemberIndex) to only the used members of the collection in a sorting order
        On Error GoTo noCorrD
        ' Counting mode works on t-values, so the conversion is forced on.
        If sortByCountTGEX Then byTValue = True
        ReDim sortedMemberIndex(actualMembers)

        Dim k As Integer
        ' Disabled or disconnected members get -1, so users of the index can skip them.
        For k = 0 To actualMembers
            If Not members(k).disabled And Not members(k).disConnected Then
                sortedMemberIndex(k) = k
            Else
                sortedMemberIndex(k) = -1
            End If
        Next k
        ' With NBest 0 and no counting mode the identity order is returned, with no scores.
        If NBest = 0 And sortByCountTGEX = False Then
            sortMembersByNBestOfCCMatrix = True
            Exit Function
        End If
        Dim mCorr() As Single
        Dim cc As Single
        Dim tmpmeanC() As Single, isum As Integer, i As Integer, j As Integer, tmp As Single, tmpValid As Integer, k2 As Integer
        ReDim mCorr(actualMembers)
        ReDim tmpmeanC(actualMembers)
        isum = 0
        tmpmeanC(0) = -99999
        For i = 1 To actualMembers
            isum = 0
            For j = 1 To actualMembers
                ' Pairs with themselves or with overlap not above the display minimum get -1, so
                ' they drop out of the positive-value mean.
                If i <> j AndAlso ccMatrix(i, j).overlap > frmCCSpec._minOverlapForDisplay() Then
                    cc = ccMatrix(i, j).corr_coeff
                    If byTValue Then
                        cc = treelib.calcTTest(cc, ccMatrix(i, j).overlap)
                        If cc >= parameters.p_CountOnlyMatchesGEX Then isum += 1
                    End If
                    mCorr(j) = cc
                Else
                    mCorr(j) = -1
                End If
            Next j
            If sortByCountTGEX Then
                tmpmeanC(i) = isum
            Else
                ' mCorr is reused as a scratch array, so after sorting its positions no longer
                ' match member numbers; only the values are needed.
                Array.Sort(mCorr) ' sort so that the smallest value ends up first and the largest last
                tmpValid = 0
                tmp = 0
                ' Walks down from the largest value and stops at the first non-positive value or
                ' after NBest values; e.g. 0.6, 0.5, 0.3 with NBest 2 give (0.6+0.5)/2 = 0.55.
                For k2 = actualMembers To 0 Step -1
                    If mCorr(k2) > 0 Then
                        tmp += mCorr(k2)
                        tmpValid += 1
                        If tmpValid >= NBest Then Exit For
                    Else : Exit For
                    End If
                Next k2
                ' A member with no positive value scores 0.
                If tmpValid > 0 Then
                    tmp = tmp / tmpValid
                Else : tmp = 0
                End If
                tmpmeanC(i) = tmp
            End If
            ' Cancelling leaves the function with its default False and an unsorted index.
            If cancelCommand = True Then Exit Function
        Next i
        ' Slot 0 is not a member and gets the fixed key 999 before the sort.
        tmpmeanC(0) = 999
        ' Sorts the scores and moves sortedMemberIndex along with them, using memberComparer for
        ' the order; memberMeanCorr receives the sorted scores.
        Array.Sort(tmpmeanC, sortedMemberIndex, New memberComparer)
        memberMeanCorr = tmpmeanC
        sortMembersByNBestOfCCMatrix = True
        Exit Function
noCorrD:
    End Function
#End Region
#Region "getSortingOrder"
    ''' <summary>
    ''' Maps the list view order to member indices: position k+1 holds the index of the member shown
    ''' at row k, and slot 0 holds 0.
    ''' </summary>
    Public Function getSortingOrder(ByRef sortedMemberIndex() As Integer) As Boolean
        On Error GoTo noCorrE
        Dim k As Integer, k2 As Integer, deb As String
        deb = ""
        ReDim sortedMemberIndex(actualMembers)
        Dim tmpMb As memberFile
        For k = 1 To actualMembers
            ' Positions for rows with a disabled or disconnected member, or with no matching
            ' member, keep -1, so positions follow the list rows without closing the gaps.
            sortedMemberIndex(k) = -1
        Next k
        sortedMemberIndex(0) = 0
        For k = 0 To frm.LstVSamples.Items.Count - 1
            tmpMb = frm.LstVSamples.Items(k).Tag
            If Not tmpMb.disConnected And Not tmpMb.disabled Then
                For k2 = 1 To actualMembers
                    ' Matches by reference (Is) against the memberFile held in the row's Tag.
                    If members(k2) Is tmpMb Then
                        sortedMemberIndex(k + 1) = k2
                        Exit For
                    End If
                Next k2
            End If
        Next k
        getSortingOrder = True
        Exit Function
noCorrE:
    End Function
#End Region
#End Region
#End Region
#Region "restOfCollection"
    ''' <summary>
    ''' Returns the collection chain normalized without memberIx (or without its whole stem when
    ''' stem summing), the same step getQuality takes for each member; returns Nothing if
    ''' normalizeMembers fails.
    ''' </summary>
    Friend Function restOfCollection(ByVal memberIx As Integer) As ringChain
        Dim useFileDateForNew As Boolean
        Dim bnActive As Boolean
        restOfCollection = Nothing
        ' Unblocks first so blocks left from earlier calls do not remove extra members.
        Call unBlockAllMembers()
        If stemSumming() Then
            Call blockStemNumber(members(memberIx).stemNumber)
        Else
            members(memberIx).blocked = True
        End If
        useFileDateForNew = False
        bnActive = False
        If Me.normalizeMembers(False, 1, False, True, useFileDateForNew, False, False, bnActive) Then
            restOfCollection = myRingchain
        End If
        ' Unblocks again so the blocking does not affect later normalizations.
        Call unBlockAllMembers()
    End Function
#End Region

End Class
