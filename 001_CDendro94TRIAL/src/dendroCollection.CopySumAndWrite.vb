' Copies active members of this tree-ring collection into a target collection at a chosen year
' position, keeps the header's first and last years in step with the members, and writes members
' or averaged per-family stems through writeMemberFile and writeEncodedInfo. A member is active
' when it is neither disabled nor disConnected, and every loop here walks members(1) to
' members(actualMembers) with that test. A member's last year is yearDated - offset and its first
' year is that minus years plus 1. sumCollectionByStem consumes members by setting disConnected as
' it writes them, and reNumberCheckedMembers only fills newCoreId, which writeMemberFile then
' prefers as the written identifier. addMemberFile loads one member's ring data into the stem
' cache and merges its dating into the collection's.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports WindowsControlLibrarySyrenia1

Partial Friend Class dendroCollection

    ''' <summary>
    ''' Adds every active member of this collection to the collection returned by
    ''' getTargetCollection and returns how many were added. The result is 0 when there is no
    ''' target, no active member, or an error. cancelled is set when the operator cancels the offset
    ''' dialog or the per-member legality check.
    ''' </summary>
    Public Function copyCollectionMembersToTargetCollection(ByRef cancelled As Boolean, _
                                                            ByVal datedAdditionIfPossible As Boolean, _
                                                            ByVal updateView As Boolean, _
                                                            ByVal askOperator As Boolean) As Integer
        On Error GoTo err_

        Dim i As Integer
        Dim N As Integer
        Dim addingOffset As Integer
        Dim datedMembers As Integer
        Dim ofs As Integer
        Dim added As Integer
        Dim targetColl As dendroCollection

        Dim sF As Boolean
        Dim aO As Integer
        Dim cummBadDating As Boolean '(All member is older or younger than year 0 when aO is applied.
        Dim cancelAdding As Boolean
        Dim legalYesToAll As Boolean

        Dim tOC As Integer
        Dim oKt As Integer
        Dim fc As Integer

        Dim coreIdUsed As String
        Dim fnd As String
        Dim ix As Integer

        cancelled = False

        targetColl = getTargetCollection()
        If targetColl Is Nothing Then Exit Function

        'Get time info for all members!
        With targetColl
            ' Both collections refresh their offsets first, so the offset and dating values read
            ' below match the current members.
            .recalculateOffsets(False)
        End With

        With Me
            .recalculateOffsets(False)

            N = targetColl.numberOfMembers

            ' Starts at a sentinel so that the loop leaves the smallest offset of the active
            ' members, i.e. the youngest one.
            addingOffset = 99999

            For i = 1 To .actualMembers
                With .members(i)
                    If Not .disConnected And Not .disabled Then
                        ofs += 1

                        If .dated Then datedMembers += 1
                        addingOffset = Min(addingOffset, .offset)
                    End If

                End With
            Next i

            If ofs = 0 Then Exit Function

            ' Picks the target offset oKt that the youngest member should land on. A correlated
            ' ring chain gives the matched offset. Otherwise, when both collections are dated, the
            ' year gap is used. Example: target dated 2010, this collection 2000, addingOffset 3
            ' gives oKt = 13.
            If Me.myRingchain IsNot Nothing AndAlso Me.myRingchain.correlated Then
                oKt = Me.myRingchain.matchedAtOffset
            ElseIf dated And targetColl.dated Then
                'Given that we are looking at the dating (not the rings)
                'we should find the offset in the target collection that
                'corresponds to the year we are adding to.
                oKt = targetColl.yearDated - yearDated + addingOffset
            Else
                oKt = 0
            End If

            sF = False

            Dim am As frmOffset.eAddNewMemberCommand
            ' Stays at the cancelled value when datedAdditionIfPossible is False. In that case no
            ' Case below matches and ix keeps its value, so every member is added at 0.
            am = frmOffset.eAddNewMemberCommand.eAddNewMemberCancelled

            If datedAdditionIfPossible Then
                If askOperator Then
                    useWaitCursorReset()
                    ' The dialog may change addingOffset, oKt and sF by reference and returns the
                    ' placement mode.
                    am = My.Forms.frmOffset.getOffsetForMembers(targetColl, Me, addingOffset, oKt, sF)

                    If am = frmOffset.eAddNewMemberCommand.eAddNewMemberCancelled Then
                        cancelled = True
                        Exit Function
                    End If
                Else
                    ' Without the dialog the youngest member goes to oKt and the rest keep their
                    ' spacing. sF marks that the undated target may take this collection's dating.
                    If Not targetColl.dated Then
                        'The member collection is not yet dated. Do not permitt adding of dated members
                        sF = True
                    End If

                    am = frmOffset.eAddNewMemberCommand.eAddNewMembersYoungestAtOffset
                End If
            Else
                oKt = 0
            End If

            aO = oKt

            fnd = ""

            ' Gives the undated target a dating that puts the youngest member's year at offset aO.
            ' Example: yearDated 2000, addingOffset 3, aO 0 gives a target yearDated of 1997.
            If sF And Not targetColl.dated And dated Then
                'A collection, not dated, is given the
                'dating of this collection
                targetColl.yearDated = yearDated - addingOffset + aO
                'No more to do here: Adding the members will automatically set datings
                targetColl.dated = True
            End If

            ' legalYesToAll and cancelAdding are passed by reference into every legalToAdd2 call,
            ' so an answer given for one member carries over to the following members.
            legalYesToAll = False

            Dim thisLegal As Boolean
            thisLegal = False

            useWaitCursorSet()
            For i = 1 To .actualMembers
                thisLegal = False
                With .members(i)
                    If Not .disabled And Not .disConnected Then
                        Select Case am
                            ' Places every member at the same offset aO.
                            Case frmOffset.eAddNewMemberCommand.eAddNewMembersAtOffset
                                ix = aO
                            Case frmOffset.eAddNewMemberCommand.eAddNewMembersYoungestAtOffset
                                ' Keeps the members' spacing relative to the youngest. Example: aO
                                ' 13, addingOffset 3, offsets 3 and 7 give ix 13 and 17.
                                ix = aO + .offset - addingOffset
                            Case frmOffset.eAddNewMemberCommand.eAddNewMembersAsDated
                                ' Converts the member's last year into the target's offset scale.
                                ' Example: yearDated 2000, offset 3 gives year 1997, and a target
                                ' dated 2010 gives ix 13, which matches the youngest-at-offset
                                ' example.
                                tOC = yearDated - .offset
                                ix = targetColl.yearDated - tOC
                        End Select

                        ' A negative ix means the member reaches past the target's offset 0. This
                        ' is remembered so that offsets are recalculated after adding.
                        If ix < 0 Then
                            'One sample extends before the first year of the collection
                            cummBadDating = True

                        End If

                        fc = 0
                        ' fc is reset before each legality check. A False result skips only this
                        ' member unless cancelAdding was set.
                        If targetColl.legalToAdd2(Me.fullFileName, .memberIdent, fc, cancelAdding, True, legalYesToAll, thisLegal) Then
                            If .coreId = "" Then
                                'Try to recover from mdb read:
                                coreIdUsed = removePath(.fName, fnd)
                                N = 1
                                coreIdUsed = scantoLastOf(coreIdUsed, N, ".")
                            Else
                                coreIdUsed = .coreId
                            End If

                            'Adding the member file
                            targetColl.acceptNextMemberOfMine(Me.members(i), ix)
                            ' The member is handed over with its computed position ix. The
                            ' target's own methods derive its dating from that position.
                            added = added + 1
                        End If
                    End If
                End With
                ' A cancel in the legality dialog stops adding; members already added remain in
                ' the target.
                If cancelAdding Then Exit For
            Next i

            If added > 0 Then
                ' After negative positions the target recalculates offsets and datings in full.
                ' Otherwise only its list view is refreshed, and only when updateView is True.
                If cummBadDating And updateView Then
                    'Extract the dating year for the dated members!
                    targetColl.recalculateOffsets(True)
                ElseIf updateView Then
                    targetColl.updateListView()
                End If

                targetColl.frm.upd_Caption()
                ' Any addition marks the target form as unsaved and refreshes its caption.
                targetColl.frm.formInfo.unSaved = True
            End If
        End With

        copyCollectionMembersToTargetCollection = added

        If cancelAdding Then
            cancelled = True
        End If

        My.Forms.mdiDendro.enableMenues()

