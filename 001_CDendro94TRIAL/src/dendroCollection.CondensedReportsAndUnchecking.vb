' Handles membership checks, condensed reports and bulk checking or unchecking for a
' dendroCollection. Members sit in members(1..actualMembers), and slot 0 is written as the heading
' row of the reports. Each member carries disabled, disConnected (unchecked) and done flags, which
' these routines read and change. Several routines fetch the target collection with
' getTargetCollection and run lookups such as memberAlreadyInTarget on that collection rather than
' on this one. Both report builders mark inactive members done, take the lowest correlation and
' overlap as limits, then repeatedly pick the best remaining member to emit rows before handing
' the HTML to frm.updateReport under frm's operating guard; the checking routines change
' disConnected flags first and only then call updateCheckBoxes and updNumberOfMembers.
Imports VB = Microsoft.VisualBasic
Imports wp = WindowsControlLibrarySyrenia1

Partial Class dendroCollection

    ''' <summary>
    ''' Scans the members for sampleId, ignoring case, and returns True when the caller may add the
    ''' sample: either no member has that identity, or the operator agreed to replace it. On
    ''' replacement the old member's offset is passed back in atOffset and the old member is deleted
    ''' first. Returns False when the operator declines or cancels; cancel also sets doCancel so a
    ''' batch caller can stop. With askYesToAll, a Yes-to-all answer is kept in saidYesToAll, so
    ''' later duplicates in the same batch are replaced without a dialog.
    ''' </summary>
    Public Overloads Function legalToAdd2(ByVal collectionFileName As String, ByVal sampleId As String, ByRef atOffset As Integer, ByRef doCancel As Boolean, _
                                ByVal askYesToAll As Boolean, ByRef saidYesToAll As Boolean, ByRef operatorAnsweredYesNo As Boolean) As Boolean
        'answers "yes" if sample not already in collection
        Dim i As Integer
        Dim upSampleId As String
        Dim msgbAns As Integer
        Dim captionText As String
        Dim msgText As String

        upSampleId = UCase(sampleId)

        captionText = "Adding member from " & collectionFileName

        msgText = ""
        ' The bound actualMembers is read once when the loop starts; every path that deletes a
        ' member leaves the loop right after, so only the first matching identity is handled.
        For i = 1 To Me.actualMembers
            If UCase(Me.members(i).memberIdent) = upSampleId Then
                msgText = "A sample with identity " & Me.members(i).memberIdent & " is already in the target collection!" & vbCrLf & _
                            "REPLACE with this new one?"
                ' Plain mode asks with a standard Yes/No/Cancel box for each duplicate; leaving
                ' the function without setting its result returns False.
                If Not askYesToAll Then
                    msgbAns = MsgBox(msgText, MsgBoxStyle.YesNoCancel, captionText)
                    If msgbAns = MsgBoxResult.Cancel Then
                        doCancel = True
                        Exit Function
                    ElseIf msgbAns = MsgBoxResult.No Then
                        'do not add this member
                        Exit Function
                    ElseIf msgbAns = MsgBoxResult.Yes Then
                        'delete already present member, then add this
                        atOffset = Me.members(i).offset
                        deleteMemberAtIndex(i)
                        Exit For
                    End If
                Else    'askYesToAll!
                    ' Once saidYesToAll is True no dialog is shown, and the check below replaces
                    ' the duplicate directly.
                    If Not saidYesToAll Then
                        Call frmMsg.MsgYesToAllYesNoCancel(msgText, captionText, CInt(mdiDendro.Width / 3), CInt(mdiDendro.Height / 3))
                        If frmMsg.cancel Then
                            doCancel = True
                            Exit Function
                        ElseIf frmMsg.no Then
                            'do not add this member
                            Exit Function
                        Else
                            If frmMsg.yesToAll Then saidYesToAll = True
                            operatorAnsweredYesNo = frmMsg.yes Or frmMsg.no
                        End If
                    End If

                    ' Reached also when no dialog was shown in this call because Yes to all was
                    ' given earlier; saidYesToAll alone is then enough to replace.
                    If frmMsg.yes Or saidYesToAll Then
                        'delete already present member, then add this
                        atOffset = Me.members(i).offset
                        deleteMemberAtIndex(i)
                        Exit For
                    End If
                End If
            End If
        Next i
        ' Reached when no identity matched, or when a duplicate was deleted to make room for the
        ' new member.
        legalToAdd2 = True
    End Function
    ''' <summary>
    ''' Searches for sampleId, ignoring case, and returns True only when no member has that
    ''' identity; when one exists it returns the default False. The collection itself is not
    ''' changed.
    ''' </summary>
    Public Function makePlaceForUpdatedMember( _
            ByVal sampleId As String) As Boolean

        Dim i As Integer
        Dim upSampleId As String
        Dim found As Boolean


        upSampleId = UCase(sampleId)

        found = False
        For i = 1 To Me.actualMembers
            If UCase(Me.members(i).memberIdent) = upSampleId Then
                'it has been found
                found = True
                Exit For
            End If
        Next i
        If Not found Then
            makePlaceForUpdatedMember = True
        End If
    End Function

    ''' <summary>
    ''' Looks up sampleId ignoring case; with alsoCheckForCropped, an identity equal to sampleId
    ''' plus p_croppedBlockExtension also counts as found. EndYear is reset to 0 first and set only
    ''' when the found member is dated, so callers comparing end years get 0 for undated or missing
    ''' members. The unchecking routine below calls this on the target collection.
    ''' </summary>
    Public Function memberAlreadyInTarget(ByVal sampleId As String, ByVal alsoCheckForCropped As Boolean, ByRef EndYear As Integer) As Boolean
        'just see if sample is already in this collection
        Dim i As Integer
        Dim upSampleId As String
        Dim UpMemberIdent As String
        Dim croppedId As String

        upSampleId = UCase(sampleId)
        croppedId = UCase(sampleId & p_croppedBlockExtension)
        EndYear = 0
        For i = 1 To Me.actualMembers
            UpMemberIdent = UCase(Me.members(i).memberIdent)
            If UpMemberIdent = upSampleId OrElse (alsoCheckForCropped AndAlso UpMemberIdent = croppedId) Then
                'it has been found!
                If Me.members(i).dated Then EndYear = Me.members(i)(Me)
                memberAlreadyInTarget = True
                Exit Function
            End If
        Next i
    End Function

    ''' <summary>
    ''' Compares sampleId with every member identity; a hit is either an identity that is equal
    ''' ignoring case or a pair that sameStem accepts. Returns False when nothing matches, including
    ''' on an empty collection.
    ''' </summary>
    Public Function memberofSameStemAlreadyInTarget(ByVal sampleId As String) As Boolean
        'see if another radius with the same stem is already in this collection
        Dim i As Integer
        Dim upSampleName As String
        Dim UpMemberIdent As String
        Dim UpSampleNameThis As String

        For i = 1 To Me.actualMembers
            upSampleName = sampleId
            UpMemberIdent = UCase(Me.members(i).memberIdent)
            UpSampleNameThis = upSampleName
            ' The names are swapped so that sameStem always receives the shorter (or equal-length)
            ' name first. Example: sampleId "abc12a" against member "ABC12" puts "ABC12" first and
            ' "abc12a" second.
            If CBool(upSampleName.Length > UpMemberIdent.Length) Then
                upSampleName = UpMemberIdent
                UpMemberIdent = UpSampleNameThis
            End If
            ' After a swap the sample name keeps its original case, so the equality test
            ' uppercases both sides again.
            If UCase(upSampleName) = UCase(UpMemberIdent) OrElse sameStem(upSampleName, UpMemberIdent) Then
                'it has been found!
                memberofSameStemAlreadyInTarget = True
                Exit Function
            End If
        Next i
    End Function
    ''' <summary>
    ''' Chooses the report type. When this collection is dated and the reference chain exists and is
    ''' dated, members are reported at that dated position; otherwise each member's own best match
    ''' is reported. A False return from either builder shows the same "No data available!" message.
    ''' </summary>
    Public Sub createCondensedReport(ByVal doProtectFromReEntry As Boolean, ByVal statCollector As bestFind)
        If Me.dated And Not isMdiDendro.refChain Is Nothing AndAlso mdiDendro.refChain.dated Then
            If Not Me.createCondensedReportAsDated(doProtectFromReEntry) Then
                MsgBox("No data available!")
            End If
        Else
            If Not Me.createCondensedReportOfBestMatches(doProtectFromReEntry, statCollector) Then
                MsgBox("No data available!")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds an HTML report with one row per member's best match. The heading row comes from slot
    ''' 0; the other active members follow in decreasing order of correlation, or of T-test when
    ''' their best-match years disagree, and the text is sent to frm.updateReport. Returns True only
    ''' when the report was sent; any runtime error jumps to ErrorExit, which also releases the
    ''' re-entry guard.
    ''' </summary>
    Private Function createCondensedReportOfBestMatches(ByVal doProtectFromReEntry As Boolean, ByVal statCollector As bestFind) As Boolean
        'return value indicates "report has been created!"
        On Error GoTo ErrorRoutine
        Dim txt As String
        Dim currentYear As Integer
        Dim below As Integer
        Dim i, j As Integer
        Dim k As Integer
        Dim hY As Single
        Dim YLimit As Single
        Dim oLimit As Integer
        Dim sameYear As Boolean
        Dim widestSampleNameDimension As Integer

        Dim offsetInfo As String
        Dim LimitOfUnCorrelatedAreaAtStart As Integer
        Dim LimitOfUnCorrelatedAreaAtEnd As Integer
        Dim counterarea As Integer
        Dim zeroDummy As Integer
        Dim theBestYears As String
        Dim YearColumn As clsYearDistribution
        Dim printedEmptyLineAfterDatedMember As Boolean


        ' Leaving here returns False before setOperating is called, so only a call that took the
        ' guard releases it at ErrorExit.
        If doProtectFromReEntry Then
            If frm.operating() Then Exit Function
            frm.setOperating()
        End If
        If Me.dated = False Then
            MsgBox("Please, first set a dating to this collection!")
            GoTo ErrorExit
        End If
        If members(0) Is Nothing Then GoTo ErrorExit
        If members(0).bestCorr_niceName Is Nothing Then GoTo ErrorExit

        ' Slot 0's name length sets the width of the name column, and the leading spaces of both
        ' heading lines are derived from it.
        widestSampleNameDimension = members(0).bestCorr_niceName.Length
        sameYear = True
        oLimit = 9999
        YLimit = 1
        ' Marks disabled or unchecked members as done so both the limit scan and the sorting loop
        ' skip them. currentYear ends as the best-match year of the last active member, which the
        ' same-year test then compares against.
        For i = 1 To Me.actualMembers
            members(i).done = (members(i).disabled Or members(i).disConnected)
            If Not members(i).done Then
                currentYear = members(i).bestCorr_Year
            End If
        Next i
        ' This scan starts at slot 0, whose done flag is not set by the loop above, so slot 0
        ' counts toward the limits according to its existing flag. YLimit starts at 1 and oLimit
        ' at 9999, the values reported when no member is active. Example: active correlations
        ' 0.45, 0.30 and -0.05 give YLimit -0.05.
        For i = 0 To Me.actualMembers
            If Not members(i).done Then
                If members(i).bestCorr_Year <> currentYear Then sameYear = False
                YLimit = CSng(Math.Min(YLimit, members(i).bestCorr_Corr)) 'taking the lowest value
                oLimit = Math.Min(oLimit, members(i).bestCorr_overlap) 'taking the lowest value
            End If
        Next i
        ' After the clamp, members with a negative best correlation fall below YLimit and are left
        ' out of the rows; in the example above, the limit becomes 0 and the -0.05 member is
        ' skipped.
        If YLimit < 0 Then YLimit = 0
        'start writing the header
        txt = "<br>" & Today & "  " & TimeOfDay & "&nbsp;&nbsp; Syrenia CDendro, Algorithm: " & CStr(selectorsGlobal(p_sortBy).algorithmDescript)
        txt = txt & "<br>Correlations between available references in " & fullFileName & " and<br>" & members(0).bestcorr_Info

        ' When all members share one year, the header states a single dating; otherwise the
        ' per-member year column and the year distribution at the end carry that information.
        If sameYear Then 'all members yielded same year suggestion
            txt = txt & "<br>datable to " & currentYear.ToString
            ''addition 20080108
            txt = txt & filterTextForHTML(" with corr >= ") & CRound(YLimit, 2)
        Else    'not sameYear
            ''insertion 20080108
            txt = txt & vbCrLf & "based on best matches giving dating to years according to the year-column below"
        End If

        txt = txt & filterTextForHTML(" and with overlap >= ") & oLimit.ToString
        If sameYear Then
            txt = txt & vbCrLf & "<br>Results sorted according to decreasing correlation coefficient values."
        Else    'not sameYear
            txt = txt & vbCrLf & "<br>Results sorted according to decreasing T-Test values."
        End If

        txt = txt & vbCrLf & "<br>The Overhang shows" & _
                    " the implied extension of the year range from that match." & _
                     members(0).warning

        ' preTagIsOpen records that a <pre> block is open, so that it is closed once at the end.
        txt = txt & vbCrLf & "<pre>"
        Me.preTagIsOpen = True
        ' Column widths are correlation 5, T-test 7, overlap 6, offset 5 and overhang 6, then the
        ' optional skeleton columns and, with mixed years, a 6-wide year column; the rows below
        ' use the same frontFill widths.
        txt = txt & vbCrLf & Space(widestSampleNameDimension + 8) & "T-    Over Off-  Over" & skeletonHeader(1) & vbCrLf & Space(widestSampleNameDimension + 1) & "Corr   Test   lap  set  hang" & skeletonHeader(2)
        If Not sameYear Then txt = txt & "  Year"
        With members(0)
            txt = txt & vbCrLf & .bestCorr_niceName & frontFill(CRound(.bestCorr_Corr, 2), 5, " "c) & _
                            frontFill(CRound(.bestCorr_TTest, 2), 7, " "c) & frontFill(.bestCorr_overlap.ToString, 6, " "c) & _
                            frontFill(.bestCorr_Offset.ToString, 5, " "c)

            ' The overhang depends on the offset. With a negative offset, if years + offset
            ' exceeds refLng the text is "+-" and years - refLng, e.g. years 120, offset -10,
            ' refLng 100 gives "+-20"; otherwise it is "+" and the size of the offset, e.g. years
            ' 80 gives "+10". With a non-negative offset, years + offset - refLng gives "-" and
            ' that number when positive, e.g. years 120, offset 5 gives "-25"; at or below zero
            ' the column stays blank.
            offsetInfo = ""
            LimitOfUnCorrelatedAreaAtStart = .years - .bestCorr_overlap 'a positive number indicating the area of the member that did not enter the correlation! When zero, this bestCorr_member was the longest.

            'years and bestCorr_refLng are the long. of target sample and candidate reference
            'LimitOfUnCorrelatedAreaAtEnd: a positive number indicating the extension (beyond the member's 1st year) of
            '                              the reference which was not correlated. A negative value (dated) time-distances by
            '                              so many years the end of the dated member from the end of the reference.

            If .bestCorr_Offset < 0 Then
                If .years + .bestCorr_Offset > .bestCorr_refLng Then 'reference extends before the end of the member
                    offsetInfo = "+-" & (.years - .bestCorr_refLng).ToString
                Else 'see how far the bestCorr_member extends beyond the ref's end
                    offsetInfo = "+" & (-1 * .bestCorr_Offset).ToString
                End If
            Else    '.bestCorr_offset>=0
                LimitOfUnCorrelatedAreaAtEnd = .years + .bestCorr_Offset - .bestCorr_refLng
                If LimitOfUnCorrelatedAreaAtEnd > 0 Then
                    offsetInfo = "-" & LimitOfUnCorrelatedAreaAtEnd.ToString
                End If

            End If
            txt = txt & frontFill(offsetInfo, 6, " "c)

            ''insertion 20060124
            If selectorsGlobal(7).display Then txt = txt & frontFill(CRound(.bestcorr_skeletonChi2, 0), 6, " "c)
            If selectorsGlobal(8).display Then txt = txt & frontFill(CRound(.bestcorr_skeletonCorrx, 2), 5, " "c)

            If Not sameYear Then txt = txt & frontFill(.bestCorr_Year.ToString, 6, " "c)
            txt = txt & "   " & .bestCorr_comment

        End With
        ' k starts at 1 only to enter the loop. Each pass counts the remaining not-done members
        ' into k, picks the one with the highest key and marks it done, so members come out in
        ' decreasing order, selection-sort style.
        k = 1
        printedEmptyLineAfterDatedMember = False
        YearColumn = Nothing
        If Not sameYear Then
            ' The distribution is built only when best-match years differ; it collects the year
            ' and T-test of every printed row.
            YearColumn = New clsYearDistribution(Me.actualMembers, -99999)
        End If
        Do While k > 0
            k = 0
            hY = -1
            For j = 1 To Me.actualMembers
                If Not members(j).done Then
                    k = k + 1
                    If sameYear Then
                        If members(j).bestCorr_Corr > hY Then
                            hY = members(j).bestCorr_Corr
                            below = j
                        End If
                    Else
                        If members(j).bestCorr_TTest > hY Then
                            hY = members(j).bestCorr_TTest
                            below = j
                        End If
                    End If
                End If
            Next j
            If k > 0 Then
                ' A member below YLimit is still marked done, so the loop moves on without
                ' printing it.
                With Me.members(below)
                    'also a non-dated member is reported in the Condensed Report only if it is over the selected limit
                    'ans: 19990302
                    If .bestCorr_Corr >= YLimit Then

                        ' With mixed years, one empty line is inserted before the first printed
                        ' row whose year differs from slot 0's year; later rows are not grouped
                        ' any further.
                        If Not sameYear And Not printedEmptyLineAfterDatedMember And .bestCorr_Year <> Me.members(0).bestCorr_Year Then
                            txt = txt & vbCrLf
                            printedEmptyLineAfterDatedMember = True
                        End If
                        txt = txt & vbCrLf & .bestCorr_niceName & frontFill(CRound(.bestCorr_Corr, 2), 5, " "c) & _
                                        frontFill(CRound(.bestCorr_TTest, 2), 7, " "c) & _
                                            frontFill(.bestCorr_overlap.ToString, 6, " "c) & _
                                                frontFill(.bestCorr_Offset.ToString, 5, " "c)
                        offsetInfo = ""

                        LimitOfUnCorrelatedAreaAtStart = .years - .bestCorr_overlap
                        ' Same overhang rule as for the heading row.
                        If .bestCorr_Offset < 0 Then
                            If .years + .bestCorr_Offset > .bestCorr_refLng Then 'reference extends before the end of the member
                                offsetInfo = "+-" & (.years - .bestCorr_refLng).ToString
                            Else 'see how far the bestCorr_member extends beyond the ref's end
                                offsetInfo = "+" & (-1 * .bestCorr_Offset).ToString
                            End If
                        Else    '.bestCorr_offset>=0
                            LimitOfUnCorrelatedAreaAtEnd = .years + .bestCorr_Offset - .bestCorr_refLng
                            If LimitOfUnCorrelatedAreaAtEnd > 0 Then
                                offsetInfo = "-" & LimitOfUnCorrelatedAreaAtEnd.ToString
                            End If
                        End If
                        txt = txt & frontFill(offsetInfo, 6, " "c)

                        If selectorDef.p_SkeletonChi2Display Then txt = txt & frontFill(CRound(.bestcorr_skeletonChi2, 0), 6, " "c)
                        If selectorDef.p_SkeletonCorrDisplay Then txt = txt & frontFill(CRound(.bestcorr_skeletonCorrx, 2), 5, " "c)

                        If Not sameYear Then txt = txt & frontFill(.bestCorr_Year.ToString, 6, " "c)
                        ' Rows take their trailing text from decHeader.memberInfo when it is
                        ' present, whereas the heading row uses bestCorr_comment.
                        If .decHeader Is Nothing Then counterarea = 0 Else txt = txt & "   " & .decHeader.memberInfo


                        If Not YearColumn Is Nothing Then
                            YearColumn.saveYearNumber(.bestCorr_Year, .bestCorr_TTest)
                        End If

                    End If
                    .done = True
                End With
                ' Removes the member chosen in this pass from the count; a non-zero value means
                ' more members remain and another pass follows.
                k = k - 1
            End If
        Loop
        ' The year distribution is appended after all rows, only in mixed-year mode.
        If Not YearColumn Is Nothing Then
            zeroDummy = 0
            txt = txt & vbCrLf & YearColumn.yearDistributionForColumn(zeroDummy)
        End If
        txt = txt & vbCrLf
        ' statCollector is optional; when it is supplied, its overall best years are appended
        ' before the <pre> block is closed.
        If Not statCollector Is Nothing Then
            theBestYears = statCollector.overallBestYears
            txt = txt & theBestYears & vbCrLf
        End If
        If Me.preTagIsOpen Then
            txt = txt & vbCrLf & "</pre>"
            Me.preTagIsOpen = False
        End If
        ' The whole report text is handed over in one updateReport call with a refresh request.
        Me.frm.updateReport(txt, treelib.refreshT.MAKEREFRESH, True, False)
        createCondensedReportOfBestMatches = True