' Both the normal path and the error path fall through this label, so the wait cursor is reset
' either way. An error skips the menu re-enable and leaves the result at 0.
err_:

        useWaitCursorReset()
    End Function
    ''' <summary>
    ''' Returns True only for a dated collection, after passing the active members' year span to the
    ''' header. yearsUpdated reports what updateDecHeaderYears returned.
    ''' </summary>
    Public Function tryUpdateStartAndEndYearOfHeader(ByRef yearsUpdated As Boolean) As Boolean
        'Check range of years
        yearsUpdated = False

        If dated Then
            Dim first As Integer
            Dim last As Integer

            Dim i As Integer

            ' Sentinels, which reach the header unchanged when no member is active.
            first = 99999
            last = -99999
            For i = 1 To actualMembers
                With members(i)
                    If Not .disabled And Not .disConnected Then
                        ' Example: yearDated 2000 with a member at offset 10 and 50 years gives
                        ' last 1990 and first 1941.
                        last = Max(last, yearDated - .offset)
                        first = Min(first, yearDated - .offset - .years + 1)
                    End If
                End With
            Next i
            yearsUpdated = decHeader.updateDecHeaderYears(first, last)

            tryUpdateStartAndEndYearOfHeader = True
        End If

    End Function
    ''' <summary>
    ''' Writes the collection grouped by familyId. A family with a single member is written from its
    ''' own file, and only when sumByStem asks for all data. A family with several members is read
    ''' ring by ring, averaged into one new member named after the family, and written when at least
    ''' 5 positions carry data. Every processed member is set disConnected, which shrinks the active
    ''' set and ends the outer loop.
    ''' </summary>
    Private Sub sumCollectionByStem(ByVal filNo As Integer, ByVal fType As fileTypeT, _
                                        ByRef wasAdded As Integer, ByVal commentsWriting As eCommentWriting, _
                                        ByRef someComment As Boolean, ByVal txtFilNo As Integer, ByRef requestListViewUpdate As Boolean, _
                                        ByVal sumByStem As eSumByStem)
        On Error GoTo err_
        Dim dataStemFound As Integer
        Dim first As Boolean
        Dim allData As Boolean
        Dim coreId As String
        Dim coreIdUsed As String
        Dim coreIdFound As String
        Dim SEARCHOffset As Integer
        Dim samples As Integer
        Dim i As Integer
        Dim j As Integer
        Dim ix As Integer
        Dim member As memberFile
        Dim mch As ringChain
        Dim sumChain As ringChain
        Dim stemHeader As clsTextBlock
        Dim nrOfSamples() As Integer
        Dim j1 As Integer
        Dim nDF As Integer
        Dim oK As Boolean
        Dim cancelled As Boolean
        Dim errMsg As String
        Dim bigList As String
        Dim longestcoreId As String


        'Loop through the members. Finds the first member not previously included in any family grouping. Search for members of that family
        SEARCHOffset = 0
        j = 0
        coreId = ""
        coreIdFound = ""
        coreIdUsed = ""
        cancelled = False
        oK = False
        errMsg = ""
        nDF = 0
        stemHeader = New clsTextBlock(New clsTextBlockKeys)
        longestcoreId = ""
        first = False
        ' allData keeps positions covered by one sample and writes single-member families.
        ' Otherwise positions need two or more samples and single members are skipped.
        allData = sumByStem = eSumByStem.eSUMBYSTEMALLDATA

        someComment = False

        Do
            ' Each pass takes the first still-active member as the base of the next family.
            dataStemFound = -1
            For i = 1 To Me.actualMembers
                With members(i)
                    If Not .disabled And Not .disConnected Then
                        'An active row
                        dataStemFound = i
                        Exit For
                    End If
                End With
            Next i

            If dataStemFound = -1 Then Exit Do 'No more

            'Found the first member!
            'this is the base of the data stem, init the offset
            coreIdUsed = ""
            samples = 0
            'Another member was found not previously added to a family!
            SEARCHOffset = members(dataStemFound).offset 'init the offset
            ' j starts as the base's end position, offset plus years, and grows to the family's
            ' furthest end.
            j = members(dataStemFound).offset + members(dataStemFound).years

            For i = dataStemFound To Me.actualMembers
                With members(i)
                    'Look for the same family
                    If Not .disabled And Not .disConnected And (members(dataStemFound).familyId = .familyId) Then
                        'Found one sample with the same id
                        'Inc nr of samples with this family name
                        samples = samples + 1
                        'Find first year this family was set to be included
                        SEARCHOffset = Min(SEARCHOffset, .offset)
                        ' j becomes the summed stem's length. It covers ix + years for every
                        ' sample once the smallest offset is subtracted below.
                        j = Max(j, .offset + .years)
                    End If
                End With
            Next i
            ' j becomes the stem length measured from the family's smallest offset. Example:
            ' offsets 2 and 5, 10 years each: j = max(12, 15) - 2 = 13.
            j = j - SEARCHOffset
            If samples = 1 Then
                coreId = ""
                coreIdFound = ""

                member = members(dataStemFound)

                ' With a Nothing ring chain, writeMemberFile reads this member from its own file.
                If allData Then
                    If first Then
                        PrintLine(filNo, "")
                        first = False
                    End If
                    If Not Me.writeMemberFile(Nothing, member, Nothing, 1, filNo, coreId, coreIdFound, cancel:=cancelled, yesToAll:=oK, fType:=fType, tabArray:=Nothing, errMsg:=errMsg, _
                            woodType:=seasonWoodTypeT.eFULLRING, cropInfo:=Nothing, _
                            withRingComments:=False, commentsWriting:=commentsWriting) Then
                        nDF = nDF + 1
                    End If

                    ' For Heidelberg output a blank line is printed before the next written stem.
                    If fType = fileTypeT.HEIDELBERG Then first = True

                End If

                ' Disconnected even when it is not written, so the outer loop moves on.
                member.disConnected = True

            Else
                'group these
                member = New memberFile

                ' One text block is cleared and reused as the header of every summed stem.
                stemHeader.clearPropertyvalues()
                member.decHeader = stemHeader

                With member
                    .familyId = members(dataStemFound).familyId
                    ' The family id serves as core id and identity of the summed member.
                    .coreId = .familyId
                    .memberIdent = .coreId
                    .offset = SEARCHOffset
                    .years = j
                    .fType = fType

                    sumChain = New ringChain()
                    ' The arrays are indexed 1 to years, and index 0 goes unused.
                    ReDim sumChain.Rwidth(.years)
                    ReDim nrOfSamples(.years)

                    sumChain.rings = .years
                End With

                'Loop through all members
                For i = dataStemFound To Me.actualMembers
                    With members(i)
                        'Look for the same family
                        If Not .disabled And Not .disConnected And (members(dataStemFound).familyId = .familyId) Then
                            'Found one sample with the same id

                            mch = My.Forms.mdiDendro.mkRingchain(.fName, .fType, 1, .coreId, False, False, Me, True)
                            ' The member's stored ring count is corrected to what the file now
                            ' holds, which flags a list view refresh and an unsaved form.
                            If mch.years <> .years Then
                                'Update the years
                                .years = mch.years
                                requestListViewUpdate = True

                                If frm IsNot Nothing Then
                                    frm.formInfo.unSaved = True
                                End If
                            End If

                            If commentsWriting = eCommentWriting.eWRITECOMMENTTODATAFILE Or commentsWriting = eCommentWriting.eWRITECOMMENTTOTXT Then
                                ' Each sample's header is appended to the stem header, so comments
                                ' of all family members are written with the stem.
                                member.decHeader.addTextBlock(.decHeader)
                            End If

                            'Position of this sample within the data stem
                            ix = .offset - SEARCHOffset
                            'Sum up the data stem
                            For j = 1 To .years
                                ' ix is the sample's shift within the stem. In the example above,
                                ' the sample at offset 2 fills positions 1 to 10 and the one at
                                ' offset 5 fills 4 to 13.
                                sumChain.Rwidth(ix + j) += mch.Rwidth(j)
                                nrOfSamples(ix + j) += 1
                            Next j

                            ' Marks the sample as consumed by this stem.
                            .disConnected = True
                        End If

                    End With
                Next i

                'Average the summed data stem
                j1 = 0
                For j = 1 To member.years
                    If nrOfSamples(j) > 0 Then
                        ' Positions with a single sample are zeroed unless allData. In the
                        ' example, positions 4 to 10 are averaged over 2 and the rest become 0,
                        ' giving j1 = 7.
                        If allData Or nrOfSamples(j) >= 2 Then
                            'Use it
                            sumChain.Rwidth(j) = sumChain.Rwidth(j) / nrOfSamples(j)
                            j1 = j1 + 1
                        Else
                            sumChain.Rwidth(j) = 0
                        End If
                    End If
                Next j

                ' Fewer than 5 usable positions drops the stem. The family's members are already
                ' disconnected, so the loop continues with the next family.
                If j1 >= 5 Then
                    bigList = coreIdUsed

                    If first Then
                        PrintLine(filNo, "")
                        first = False
                    End If
                    ' The local coreIdFound receives the identifier that writeMemberFile actually
                    ' wrote.
                    If Not Me.writeMemberFile(Nothing, member, sumChain, 1, filNo, member.coreId, coreIdFound, cancel:=cancelled, yesToAll:=oK, fType:=fType, tabArray:=Nothing, errMsg:=errMsg, _
                                    woodType:=seasonWoodTypeT.eFULLRING, cropInfo:=Nothing, _
                                    withRingComments:=False, commentsWriting:=commentsWriting) Then
                        nDF = nDF + 1
                        ' A cancel chosen inside writeMemberFile ends the whole write at once,
                        ' without the summary messages.
                        If cancelled Then Exit Sub
                    Else
                        ' wasAdded counts the summed stems written here, and the caller's running
                        ' count is added to.
                        wasAdded = wasAdded + 1
                        ' Identifiers that came out different from the member's core id are
                        ' collected for the message shown at the end.
                        If member.coreId <> coreIdFound Then
                            longestcoreId = longestcoreId & "" & member.coreId & " -> " & coreIdFound & vbCrLf
                        End If

                        If fType = fileTypeT.HEIDELBERG Then first = True
                    End If

                Else
                    'Too few samples for a summation/average.
                    'Do not write the root member
                    Continue Do
                End If

            End If

            ' Encoded comments follow each written stem, to the data file or to the separate text
            ' file, and are not written for Heidelberg output.
            If fType <> fileTypeT.HEIDELBERG Then
                If commentsWriting = eCommentWriting.eWRITECOMMENTTODATAFILE Then
                    someComment = someComment Or writeEncodedInfo(member.decHeader, commentsWriting, filNo, coreIdFound)
                ElseIf commentsWriting = eCommentWriting.eWRITECOMMENTTOTXT Then
                    someComment = someComment Or writeEncodedInfo(member.decHeader, commentsWriting, txtFilNo, coreIdFound)
                End If
            End If

        Loop

        If nDF > 0 Then
            MsgBox(nDF.ToString & " could not be written!")
        End If
        If wasAdded = 0 Then
            MsgBox("No member could be added!")
        End If

        If longestcoreId <> "" Then
            MsgBox("The name of the following members have been truncated: " & vbCrLf & longestcoreId)
        End If

        Exit Sub

err_:
        ' Errors with an empty description end the routine without a message.
        If Err.Description() <> "" Then
            MsgBox("Error in sumCollectionByStem:" & vbCrLf & Err.Description, MsgBoxStyle.OkOnly)
        End If
    End Sub
    ''' <summary>
    ''' Gives every active member a new six-character identity from an operator prefix and an
    ''' ascending number, stored in newCoreId. The loop repeats the prompt until the number range
    ''' can hold all active members. An empty answer or an unparsable name leaves the members
    ''' untouched.
    ''' </summary>
    Public Sub reNumberCheckedMembers()
        Dim i As Integer

        Dim total As Integer
        Dim newName As String
        Dim alphabetic As String
        Dim firstOrderal As Integer
        Dim ordinals As Integer
        Dim rOrdinal As Integer

        Dim newcoreId As String
        Dim fillNr As Integer

        Dim Ix As Integer
        Dim member As memberFile

        Do

            ' total counts the active members, which all need a new name.
            total = 0
            'Get the gross value and interrupt if there is not enough place for new numbering!
            For i = 1 To actualMembers
                member = members(i)
                With member
                    If Not .disabled And Not .disConnected Then
                        total = total + 1
                    End If
                End With
            Next i

            newName = InputBox("Do not forget to first copy file names to comments if appropriate!(Collections/Comment handling...)" & vbCrLf & vbCrLf & _
                               "Specify name of first member (sample), use 6 characters ending with a number e.g. 001001, XYZ001", "ReNumber member identities", "")

            If newName = "" Then
                Exit Sub
            End If

            alphabetic = ""
            firstOrderal = 0
            ordinals = 0

            If extractTrailingNumber(newName, alphabetic, firstOrderal, ordinals) Then
                ' The first number plus total - 1 must not exceed ordinals. Otherwise the prompt
                ' is shown again.
                If firstOrderal + total - 1 <= ordinals Then
                    'new system can take additional id's
                    Exit Do
                End If
                ' Again
                MsgBox("With that number there is not place to create names for " & total.ToString & " samples!")
                newName = ""
            Else
                Exit Sub
            End If
        Loop

        'Designate the ordinal used for the first inserted name
        rOrdinal = firstOrderal
        newcoreId = ""
        ' fillNr is the digit width left in a six-character name after the prefix. XYZ001 gives
        ' prefix XYZ and 3 digits, so the numbering runs XYZ001, XYZ002 and so on.
        fillNr = 6 - alphabetic.Length
        For Ix = 1 To actualMembers
            member = members(Ix)
            With member
                If Not .disabled And Not .disConnected Then
                    .newCoreId = alphabetic & Mathlib.frontFill(rOrdinal.ToString, fillNr, "0"c)
                    rOrdinal = rOrdinal + 1
                End If
            End With
        Next Ix

        updateListView()
    End Sub
    ''' <summary>
    ''' Writes one member, either as a column into tabArray (tabular and marker formats) or as a
    ''' decadal sample to fileNo. It returns the writer's result, or False on every refusal. When rc
    ''' is Nothing the ring chain is read from the member's file. cancel tells the caller to stop.
    ''' yesToAll suppresses the dating-mismatch warning on later calls.
    ''' </summary>
    Private Function writeMemberFile(ByVal fileDecHeader As clsTextBlock, _
                                     ByVal member As memberFile, _
                                     ByVal rc As ringChain, _
                                     ByRef level As Integer, _
                                     ByVal fileNo As Integer, _
                                     ByRef coreIdFound As String, _
                                     ByRef coreIdUsed As String, _
                                     ByRef cancel As Boolean, _
                                     ByRef yesToAll As Boolean, _
                                     ByRef fType As fileTypeT, _
                                     ByRef tabArray() As String, _
                                     ByRef errMsg As String, _
                                     ByVal woodType As seasonWoodTypeT, _
                                     ByVal cropInfo As collectionCropInfoT, _
                                     ByVal withRingComments As Boolean, _
                                     ByVal commentsWriting As eCommentWriting) As Boolean
        'Print the single trace at the given level in the next available column (count)

        Static defDecHeader As New clsTextBlock(New clsTextBlockKeys)

        Dim detrending As eDetrended
        Dim tmp As String
        Dim coreId As String
        Dim pDecHeader As clsTextBlock
        Dim memberIdent As String
        Dim thisName As String
        Dim useCommentsWriting As Boolean
        Dim kiL As Boolean

        kiL = False

        On Error GoTo err_

        cancel = False
        errMsg = ""

        ' Collection files nested inside a collection cannot be written this way.
        If say_ftype(member.fName) = fileTypeT.FILTYPE Then
            MsgBox("Cannot handle collection files (.fil) inside the collection file when writing Decadal!")
            Exit Function
        End If

        If rc Is Nothing Then
            If Not lookfile(member.fName) Then
                ' A missing file asks the operator. Cancel sets cancel, and either answer skips
                ' this member with a False result.
                If MsgBox("Trying to read " & member.coreId & " from the file " & member.fName & vbCrLf & "before writing that member, though that file does not exist any longer at that path! You might have deleted it, renamed it or moved it elsewhere!", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    cancel = True
                End If
                Exit Function
            End If

            rc = My.Forms.mdiDendro.mkRingchain(member.fName, member.fType, level, member.coreId, False, False, Me, True)

            If rc Is Nothing Then
                Call MsgBox("Cannot lookup " & member.coreId & " in " & member.fName)
                Exit Function
            End If

            kiL = True

            ' The stored ring count follows the file's current contents.
            If rc.years() <> member.years Then
                'Update the years
                member.years = rc.years()
            End If

            ' Detrending is applied only when detrended full rings were requested.
            If woodType = seasonWoodTypeT.eFULLRINGDETRENDED Then
                detrending = deTrendRingWidths()
                rc.selectDeTrendForRW(detrending)
            End If
        End If

        If rc Is Nothing Then
            cancel = (MsgBoxResult.No = MsgBox("Continue?", MsgBoxStyle.YesNo))
            Exit Function
        End If

        ' Without any dating there are no years to write, so the member is skipped and Cancel in
        ' the message stops the caller.
        If Not rc.dated And Not Me.dated Then
            tmp = MsgBox("The sample file " & member.fName & " is not dated!" & vbCrLf & _
                          "Neither the collection " & Me.fullFileName & " is dated!" & vbCrLf & _
                          "Therefore that sample file cannot be written in Decadal (or tabular) format!", MsgBoxStyle.OkCancel)
            If tmp = CStr(MsgBoxResult.Cancel) Then cancel = True

            Exit Function
        ElseIf Me.dated And rc.dated Then
            ' A consistent dating means sample year plus offset equals the collection year.
            ' Example: collection 2000, offset 10, sample dated 1990.
            If rc.yearDated + member.offset = Me.yearDated Then
                ' That is ok
            ElseIf yesToAll Then
                ' That is ok

            Else
                'Warning, sample is dated to a different year than by the input collection file
                thisName = member.fName & IIf(member.coreId <> "", ":" & member.coreId, "").ToString
                My.Forms.frmMsg.msg("Warning: The collection member " & vbCrLf & thisName & vbCrLf & " is itself dated to " & rc.yearDated.ToString & vbCrLf & _
                                 "This does not correspond to its offset position at year " & (Me.yearDated - member.offset).ToString & " within the dated collection." & vbCrLf & _
                                 "The collection file dating " & Me.yearDated.ToString & " with offset " & member.offset.ToString & " =" & _
                                  (Me.yearDated - member.offset).ToString & " will be used when writing the decadal file member!", True, "Warning!", _
                                  CInt(My.Forms.mdiDendro.Width / 3), CInt(My.Forms.mdiDendro.Height / 3), False)

                If My.Forms.frmMsg.cancel Then
                    cancel = True
                    Exit Function
                End If

                ' The dialog's yes-to-all choice is handed back, so later mismatches pass
                ' silently.
                yesToAll = My.Forms.frmMsg.yesToAll()
            End If
        End If

        ' The identity from reNumberCheckedMembers takes precedence when it is set.
        memberIdent = IIf(member.newCoreId <> "", member.newCoreId, member.memberIdent).ToString
        ' The caller learns the chosen identity before any crop extension is appended.
        coreIdFound = memberIdent

        If cropInfo IsNot Nothing Then
            '2007-04-23
            'Modify the memberident if the dialogue for cropping of decadal-formated samples
            If cropInfo.extendCoreIdIfCropped And cropInfo.coreIdExtension <> "" Then
                memberIdent = memberIdent & cropInfo.coreIdExtension
            End If
        End If

        coreId = getLongestMemberIdent(member, memberIdent, fType)

        ' When the collection is dated, its dating decides the written years, even when the
        ' sample's own dating differs.
        If Me.dated Then rc.yearDated = Me.yearDated - member.offset
        ' At this point the collection or the sample is dated, so the ring chain is written with
        ' years.
        rc.dated = True

        If fType = fileTypeT.TABULARFORMAT Or fType = fileTypeT.MARKERFORMAT Then
            writeMemberFile = rc.writeSampleAsColumn(coreId, tabArray, fType, errMsg, woodType, cropInfo)

            coreIdUsed = coreId
        Else
            useCommentsWriting = (If(cropInfo Is Nothing OrElse Not cropInfo.retainComments, 0, 1) Or _
                If(commentsWriting = eCommentWriting.eWRITECOMMENTTODATAFILE, 1, 0)) <> 0

            ' The shared default header is cleared before use, so no values from an earlier member
            ' leak into this one.
            If member.decHeader Is Nothing Then
                defDecHeader.clearPropertyvalues()
                pDecHeader = defDecHeader
            Else
                pDecHeader = member.decHeader
            End If

            writeMemberFile = rc.writeDecadalSample(fileDecHeader, pDecHeader, coreId, fileNo, fType, commentsWriting, withRingComments, errMsg, woodType, cropInfo)

            coreIdUsed = coreId
        End If

        ' The caller receives the identifier as returned by getLongestMemberIdent, which can
        ' differ from memberIdent.
        coreIdUsed = coreId
        Exit Function
err_:
        ' An error reports the file and returns False without setting cancel.
        MsgBox("Cannot write " & member.fName & " to Decadal file!")
        Exit Function

    End Function
    ''' <summary>
    ''' Prints a member's header as keyed info behind an eight-character name field and returns True
    ''' only if a line was printed. Nothing is printed for a Nothing header or for eNOWRITECOMMENT.
    ''' Errors leave the result False.
    ''' </summary>
    Private Function writeEncodedInfo(ByVal decHdr As clsTextBlock, ByVal commentWriting As eCommentWriting, ByVal file As Integer, ByVal coreId As String) As Boolean

        Dim dateKey As String
        Dim comment As String
        Dim testName As Boolean

        On Error GoTo err_

        If decHdr Is Nothing OrElse commentWriting = eCommentWriting.eNOWRITECOMMENT Then
            Exit Function
        End If

        ' The name field holds at most 8 characters of coreId and is padded to 8. In the data file
        ' it is followed by "#### " and in text files by a single space.
        comment = Mid(coreId, 1, 8)
        dateKey = ""

        If commentWriting = eCommentWriting.eWRITECOMMENTTODATAFILE Then
            comment = trailFill(comment, 8, " "c) & "#### "
        ElseIf commentWriting = eCommentWriting.eWRITECOMMENTTOTXT Or commentWriting = eCommentWriting.eWRITECOMMENTTOTXT_NORWLHD Then
            comment = trailFill(comment, 8, " "c) & " "
        End If

        ' testName is True exactly when coreId is empty.
        testName = coreId = ""
        dateKey = decHdr.encodeAsKeyedInfo(True, comment, testName)

        If dateKey <> "" Then
            PrintLine(file, dateKey)
            writeEncodedInfo = True
        End If

err_:
    End Function
    ''' <summary>
    ''' Prints one line of core id, distance to pith and years to pith, or zeros when the header has
    ''' no distance. It returns True once a line is printed, and False for a Nothing header or on
    ''' error.
    ''' </summary>
    Private Function writeDistToPithInfo(ByVal decHdr As clsTextBlock, ByVal file As Integer, ByVal coreId As String) As Boolean
        Dim distTP As String
        Dim rns As String

        On Error GoTo err_

        If decHdr Is Nothing Then Exit Function

        distTP = decHdr(distanceToPithTag, False)
        rns = decHdr(yearsToPithTag, False)

        If distTP <> "" Then
            ' A missing years value is written as 0 so the line keeps three fields.
            If rns = "" Then rns = "0"

            PrintLine(file, (coreId & " " & distTP & " " & rns))
        Else
            PrintLine(file, (coreId & "  0 0"))
        End If

        writeDistToPithInfo = True
        Exit Function
err_:
    End Function
    ''' <summary>
    ''' Reads one member from its source file and returns its time line text, labelled with the core
    ''' id or, when that is empty, with a name derived from the file name. The result is "" when the
    ''' file cannot be read or on error.
    ''' </summary>
    Private Function writeTimeLineOfMemberFile(ByRef ix As Integer) As String
        'Create a temporary ringchain class to hold the member, read from the specified source file
        'Return extended time line of that member

        Dim tmpRC As ringChain
        Dim extendedMemberName As String

        On Error GoTo err_

        tmpRC = My.Forms.mdiDendro.mkRingchain(members(ix).fName, members(ix).fType, 1, members(ix).coreId, False, False, Me, False)

        If tmpRC Is Nothing Then
            writeTimeLineOfMemberFile = ""
        Else
            extendedMemberName = Trim(IIf(members(ix).coreId <> "", members(ix).coreId, coreId_of_fname(members(ix).fName)).ToString)
            writeTimeLineOfMemberFile = tmpRC.writeTimeLine(extendedMemberName)
        End If

        Exit Function