ErrorExit:
        If doProtectFromReEntry Then frm.resetOperating()
        Exit Function

ErrorRoutine:
        Resume ErrorExit
    End Function
    ''' <summary>
    ''' Builds the HTML report for the dated position: each active member's correlation, T-test and
    ''' overlap at that position, sorted by decreasing correlation, with its year range taken from
    ''' this collection's dating. Returns False only when slot 0 has no name or the re-entry guard
    ''' is already held.
    ''' </summary>
    Public Function createCondensedReportAsDated(ByVal doProtectFromReentry As Boolean) As Boolean
        'return value indicates "report has been created!"
        Dim txt As String
        Dim k As Integer
        Dim below As Integer
        Dim i, j As Integer
        Dim hY As Single
        Dim YLimit As Single
        Dim oLimit As Integer
        Dim vText As String
        Dim thisYear As Integer
        Dim widestSampleNameDimension As Integer
        Dim YearInterval As String
        Dim endYear As String

        If members(0).bestCorr_niceName Is Nothing Then Exit Function

        If doProtectFromReentry Then
            If frm.operating() Then Exit Function
            frm.setOperating()
        End If
        ' The year in the header comes from the reference chain's dating, while the member year
        ' ranges below use this collection's yearDated.
        thisYear = mdiDendro.refChain.yearDated
        widestSampleNameDimension = members(0).bestCorr_niceName.Length
        oLimit = 9999
        YLimit = 1
        ' Here slot 0 is included in the done reset, so a disabled or unchecked heading member
        ' does not affect the limits.
        For i = 0 To Me.actualMembers
            members(i).done = (members(i).disabled Or members(i).disConnected)
            If Not members(i).done Then
                YLimit = Math.Min(YLimit, members(i).bestcorr_AsDatedCorr)
                oLimit = Math.Min(oLimit, members(i).bestcorr_asDatedOverlap)
            End If
        Next i
        ' As in the best-match report, the clamp to zero leaves out members with a negative
        ' correlation.
        If YLimit < 0 Then YLimit = 0
        txt = Today() & "  " & TimeOfDay & "&nbsp;&nbsp Syrenia CDendro, Algorithm: " & CStr(selectorsGlobal(p_sortBy).algorithmDescript) & _
                "<br>Correlations between available references in " & fullFileName & " and<br>" & vbCrLf & _
                members(0).bestcorr_Info & "<br>dated to " & thisYear.ToString & " with corr >= " & CRound(YLimit, 2) & _
                filterTextForHTML(" and with overlap >= ") & oLimit.ToString

        txt = txt & vbCrLf & "<br>Results sorted according to decreasing correlation coefficient values."

        txt = txt & "<pre>"
        preTagIsOpen = True
        txt = txt & vbCrLf & Space(widestSampleNameDimension + 8) & "  T-  Over" & skeletonHeader(1) & vbCrLf & Space(widestSampleNameDimension + 1) & "Corr   Test   lap" & skeletonHeader(2)
        With members(0)
            txt = txt & vbCrLf & .bestCorr_niceName & frontFill(CRound(.bestcorr_AsDatedCorr, 2), 5, " "c) & _
                        frontFill(CRound(.bestcorr_AsDatedTTest, 2), 7, " "c) & _
                        frontFill(.bestcorr_asDatedOverlap.ToString, 6, " "c)

            ''insertion 20060124
            If selectorsGlobal(7).display Then txt = txt & frontFill(CRound(.bestcorr_skeletonChi2, 0), 6, " "c)
            If selectorsGlobal(8).display Then txt = txt & frontFill(CRound(.bestcorr_skeletonCorrx, 2), 5, " "c)


            txt = txt & "   " & .bestCorr_comment
        End With
        k = 1
        Dim printedEmptyLineAfterDatedMember As Boolean = False
        ' Same selection loop as in the best-match report, keyed only on the correlation at the
        ' dated position.
        Do While k > 0
            k = 0
            hY = -1
            For j = 1 To Me.actualMembers
                If Not members(j).done Then
                    k = k + 1
                    If members(j).bestcorr_AsDatedCorr > hY Then
                        hY = members(j).bestcorr_AsDatedCorr
                        below = j
                    End If
                End If
            Next j
            If k > 0 Then
                With Me.members(below)
                    ' A member is printed only when it is at or above YLimit and has a positive
                    ' overlap at the dated position, so members that do not overlap there are left
                    ' out.
                    If .bestcorr_AsDatedCorr >= YLimit And .bestcorr_asDatedOverlap > 0 Then
                        txt = txt & vbCrLf & .bestCorr_niceName & frontFill(CRound(.bestcorr_AsDatedCorr, 2), 5, " "c) & _
                                            frontFill(CRound(.bestcorr_AsDatedTTest, 2), 7, " "c) & _
                                            frontFill(.bestcorr_asDatedOverlap.ToString, 6, " "c)

                        ''insertion 20060124
                        If selectorsGlobal(7).display Then txt = txt & frontFill(CRound(.bestcorr_skeletonChi2, 0), 6, " "c)
                        If selectorsGlobal(8).display Then txt = txt & frontFill(CRound(.bestcorr_skeletonCorrx, 2), 5, " "c)

                        vText = .memberInfo
                        ' The member's last year is yearDated minus its offset, and its first year
                        ' lies years - 1 before that. Example: yearDated 1990, offset 10 and 50
                        ' years give "1931-1980".
                        YearInterval = (Me.yearDated - .offset - .years + 1).ToString & "-" & (Me.yearDated - .offset).ToString
                        ' CondReportEndYearDisplay chooses where the end year or interval goes:
                        ' omitted, an 8-wide end-year column, a 12-wide interval column, or the
                        ' interval appended after the member info.
                        Select Case CondReportEndYearDisplay
                            Case treelib.CondReportEndYearDisplayT.eNOENDYEAR
                                txt = txt & "  " & vText
                            Case treelib.CondReportEndYearDisplayT.eENDYEARINCOLUMN
                                endYear = (Me.yearDated - .offset).ToString
                                txt = txt & frontFill(endYear, 8, " "c) & "  " & vText
                            Case treelib.CondReportEndYearDisplayT.eENDYEARRINTERVALCOLUMN
                                txt = txt & frontFill(YearInterval, 12, " "c) & "  " & vText
                            Case treelib.CondReportEndYearDisplayT.eENDYEARINTERVALEXTENDSCOMMENT
                                txt = txt & "  " & vText & "  " & YearInterval
                        End Select
                    End If
                    .done = True
                End With
                k = k - 1
            End If
        Loop

        txt = txt & vbCrLf & vbCrLf

        If preTagIsOpen Then
            txt = txt & "</pre>"
            preTagIsOpen = False
        End If
        Me.frm.updateReport(txt, treelib.refreshT.MAKEREFRESH, True, False)
        If doProtectFromReentry Then frm.resetOperating()
        createCondensedReportAsDated = True
    End Function
    ''' <summary>
    ''' Returns True only when a target collection exists, it is a different collection from this
    ''' one and, if withCrossCorrMsg is set, the target already has at least one good member. Each
    ''' failed condition shows its own explanation instead.
    ''' </summary>
    Public Function addMembersConditionOK(ByVal withCrossCorrMsg As Boolean) As Boolean
        Dim targCollection As dendroCollection

        targCollection = getTargetCollection()
        If targCollection Is Nothing Then
            MsgBox("Please, first select another collection as the target!")
        ElseIf targCollection Is Me Then
            MsgBox("This is the TARGET collection. Please click the collection where members are copied FROM!")
        ElseIf withCrossCorrMsg And targCollection.goodMembers = 0 Then
            MsgBox("There should be at least one checked member as an initial ""seed"" in the target collection for this command to work!" & vbCrLf & vbCrLf & _
                   "We recommend you to run a cross correlation to find a member which matches several other members" & vbCrLf & _
                   "and then use that member as a starting point for building the target collection." & vbCrLf & _
                   "Use the Find best cc-button!" & vbCrLf & vbCrLf & _
                   "If this is a collection based on more than one stem, then avoid to have more than one member" & vbCrLf & _
                   "of each same stem checked during this ""sort out"" to avoid finding a pair from the same stem!" & vbCrLf & _
                   "E.g. use the menu command ""Collections/Uncheck handling/Uncheck members marked as SameStem (x)""", _
                   MsgBoxStyle.OkOnly, "Add best members to target collection")
        Else
            addMembersConditionOK = True
        End If
    End Function
    ''' <summary>
    ''' Returns True when a target collection exists and is not this collection; otherwise it shows
    ''' a message and returns False.
    ''' </summary>
    Private Function seeThatThisIs_NOT_Target() As Boolean
        Dim targCollection As dendroCollection

        'see that there is a target collection
        targCollection = getTargetCollection()
        If targCollection Is Nothing Then
            MsgBox("Please, first select another collection as the target!")
            Exit Function
        End If

        'see that this collection is not the target
        If targCollection Is Me Then
            MsgBox("THIS is the TARGET collection.")
            Exit Function
        End If
        seeThatThisIs_NOT_Target = True
    End Function
    ''' <summary>
    ''' Unchecks (sets disConnected on) active members of this collection that the target already
    ''' holds, and returns how many were unchecked. eUNCHECKALREADYINTARGET matches the identity or
    ''' its cropped form. eUNCHECKALREADYINTARGETIFSAMEENDYEAR matches only the exact identity, and
    ''' only when the member is dated and its end year here equals the one in the target. Any other
    ''' mode, a missing target, or this collection being the target returns 0 without changes.
    ''' </summary>
    Public Function uncheckMembersAlreadyInTargetCollection(ByVal memberHandling As treelib.eMembersHandling) As Integer
        ''routine do not work (and alters?) if this collection is the target

        Dim targCollection As dendroCollection

        Dim unchecked As Integer

        Dim j As Integer
        Dim mmb As memberFile

        Dim targetEndYear As Integer


        If memberHandling <> treelib.eMembersHandling.eUNCHECKALREADYINTARGET _
                And memberHandling <> treelib.eMembersHandling.eUNCHECKALREADYINTARGETIFSAMEENDYEAR Then
            'exit routine: return 0 disconnected members!
            Exit Function

        ElseIf Not seeThatThisIs_NOT_Target() Then
            'do not alter target collection: return 0 disconnected members!
            Exit Function

        Else     'this collection is not target
            targCollection = getTargetCollection()
            unchecked = 0

            'disconnect members which are already in target collection
            j = 0
            targetEndYear = 0
            ' With an empty target nothing is compared, the check boxes are not refreshed and the
            ' function returns 0.
            If targCollection.memberCount > 0 Then
                For j = 1 To Me.actualMembers
                    mmb = Me.members(j)
                    If Not mmb.disabled And Not mmb.disConnected Then
                        ' Example for the end-year mode: member X1, dated here to end in 1850, is
                        ' unchecked when the target's X1 also ends in 1850. It stays checked if
                        ' the target's X1 ends in 1852, or is undated there so that targetEndYear
                        ' is 0.
                        If memberHandling = treelib.eMembersHandling.eUNCHECKALREADYINTARGET Then
                            If targCollection.memberAlreadyInTarget(mmb.memberIdent, True, targetEndYear) Then
                                Me.members(j).disConnected = True
                                unchecked = unchecked + 1
                            End If
                        ElseIf targCollection.memberAlreadyInTarget(mmb.memberIdent, False, targetEndYear) AndAlso _
                                Me.members(j).dated AndAlso Me.members(j)(Me) = targetEndYear Then
                            Me.members(j).disConnected = True
                            unchecked = unchecked + 1
                        End If

                    End If
                Next j
                ' The check boxes are refreshed from the changed flags and the members recounted
                ' only after all flags are set.
                updateCheckBoxes()

                updNumberOfMembers()

                Return unchecked 'disconnected members
            End If
        End If
    End Function
    ''' <summary>
    ''' Re-checks (clears disConnected on) every non-disabled member whose identity equals, or
    ''' shares a stem with, a member of the target, and returns their count. If this collection is
    ''' the target, the operator is asked to confirm; each member then matches itself, so every
    ''' non-disabled member is checked. Returns 0 when there is no target, on Cancel, or when the
    ''' target is empty.
    ''' </summary>
    Public Function checkMembersWith_SameStem_AlreadyInTargetCollection() As Integer
        Dim action As Integer
        Dim targCollection As dendroCollection

        Dim checked As Integer

        Dim j As Integer
        Dim mmb As memberFile

        targCollection = getTargetCollection()
        If targCollection Is Nothing Then
            MsgBox("Please, first select a collection as the target!")
            Exit Function
        End If

        'see that this collection is not the target
        If targCollection Is Me Then
            action = MsgBox("Warning: THIS is the target collection! Continue anyhow?" & vbCrLf & _
                                   "In this case the command means: ""Check all multi-radii members!""", MsgBoxStyle.OkCancel, _
                                   "Check members with a same stem already in target collection")
        End If

        ' action keeps its default 0 when no question was asked, which differs from Cancel, so the
        ' command then proceeds.
        If action <> MsgBoxResult.Cancel Then
            checked = 0

            'check members which are with same stem already in target collection
            j = 0
            If targCollection.memberCount > 0 Then
                For j = 1 To Me.actualMembers
                    mmb = Me.members(j)
                    If Not mmb.disabled Then
                        If targCollection.memberofSameStemAlreadyInTarget(mmb.memberIdent) Then
                            Me.members(j).disConnected = False
                            checked = checked + 1
                        End If
                    End If
                Next j
                updateCheckBoxes()

                updNumberOfMembers()

                checkMembersWith_SameStem_AlreadyInTargetCollection = checked
            End If
        End If
    End Function
    ''' <summary>
    ''' Unchecks active members shorter than parameters.p_minOverlap, reports the result in an
    ''' OK/Cancel box, and returns True only if the box was not cancelled and at least one checked
    ''' member remains. Example: with a limit of 30 and active lengths 25, 40 and 60, one member is
    ''' unchecked and two stay checked, and the function returns True unless Cancel is clicked. Any
    ''' runtime error returns False.
    ''' </summary>
    Public Function uncheckTooShortSamples(ByVal doSayMsg As Boolean) As Boolean 'returns true when command has run
        Dim unChecked As Integer
        Dim TheLimit As Integer
        Dim msg As String
        Dim ans As Integer
        Dim wasCancelled As Boolean

        Dim counterwasChecked As Integer
        Dim i As Integer

        msg = ""
        On Error GoTo ErrorManagement
        TheLimit = parameters.p_minOverlap

        counterwasChecked = 0
        For i = 1 To Me.actualMembers
            If Not members(i).disabled And Not members(i).disConnected Then
                If members(i).years < TheLimit Then
                    members(i).disConnected = True
                    unChecked = unChecked + 1
                Else
                    counterwasChecked = counterwasChecked + 1
                End If
            End If
        Next i
        ' A message always appears when something was unchecked; when nothing was, it appears only
        ' if doSayMsg is set. With no message shown, wasCancelled stays False.
        If unChecked > 0 Then
            updateCheckBoxes()
            updNumberOfMembers()
            msg = unChecked & " samples unchecked because shorter than minimum overlap of " & TheLimit & " years." & vbCrLf & _
                        counterwasChecked & " samples still checked."
        ElseIf doSayMsg Then
            If counterwasChecked > 0 Then
                msg = "All " & counterwasChecked & " checked samples are longer or equal to minimum overlap"
            Else
                msg = "There are no checked samples longer than or equal to minimum overlap!"
            End If
        End If
        If msg <> "" Then
            ans = MsgBox(msg, MsgBoxStyle.OkCancel)
            wasCancelled = CBool(ans = MsgBoxResult.Cancel)
        End If
        Return Not wasCancelled And CBool(counterwasChecked > 0)

ErrorExit:
        Exit Function

ErrorManagement:
        GoTo ErrorExit
    End Function
    Public Sub disConnectMembersWithZerovalues()
        ''added 20080228
        ''recalculate offsets and unchecks members if there are no correlated years within the choosen minimum correlation overlap
        ''before maxy offsets were calculated
        Me.recalculateOffsets(True)
        ' zeroValues is read only after the offsets were recalculated above. Each non-disabled
        ' member with a positive count is unchecked, and no member is re-checked here.
        Dim i As Integer
        For i = 1 To actualMembers
            With Me.members(i)
                If Not .disabled And .zeroValues > 0 Then
                    .disConnected = True
                End If
            End With
        Next i
        Me.updateCheckBoxes()
        updNumberOfMembers()
    End Sub
    ''' <summary>
    ''' Unchecks every member flagged sameStem without testing whether it is disabled, then
    ''' refreshes the check boxes and the member count.
    ''' </summary>
    Public Sub uncheckSameStemMarkedMembers()
        Dim i As Integer
        For i = 1 To actualMembers
            With Me.members(i)
                If .sameStem Then 'assumes not disabled!
                    .disConnected = True
                End If
            End With
        Next i
        Me.updateCheckBoxes()
        updNumberOfMembers()
    End Sub

End Class