err_:
        MsgBox("Cannot write timeline for " & members(ix).fName)
        writeTimeLineOfMemberFile = ""

    End Function
    ''' <summary>
    ''' Loads member ix into the collection's stem cache at its offset and folds its dating into the
    ''' collection's. It returns True on success. allowDating is passed by reference and is turned
    ''' off when members disagree on dating, so later calls skip the dating merge.
    ''' </summary>
    Private Function addMemberFile(ByRef ix As Integer, ByRef level As Integer, ByRef allowDating As Boolean) As Boolean
        Dim rAdd As Integer
        Dim tmpRC As ringChain

        Dim detrending As eDetrended

        Dim ofs As Integer
        Dim yDated As Integer
        Dim yDated2 As Integer
        On Error GoTo err_

        'Create a temporary ringchain class to hold the member, read from the specified source file

        If Not lookfile(members(ix).fName) Then
            MsgBox("File " & members(ix).fName & " not found!")
            ' If so disabling the member to avoid that dialogue later
            members(ix).disabled = True
            Exit Function
        End If

        tmpRC = My.Forms.mdiDendro.mkRingchain(members(ix).fName, members(ix).fType, level, members(ix).coreId, False, False, Me, False)

        If tmpRC Is Nothing Then
            Exit Function
        End If

        ' The collection's detrending choice is applied before reading widths.
        detrending = deTrendRingWidths()
        tmpRC.selectDeTrendForRW(detrending)

        ofs = members(ix).offset
        ' The cache arrays are grown to cover this member's end position.
        reDimArrays(ofs + tmpRC.dWn, ofs + tmpRC.rings)

        For rAdd = 1 To tmpRC.dWn
            addDwToStemCache(tmpRC.isDW(rAdd), ofs + rAdd)
        Next rAdd

        If transformInfo = "" Then
            'First member!
            transformInfo = tmpRC.transformInfo
        ElseIf transformInfo <> tmpRC.transformInfo Then
            ' Members with differing transforms leave the collection marked as mixed.
            transformInfo = "Mixed transform"
        End If
        Dim detrendedDataStemArray() As Single

        detrendedDataStemArray = tmpRC.isRWidthDetrended()
        For rAdd = 1 To tmpRC.rings
            addRwToStemCache(detrendedDataStemArray(rAdd), tmpRC.lbl(rAdd), ofs + rAdd)
        Next rAdd

        If allowDating Then
            ' yDated is the collection year implied by this member. Example: a sample dated 1990
            ' at offset 10 implies 2000.
            yDated = tmpRC.yearDated + members(ix).offset
            If dated Then
                ' For offsets of 0 or more this is the current yearDated.
                yDated2 = Max(yearDated, yearDated - members(ix).offset)
                If tmpRC.dated Then
                    ' Agreement keeps the dating. A conflict undates the collection and stops
                    ' further dating merges.
                    If yDated2 = yDated Then
                        yearDated = yDated
                    Else
                        ' subsequent trees have different dating - what do to ?
                        yearDated = 0
                        dated = False
                        allowDating = False
                    End If
                Else
                    ' An undated member keeps the collection's year.
                    yearDated = yDated2
                End If
            Else
                If tmpRC.dated Then
                    ' The first dated member gives the collection its dating.
                    yearDated = yDated
                    dated = True
                End If
            End If
        End If

        addMemberFile = True
        Exit Function
err_:
        MsgBox("Cannot add " & IIf(members(ix).coreId <> "", members(ix).memberIdent & " of ", "").ToString & members(ix).fName & " to collection!")
    End Function
    ''' <summary>
    ''' Prepares an empty collection with a file name, alias and display form, and records the file
    ''' type on its form. It returns True.
    ''' </summary>
    Public Function setupNewCollection(ByVal fullFilename As String, ByVal aliasName As String, ByVal fType As fileTypeT) As Boolean
        'initializes a new collection (with time scale in years) into which series, individually may be added.

        Call setFilename(fullFilename, aliasName)
        Call makeDisplayForCollection()

        Me.frm.formInfo.fileType = fType

        setupNewCollection = True
    End Function

    ''' <summary>
    ''' Would write the collection in a decadal format (.rwl, .fh). This TRIAL edition writes no
    ''' decadal files: it shows noDecadalWriteMsg, writes nothing and returns False.
    ''' </summary>
    Public Function writeDecadalCollection(ByVal fType As fileTypeT, ByVal fName As String, ByVal commentWriting As eCommentWriting, _
                                           ByVal withDialog As Boolean, ByRef skipSampleSelection As Boolean, ByRef maySkipThisOne As Boolean, _
                                           ByVal woodType As seasonWoodTypeT, ByVal cropInfo As collectionCropInfoT, ByVal sumByStem As eSumByStem) As Boolean
        MsgBox(mdiDendro.noDecadalWriteMsg)
        Return False
    End Function
End Class
