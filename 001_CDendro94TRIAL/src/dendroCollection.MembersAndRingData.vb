' Keeps the collection's members in the 1-based array members(1..actualMembers) and keeps their
' disConnected flags in step with the list view check boxes, with disabled members held
' disconnected. Members are added through newMember, which acceptDataFile, acceptNextMemberOfMine
' and pickUp_DEC_Members call; analyzeMemberSpec splits one spec line into the same kinds of
' values acceptDataFile takes. The width statistics are indexed by column: reDimArrays sizes the
' arrays, and EmptyStemCache averages each stem's cached values into the dW and rW sums. calcDWRW
' then turns those sums into means, and calcStdDev turns the deviation sums into upper and lower
' bands.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Globalization

Partial Friend Class dendroCollection

    ' for accepting new premature ringchains:

    ' for containing radial growths (type dC only):

    ' for accepting new members on the fly:

    Public Sub updateInfo_ColumnVisibility(ByVal visible As Boolean)
        ' A width of 0 hides the info column and 75 shows it, so hiding keeps the column in place
        ' and only collapses it.
        Dim w As Integer
        w = 0
        If visible Then
            w = 75
        End If
        With Me.frm
            Call listViewLib.setColWidth(.LstVSamples, treelib.collectionColumn.eCOL_INFO, w)
        End With
    End Sub

    ''' <summary>
    ''' Blanks the CC, TT, OVL and info cells of every member's list item, walking members from
    ''' index 1 because slot 0 is not a real member.
    ''' </summary>
    Public Sub clearCC_TT_OVLandInfocolumns()
        Dim ix As Integer
        For ix = 1 To Me.actualMembers
            Call listViewLib.updateListItemColumn(members(ix).listVItem, treelib.collectionColumn.eCOL_CC, "")
            Call listViewLib.updateListItemColumn(members(ix).listVItem, treelib.collectionColumn.eCOL_TT, "")
            Call listViewLib.updateListItemColumn(members(ix).listVItem, treelib.collectionColumn.eCOL_OVL, "")
            Call listViewLib.updateListItemColumn(members(ix).listVItem, treelib.collectionColumn.eCOL_INFO, "")
        Next ix
    End Sub

    Public Sub updateFromListView()
        ' this function should update the collection in memory to
        ' reflect the connected-property 
        ' when deleting members is disallowed, disconnect is the only thing
        ' the user should be able to do, so let's implement this in a very safe way

        Dim checked As Boolean
        Dim ix As Integer
        Dim mf As memberFile

        ' Any runtime error, such as a row Tag that is not a memberFile, jumps to the end, which
        ' skips the remaining rows and the sort below.
        On Error GoTo errHandler
        For ix = 0 To Me.frm.LstVSamples.Items.Count - 1
            mf = Me.frm.LstVSamples.Items(ix).Tag
            checked = Me.frm.LstVSamples.Items(ix).Checked

            If Not mf Is Nothing Then
                With mf
                    ' A disabled member stays disconnected whatever its box shows: disabled True
                    ' with checked True still gives disConnected True.
                    .disConnected = .disabled Or Not checked
                    ' Clears the box of a disabled member that the user checked, so the view again
                    ' matches the flag just stored.
                    If .disabled And checked Then
                        Me.frm.LstVSamples.Items(ix).Checked = False
                    End If
                End With
            End If
        Next ix

        ' if the sorting was changed we must update the collection
        Call sortMembersInMemoryByMemberIdent()

' The handler only ends the sub, so errors are swallowed without a message.
errHandler:
    End Sub

    Public Sub ConnectOrDisconnectAll(ByRef ConnectOp As treelib.checkOperation)
        Dim ix As Integer

        ' Any other ConnectOp value leaves the flags as they are, but the boxes, counts and
        ' unsaved state below are still refreshed.
        If (ConnectOp = treelib.checkOperation.CHECKALL) Or (ConnectOp = treelib.checkOperation.UNCHECKALL) Then
            Dim setDisConnected As Boolean
            ' CHECKALL yields False (connected) and UNCHECKALL yields True, which is then ORed
            ' with disabled.
            setDisConnected = CBool(IIf(ConnectOp = treelib.checkOperation.CHECKALL, False, True))
            For ix = 1 To Me.actualMembers
                With members(ix)
                    .disConnected = .disabled Or setDisConnected
                End With
            Next ix
        ElseIf ConnectOp = treelib.checkOperation.INVERTCHECK Then
            For ix = 1 To Me.actualMembers
                With members(ix)
                    ' Inverting flips each flag, but the OR keeps disabled members disconnected: a
                    ' disabled member that was disconnected stays disconnected instead of
                    ' flipping.
                    .disConnected = .disabled Or Not .disConnected
                End With
            Next ix
        End If
        Call updateCheckBoxes()
        Call updNumberOfMembers()

        ' Marks only the check state as unsaved; the members' data is not changed here.
        frm.formInfo.checkingUnSaved = True

    End Sub

    ''' <summary>
    ''' Appends a member at index actualMembers+1 and returns it; a given memberToCopy is stored
    ''' through its getcopy result rather than as the same object.
    ''' </summary>
    Private Function newMember(ByVal memberToCopy As memberFile) As memberFile
        ' A Static local in an instance method keeps one capacity count per collection object, and
        ' that count persists between calls.
        Static memberArrayDimensionedAt As Integer

        ' Grows in steps of 20 when full. On the first call 0 becomes 20 and a fresh array 0..20
        ' is built, with slot 0 holding a blank memberFile. Later, with 20 members and capacity
        ' 20, the array is kept and widened to 0..40.
        If Me.actualMembers = memberArrayDimensionedAt Then
            memberArrayDimensionedAt = memberArrayDimensionedAt + 20
            If memberArrayDimensionedAt = 20 Then
                ReDim Me.members(memberArrayDimensionedAt)
                Me.members(0) = New memberFile
            Else
                ReDim Preserve Me.members(memberArrayDimensionedAt)
            End If
        End If

        ' The new member goes to the next free slot, so with 20 members and capacity just raised
        ' to 40 it lands at index 21.
        Me.actualMembers = Me.actualMembers + 1
        If memberToCopy Is Nothing Then
            Me.members(Me.actualMembers) = New memberFile
        Else
            Me.members(Me.actualMembers) = memberToCopy.getcopy
        End If
        newMember = Me.members(Me.actualMembers)
        ' Any addition makes the same-stem grouping stale, so it has to be recomputed before use.
        Me.sameStemInfoUpdated = False
    End Function

    Public Function findMember(ByVal memberToFind As memberFile,
            ByRef memberIx As Integer,
            ByRef fName As String,
            ByRef coreId As String,
            ByRef offset As Integer,
            ByRef lbl As String) As Boolean
        ' even though all info is available in the member we need to return it
        Dim ix As Integer
        Dim cand As memberFile

        ' Matches by reference with Is, so a different memberFile with equal fields is not found;
        ' when nothing matches the result stays False and the ByRef outputs are left untouched.
        For ix = 1 To Me.actualMembers
            cand = Me.members(ix)
            If cand Is memberToFind Then
                memberIx = ix
                fName = cand.fName
                coreId = cand.coreId
                offset = cand.offset
                findMember = True
                Exit For
            End If
        Next ix

    End Function

    Public Function deleteMember(ByVal member As memberFile) As Boolean
        Dim Filename As String
        Dim coreId As String
        Dim ix As Integer
        Dim offset As Integer
        Dim lbl As String

        coreId = ""
        Filename = ""
        lbl = ""

        ' Only the index from findMember is used; the other outputs are filled but ignored.
        If Me.findMember(member, ix, Filename, coreId, offset, lbl) Then

            Call deleteMemberAtIndex(ix)
            deleteMember = True
        End If
    End Function

    ''' <summary>
    ''' An index outside 1..actualMembers returns False and changes nothing.
    ''' </summary>
    Private Function deleteMemberAtIndex(ByRef ixToDelete As Integer) As Boolean
        Dim i As Integer

        If (ixToDelete > 0) And (ixToDelete <= Me.actualMembers) Then

            ' A member that shares a stem with others invalidates the same-stem info, because the
            ' partners' grouping changes.
            If Me.members(ixToDelete).membersOfSameStem > 0 Then
                Me.sameStemInfoUpdated = False
            End If
            ' Removes the member's row from the list view before the array entry is dropped.
            If Not Me.members(ixToDelete).listVItem Is Nothing Then
                Call Me.members(ixToDelete).listVItem.Remove()
            End If

            ' Shifts the later members down by one. With 4 members, deleting index 2 moves 3 and 4
            ' to 2 and 3, clears slot 4 and leaves the count at 3.
            For i = ixToDelete To Me.actualMembers - 1
                Me.members(i) = Me.members(i + 1)
            Next i
            Me.members(Me.actualMembers) = Nothing
            Me.actualMembers = Me.actualMembers - 1

            deleteMemberAtIndex = True

            ' Reselects and scrolls to whichever row keeps the focus after the removal.
            If Not Me.frm.LstVSamples.FocusedItem Is Nothing Then
                With Me.frm.LstVSamples
                    Me.frm.LstVSamples.FocusedItem.Selected = True
                    Me.frm.LstVSamples.FocusedItem.EnsureVisible()
                End With
            End If
        End If
    End Function

    ''' <summary>
    ''' Opens the edit dialog for member; the result is False when member is Nothing or the dialog
    ''' returns False.
    ''' </summary>
    Public Function editMember(ByVal member As memberFile) As Boolean
        ' after centering a graph we will set the new offset in the member and
        ' request to set a new time line into it.

        Dim memberKeyInfo As String
        Dim offset As Integer
        Dim oldOffset As Integer
        Dim coreId As String
        Dim comment As String
        Dim newComment As String
        Dim decadalChanged As Boolean

        If member Is Nothing Then Exit Function

        coreId = ""
        offset = 0
        comment = ""
        memberKeyInfo = ""

        decadalChanged = Me.dated
        newComment = ""

        With member
            If Not .decHeader Is Nothing Then
                ' A snapshot of the keyed header text, compared after the dialog to see whether
                ' the comment changed.
                memberKeyInfo = .decHeader.encodeAsKeyedInfo(True)
            End If
            If frmEditMember.getEditedMemberData(Me, member, coreId, offset, newComment) Then

                ' save old values:
                oldOffset = .offset

                ' True only when the collection was undated before the dialog and is dated after
                ' it.
                decadalChanged = Not decadalChanged And Me.dated
                comment = .decHeader.encodeAsKeyedInfo(True)

                ' update member:
                .newCoreId = coreId
                .offset = offset

                ' With no new core id and no change of dating, only the columns that changed are
                ' refreshed; otherwise the whole list view is rebuilt.
                If ((coreId Is Nothing Or coreId = "") And Not decadalChanged) Then
                    If Not oldOffset = offset Then
                        Call updateOffsetColumn(member)
                        ' decHeader has no leading dot, so it is the collection's own header that
                        ' is passed, not the member's.
                        Call frm.setHeaderUpdate(decHeader)
                    End If
                    If Not memberKeyInfo = comment Then
                        Call updateCommentColumn(member)
                        Call updateDistanceToPithColumn(member)
                    End If
                Else
                    Call updateListView()
                End If

                editMember = True
            End If
        End With
    End Function

    ''' <summary>
    ''' Returns the new member, or Nothing when ringchainToAdd is Nothing, when the offset dialog is
    ''' cancelled or skipped, or when a runtime error occurs.
    ''' </summary>
    Public Function acceptDataFile(ByRef askOffset As Boolean, ByRef Filename As String, ByRef coreId As String, ByRef sampleId As String, ByRef retOffset As Integer, ByRef [unchecked] As Boolean, ByRef zeros As Integer, ByVal isYear As Integer, ByRef ringchainToAdd As ringChain) As memberFile

        Dim e As frmOffset.eAddNewMemberCommand
        Dim thisMember As memberFile
        Dim shortFn As String
        Dim path As String
        Dim offset As Integer
        Dim dated As Boolean
        Dim tmpGetOffsetDummy As Boolean

        If ringchainToAdd Is Nothing Then
            acceptDataFile = Nothing
            Exit Function
        End If

        ' Without a dialog the command stays "add at offset", so the dated alignment below is
        ' never used and retOffset is taken as given.
        e = frmOffset.eAddNewMemberCommand.eAddNewMembersAtOffset

        On Error GoTo acceptAbort

        thisMember = Nothing

        path = ""
        offset = retOffset
        tmpGetOffsetDummy = False

        If askOffset Then
            e = frmOffset.getOffsetForOneSample(Me, ringchainToAdd, offset, tmpGetOffsetDummy)
            If (e = frmOffset.eAddNewMemberCommand.eAddNewMemberCancelled) Or (e = frmOffset.eAddNewMemberCommand.eAddNewMemberSkip) Then
                acceptDataFile = Nothing
                Exit Function
            End If
            ' The dialog may date the whole collection from this sample: a sample yearDated of
            ' 1990 with offset 10 sets yearDated to 2000.
            If tmpGetOffsetDummy Then
                Me.yearDated = ringchainToAdd.yearDated + offset
                Me.dated = True
                frm.upd_Caption()
            End If
        End If

        ' update file spec:
        shortFn = Mathlib.removePath(Filename, path)

        ' Here were ONLY allocating memory for this member and deliver its data. Later
        ' we must allocate space for the ringData
        thisMember = Me.newMember(Nothing)
        Me.lastMember = thisMember

        ' The sample's own dating counts only when the dialog chose to add the member as dated.
        If e = frmOffset.eAddNewMemberCommand.eAddNewMembersAsDated And Not ringchainToAdd Is Nothing Then
            dated = ringchainToAdd.dated
        Else
            dated = False
        End If
        If dated And Me.dated Then
            ' Aligns the sample by years. With collection yearDated 2000 and sample yearDated 1990
            ' the offset becomes 10, which replaces the offset from the dialog.
            offset = Me.yearDated - ringchainToAdd.yearDated
        End If

        With thisMember
            .disabled = False
            .fName = Filename
            .shortFilename = shortFn
            .path = path
            .memberIdent = sampleId
            .coreId = coreId
            .offset = offset
            ' The final offset is reported back only when the dialog was used; otherwise retOffset
            ' already holds it.
            If askOffset Then
                retOffset = offset
            End If
            .years = ringchainToAdd.years
            .zeroValues = zeros
            If Not ringchainToAdd Is Nothing Then
                If Not ringchainToAdd.decHeader Is Nothing Then
                    .decHeader = ringchainToAdd.decHeader.getcopy
                    ' The header is a copy, so the license reset affects this member's header only
                    ' and not the ring chain's.
                    .decHeader.resetOutputlicenseInfo()
                End If
            End If
            ' An unchecked spec makes the member start disconnected.
            .disConnected = [unchecked]
        End With
        If Not Me.frm Is Nothing Then
            Me.frm.formInfo.unSaved = True
        End If
        acceptDataFile = thisMember
        Exit Function

acceptAbort:
    End Function

    ''' <summary>
    ''' Adds a copy of myMember placed at atYourOffset with dated cleared, so only the offset
    ''' positions it; a runtime error returns Nothing.
    ''' </summary>
    Public Function acceptNextMemberOfMine(ByRef myMember As memberFile, ByVal atYourOffset As Integer) As memberFile
        Dim thisMember As memberFile
        Dim shortFn As String
        Dim path As String

        On Error GoTo acceptNextAbort

        path = ""

        ' update file spec:
        shortFn = Mathlib.removePath(myMember.fName, path)

        thisMember = Me.newMember(myMember)
        Me.lastMember = thisMember
        With thisMember
            .shortFilename = shortFn
            .path = path
            .offset = atYourOffset
            .dated = False
        End With
        If Not Me.frm Is Nothing Then
            Me.frm.formInfo.unSaved = True
        End If

        acceptNextMemberOfMine = thisMember

        Exit Function
acceptNextAbort:
    End Function


    ''' <summary>
    ''' Decodes s into the most recently added member's header; an empty s or no last member leaves
    ''' everything unchanged.
    ''' </summary>
    Private Sub appendCommentToMember(ByVal s As String)
        If Not Me.lastMember Is Nothing Then
            With Me.lastMember
                If Not s = "" Then .decHeader.decodeKeyedInfoAndComments(s)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Bubble sort from the end of the list. A pair is swapped when String.Compare, ignoring case,
    ''' returns -1, and passes repeat until one pass makes no swap. For example "b" followed by "A"
    ''' becomes "A", "b".
    ''' </summary>
    Private Sub sortMembersInMemoryByMemberIdent()
        Dim loopAgain As Boolean
        Dim ix As Integer
        Dim mOrgH As memberFile

        ' Fewer than two members are already in order.
        If Me.actualMembers < 2 Then Exit Sub

        loopAgain = True
        While loopAgain
            loopAgain = False
            For ix = actualMembers To 2 Step -1
                If -1 = String.Compare(members(ix).memberIdent, members(ix - 1).memberIdent, True, CultureInfo.InvariantCulture) Then
                    loopAgain = True
                    mOrgH = members(ix - 1)
                    members(ix - 1) = members(ix)
                    members(ix) = mOrgH
                End If
            Next ix
        End While
    End Sub

    ''' <summary>
    ''' Opens a decadal file and adds one member per sample that opens. The collection is dated at
    ''' the latest last year found, and each member's offset is its distance back from that year:
    ''' samples ending 1995 and 1980 give yearDated 1995 and offsets 0 and 15.
    ''' </summary>
    Private Function pickUp_DEC_Members(ByRef fName As String, ByVal ffType As treelib.fileTypeT, ByRef lastYear As Integer, ByRef decHdr As clsTextBlock, ByRef wasCancelled As Boolean) As Boolean
        Dim ix As Integer
        Dim candH As memberFile
        Dim path As String
        Dim shortFn As String

        On Error GoTo bad

        path = ""
        shortFn = Mathlib.removePath(fName, path)

        ' The cached df is reused only when it already refers to this file name; otherwise a
        ' matching reader is looked up.
        If (Me.df Is Nothing) Then
            Me.df = treelib.findProperDecadalFile(fName)
        ElseIf Not (Me.df.Filename = fName) Then
            Me.df = treelib.findProperDecadalFile(fName)
        End If

        ' avoid to try to open the file a second time
        Me.df.fType = ffType
        If Not Me.df.openDecadalFile(fName, ffType, True, Me, wasCancelled) Then
            ' A cancel reported through wasCancelled suppresses the error message, but the
            ' function still returns False.
            If Not wasCancelled Then
                MsgBox("Could not open " & fName)
            End If
            Exit Function
        End If
        decHdr = Me.df.decHeader.getcopy

        Dim maxYear As Integer

        ' The start value -99999 is below any real year, so the first sample that opens replaces
        ' it.
        maxYear = -99999

        For ix = 1 To Me.df.sampleNames
            If Me.df.openSampleNumber(ix) Then
                If maxYear < Me.df.lastYearInSample Then
                    maxYear = Me.df.lastYearInSample
                End If
            End If
        Next ix
        Me.yearDated = maxYear
        Me.dated = True

        ' A second pass is needed because each offset uses maxYear, which is known only after the
        ' first pass.
        For ix = 1 To Me.df.sampleNames
            If Me.df.openSampleNumber(ix) Then
                candH = newMember(Nothing)
                With candH
                    .fType = Me.df.fType
                    .fName = fName
                    .shortFilename = shortFn
                    .path = path
                    .coreId = Me.df.IdInSample
                    .memberIdent = .coreId
                    .offset = maxYear - Me.df.lastYearInSample
                    .dated = True
                    ' The count is inclusive: first year 1901 and last year 2000 give 100 years.
                    .years = Me.df.lastYearInSample - Me.df.firstYearInSample + 1
                    .zeroValues = Me.df.zeroValues
                    ' A header is created only for a sample that has a comment; other members keep
                    ' the header they were given by newMember.
                    If Not Me.df.commentInSample = "" Then
                        .decHeader = newMemberDecHeader()
                        .decHeader.decodeKeyedInfoAndComments(Me.df.commentInSample)
                    End If
                End With
            End If
        Next ix

        ' This check counts all members, so members already in the collection keep it from failing
        ' even when no sample opened.
        If Me.actualMembers = 0 Then
            MsgBox("Found no members!?")
            Exit Function
        End If

        Call Me.sortMembersInMemoryByMemberIdent()

        lastYear = maxYear
        pickUp_DEC_Members = True

        Exit Function
' Any runtime error reports its number and description and returns False.
bad:
        MsgBox("pickUp_Dec_Members:" & vbCrLf & Err.Number & " " & Err.Description)

    End Function


    ''' <summary>
    ''' Parses one spec line; a line starting with "#" or "!" returns False. The part before the
    ''' first "#" holds the file spec, offset, "-" and end year, and the rest becomes lbl. Outputs
    ''' already written stay set even when a later check returns False.
    ''' </summary>
    Private Function analyzeMemberSpec(ByRef spec As String, ByRef Filename As String, ByRef coreId As String, ByRef sampleId As String, ByRef offset As Integer, ByRef endYear As Integer, ByRef [unchecked] As Boolean, ByRef lbl As String) As Boolean
        Dim pos As Integer
        Dim cs As String
        Dim p1 As String
        Dim p2 As String
        Dim p5 As String
        Dim s As String
        Dim p3 As String
        Dim p4 As String
        Dim path As String
        Dim tmpStr As String

        path = ""    ' dummy for a moment!

        On Error GoTo MemSpecIsBad

        tmpStr = Trim(spec)
        cs = Mid(tmpStr, 1, 1)
        If cs = "#" Or cs = "!" Then Exit Function

        pos = 1
        p1 = Mathlib.scanto(tmpStr, pos, "#")
        p1 = Trim(p1)
        ' Everything after the first "#" is kept as the label.
        lbl = Mid(tmpStr, pos + 1)

        pos = 1
        p2 = Mathlib.scanto(lbl, pos, "#")
        ' A first label field of exactly one character is a flag: "U" marks the member unchecked,
        ' and the flag and its "#" are cut from lbl.
        If Len(p2) = 1 Then
            [unchecked] = CBool(p2 = "U")
            lbl = Mid(lbl, 3)
        End If

        pos = Len(p1)
        Call Mathlib.scanback(p1, pos, " ")

        ' Three rounds cut trailing words off p1, leaving in p5 the file spec that comes before
        ' the offset, "-" and end year.
        s = Trim(Mid(p1, 1, pos))
        pos = Len(s)
        Call Mathlib.scanback(s, pos, " ")
        s = Trim(Mid(s, 1, pos))
        pos = Len(s)
        Call Mathlib.scanback(s, pos, " ")
        p5 = Trim(Mid(s, 1, pos))
        If p5 = "" Then Exit Function
        pos = Len(p5) + 1
        p3 = Mathlib.getword(p1, pos)

        p4 = Mathlib.getword(p1, pos)
        ' The word after the offset has to be a literal "-", or the line is rejected.
        If Not p4 = "-" Then Exit Function

        p4 = Mathlib.getword(p1, pos)
        ' A non-numeric end year is read as 0 instead of failing.
        endYear = CInt(IIf(Mathlib.aNumber(p4), p4, 0))

        ' A ":" in the second character is read as a drive letter, so the search for the core-id
        ' colon starts after it. For example, "C:\d\a.rwl:K1" gives Filename "C:\d\a.rwl" and
        ' coreId "K1".
        If Mid(p5, 2, 1) = ":" Then
            pos = 3
        Else
            pos = 1
        End If

        Call Mathlib.scanto(p5, pos, ":")

        Filename = Mid(p5, 1, pos - 1)
        If Mid(p5, pos, 1) = ":" Then
            coreId = Mid(p5, pos + 1)
        Else
            coreId = ""
        End If
        ' Without a core id, the sample id comes from the file name with its path removed, scanned
        ' to its last ".".
        If coreId = "" Then
            sampleId = Mathlib.removePath(Filename, path)
            pos = 1
            sampleId = Mathlib.scantoLastOf(sampleId, pos, ".")
        Else
            sampleId = coreId
        End If

        ' The offset has to be numeric; otherwise False is returned, although Filename, coreId and
        ' sampleId are already set.
        If Not Mathlib.aNumber(p3) Then Exit Function
        offset = CInt(Mathlib.CVal(p3))

        analyzeMemberSpec = True

        Exit Function
MemSpecIsBad:
    End Function

    ''' <summary>
    ''' Shifts all enabled members so the smallest offset becomes 0. Disabled members are not used
    ''' for the minimum and are shifted only when the collection is dated. yearDated drops by the same amount, so every member keeps
    ''' its absolute years. Example: offsets 5 and 8 with yearDated 1990 become 0 and 3 with
    ''' yearDated 1985.
    ''' </summary>
    Public Sub recalculateOffsets(ByRef tellAbout As Boolean)
        Dim minOffset As Integer
        Dim ix As Integer

        ' 10000 works as a "none found" marker: if every member is disabled, minOffset stays 10000
        ' and nothing is shifted.
        minOffset = 10000

        For ix = 1 To Me.actualMembers
            With Me.members(ix)
                If Not .disabled Then
                    minOffset = System.Math.Min(minOffset, .offset)
                End If
            End With
        Next ix

        If minOffset = 10000 Or minOffset = 0 Then
            ' nothing to do;
            Exit Sub
        End If

        For ix = 1 To Me.actualMembers
            With Me.members(ix)
                ' Disabled members are shifted only in a dated collection, where their offsets
                ' have to stay consistent with the lowered yearDated.
                If Not .disabled Or Me.dated Then
                    .offset = .offset - minOffset
                End If
            End With
        Next ix
        If Me.dated Then
            Me.yearDated = Me.yearDated - minOffset
        End If
        If Not Me.myRingchain Is Nothing Then
            ' Asks for the collection's own ring chain to be refreshed, because its offsets now
            ' differ.
            Call selectorDef.requestUpdate(Me.myRingchain)
        End If
        If Not Me.frm Is Nothing Then
            Me.frm.upd_Caption()
            Call Me.updateListView()
            If tellAbout Then
                MsgBox("The offsets within the collection have been recalculated!")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cuts every statistic array down to the single unused slot 0 and sets both column counters to
    ''' 0, so the next run starts empty.
    ''' </summary>
    Private Sub zero_dW()

        ReDim Me.dW(0)  ' the array containg the dWidths of the collection
        ReDim Me.dWs(0)
        ReDim Me.dWStdDevP(0)
        ReDim Me.dWStdDevPs(0)
        ReDim Me.dWCache(0)
        ReDim Me.dWCacheS(0)
        ReDim Me.dWStdDevN(0)
        ReDim Me.dWStdDevNs(0)
        Me.dWn = 0

        ReDim Me.rW(0)  ' the array containg the widths of the collection
        ReDim Me.rWs(0)
        ReDim Me.rWStdDevP(0)
        ReDim Me.rWStdDevPs(0)

        ReDim Me.lbl(0)     ' and associated labels
        ReDim Me.rWCache(0)
        ReDim Me.lblCache(0)
        ReDim Me.rWCacheS(0)

        ReDim Me.rWCache(0)
        ReDim Me.rWStdDevN(0)
        ReDim Me.rWStdDevNs(0)
        Me.rWn = 0
        ' no newSeries since rWCounter should be reset
    End Sub

    ''' <summary>
    ''' Only grows the arrays, keeping their contents. With UBound 50, a request for 80 widens all
    ''' dW arrays to 0..80, while a request for 40 leaves them unchanged.
    ''' </summary>
    Private Sub reDimArrays(ByRef maxDwIx As Integer, ByRef maxRwIx As Integer)
        ' Makes sure the error box appears at most once per collection, however often resizing
        ' fails.
        Static s As Boolean = False
        Dim newSize As Integer
        Dim oldDWsizeIx As Integer
        Dim oldRWsizeIx As Integer

        On Error GoTo resizeScrewed

        If Not Me.dW Is Nothing Then oldDWsizeIx = UBound(Me.dW)
        If maxDwIx > oldDWsizeIx Then
            newSize = maxDwIx
            ReDim Preserve Me.dW(newSize)
            ReDim Preserve Me.dWs(newSize)
            ReDim Preserve Me.dWCache(newSize)
            ReDim Preserve Me.dWCacheS(newSize)
            ReDim Preserve Me.dWStdDevP(newSize)
            ReDim Preserve Me.dWStdDevPs(newSize)
            ReDim Preserve Me.dWStdDevN(newSize)
            ReDim Preserve Me.dWStdDevNs(newSize)
        End If

        If Not Me.rW Is Nothing Then oldRWsizeIx = UBound(Me.rW)
        If maxRwIx > oldRWsizeIx Then
            newSize = maxRwIx
            ReDim Preserve Me.rW(newSize)
            ReDim Preserve Me.lbl(newSize)
            ReDim Preserve Me.rWs(newSize)
            ReDim Preserve Me.rWCache(newSize)
            ReDim Preserve Me.lblCache(newSize)
            ReDim Preserve Me.rWCacheS(newSize)
            ReDim Preserve Me.rWStdDevP(newSize)
            ReDim Preserve Me.rWStdDevPs(newSize)
            ReDim Preserve Me.rWStdDevN(newSize)
            ReDim Preserve Me.rWStdDevNs(newSize)
        End If
        Exit Sub

resizeScrewed:
        If Not s Then
            MsgBox("Error in reDimArrays")
            s = True
        End If
    End Sub

    ''' <summary>
    ''' When accept_a_dW_running_dW is set, d is added to the column sum and only non-zero values
    ''' are counted. Otherwise this is the deviation pass, which compares d with dW(k); dW(k) holds
    ''' a mean only after calcDWRW. For example, mean 2 and d 3 add 1 to the positive sum, while d
    ''' 1.5 adds 0.25 to the negative sum.
    ''' </summary>
    Private Sub accept_a_dW(ByVal k As Integer, ByVal d As Single)
        Dim dDif As Single

        ' dWn records the highest column touched, which bounds every later loop over dW.
        Me.dWn = System.Math.Max(Me.dWn, k)
        If Me.accept_a_dW_running_dW Then

            Me.dW(k) = Me.dW(k) + d
            If Not d = 0 Then Me.dWs(k) = Me.dWs(k) + 1
        Else
            If Not d = 0 Then
                dDif = d - Me.dW(k)
                If dDif > 0 Then
                    Me.dWStdDevP(k) = Me.dWStdDevP(k) + dDif * dDif
                    Me.dWStdDevPs(k) = Me.dWStdDevPs(k) + 1
                Else
                    Me.dWStdDevN(k) = Me.dWStdDevN(k) + dDif * dDif
                    Me.dWStdDevNs(k) = Me.dWStdDevNs(k) + 1
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Same two passes as accept_a_dW, but only widths above 0 count. In the summing pass the
    ''' labels are joined with one leading "#" dropped, so "#12" adds "12".
    ''' </summary>
    Private Sub accept_a_rW(ByRef k As Integer, ByVal r As Single, ByVal thisPointLabel As String)
        Dim rDif As Single

        Me.rWn = System.Math.Max(Me.rWn, k)
        If Me.accept_a_dW_running_dW Then

            Me.rW(k) = Me.rW(k) + r
            If Mid(thisPointLabel, 1, 1) = "#" Then
                thisPointLabel = Mid(thisPointLabel, 2)
            End If
            Me.lbl(k) = Me.lbl(k) & thisPointLabel
            If r > 0 Then Me.rWs(k) = Me.rWs(k) + 1
        Else


            If r > 0 Then
                rDif = r - Me.rW(k)
                If rDif > 0 Then
                    Me.rWStdDevP(k) = Me.rWStdDevP(k) + rDif * rDif
                    Me.rWStdDevPs(k) = Me.rWStdDevPs(k) + 1
                Else
                    Me.rWStdDevN(k) = Me.rWStdDevN(k) + rDif * rDif
                    Me.rWStdDevNs(k) = Me.rWStdDevNs(k) + 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The cache collects one stem's values per column so that EmptyStemCache can pass on their
    ''' average; zeros are neither summed nor counted.
    ''' </summary>
    Private Sub addDwToStemCache(ByRef dW As Single, ByRef colIx As Integer)
        ' will add dW at colIx to the collections dW-cache
        ' the averege will be calculated by dividing with the
        ' corresponding hits 
        Me.dWn = System.Math.Max(Me.dWn, colIx)
        If Not dW = 0 Then
            Me.dWCache(colIx) = Me.dWCache(colIx) + dW
            Me.dWCacheS(colIx) = Me.dWCacheS(colIx) + 1
        End If
    End Sub

    ''' <summary>
    ''' Only positive widths enter the cache, and their labels are joined per column with a leading
    ''' "#" removed.
    ''' </summary>
    Private Sub addRwToStemCache(ByRef rW As Single, ByVal thisPointLabel As String, ByRef colIx As Integer)
        ' will add rW at colIx to the collections rW-cache
        ' the averege will be calculated by dividing with the
        ' corresponding hits 
        Me.rWn = System.Math.Max(Me.rWn, colIx)
        If rW > 0 Then
            Me.rWCache(colIx) = Me.rWCache(colIx) + rW
            Me.rWCacheS(colIx) = Me.rWCacheS(colIx) + 1
            If Not thisPointLabel = "" Then
                If Mid(thisPointLabel, 1, 1) = "#" Then
                    thisPointLabel = Mid(thisPointLabel, 2)
                End If
                Me.lblCache(colIx) = Me.lblCache(colIx) & thisPointLabel
            End If
        End If
    End Sub

    ''' <summary>
    ''' Column c stands for year yearDated-c+1. Each run of columns with cache hits becomes a
    ''' segment passed as (oldest year, newest year). With yearDated 2000, hits in columns 1 to 3
    ''' and none in column 4, the call is (1998, 2000). It reads rWCacheS, which EmptyStemCache
    ''' clears, so it only finds segments while the cache is still filled.
    ''' </summary>
    Private Sub addSegmentsToTimeLineRequest(ByVal sInfo As timelines)
        Dim segmentStarted As Boolean
        Dim colIx As Integer
        Dim firstYear As Integer
        Dim newSegmentAdded As Boolean

        segmentStarted = False

        For colIx = 1 To Me.rWn
            newSegmentAdded = Me.rWCacheS(colIx) > 0
            If newSegmentAdded Then
                If Not segmentStarted Then
                    firstYear = Me.yearDated - colIx + 1
                    segmentStarted = True
                End If
            Else
                If segmentStarted Then
                    Dim lastyear As Integer
                    lastyear = Me.yearDated - colIx + 2
                    Call sInfo.acceptNewSegment(lastyear, firstYear)
                    segmentStarted = False
                End If
            End If
        Next colIx
        ' A run that reaches the last column ends at the year of column rWn.
        If segmentStarted Then
            Dim lastyear As Integer
            lastyear = Me.yearDated - Me.rWn + 1
            Call sInfo.acceptNewSegment(lastyear, firstYear)
        End If
    End Sub

    ''' <summary>
    ''' Averages each stem's cache per column and feeds that one value onward, so a stem counts once
    ''' per column however many radii it has. Two radii of 1.0 and 1.4 pass 1.2.
    ''' </summary>
    Private Sub EmptyStemCache(ByVal collectForPointerYears As Boolean)

        Dim colIx As Integer
        Dim val As Single
        Dim pointerYearLimit As Double
        Dim newrW As Single
        ' empty dW cache into dW:
        For colIx = 1 To Me.dWn
            If Me.dWCacheS(colIx) > 0 Then
                val = Me.dWCache(colIx) / Me.dWCacheS(colIx)
                Call Me.accept_a_dW(colIx, val)
                ' The dW cache is cleared column by column as it is used; the rW cache is cleared
                ' by the separate loop below.
                Me.dWCache(colIx) = 0
                Me.dWCacheS(colIx) = 0
            End If
        Next colIx

        pointerYearLimit = p_PointerYearsWidthsPercent / 100
        For colIx = 1 To Me.rWn
            If Me.rWCacheS(colIx) > 0 Then
                newrW = Me.rWCache(colIx) / Me.rWCacheS(colIx)

                Call Me.accept_a_rW(colIx, newrW, Me.lblCache(colIx))
            End If
        Next colIx
        ' empty rW cache
        For colIx = 1 To Me.rWn
            Me.rWCache(colIx) = 0
            Me.rWCacheS(colIx) = 0
            Me.lblCache(colIx) = ""
        Next colIx

    End Sub

    ''' <summary>
    ''' Turns the running sums into means; a column with no counted values keeps its sum. This has
    ''' to run once, between the two passes, since a second call would divide again.
    ''' </summary>
    Private Sub calcDWRW()
        Dim colIx As Integer

        For colIx = 1 To Me.dWn
            If Me.dWs(colIx) > 0 Then
                Me.dW(colIx) = Me.dW(colIx) / Me.dWs(colIx)
            End If
        Next colIx

        For colIx = 1 To Me.rWn
            If Me.rWs(colIx) > 0 Then
                Me.rW(colIx) = Me.rW(colIx) / Me.rWs(colIx)
            End If
        Next colIx

    End Sub

    ''' <summary>
    ''' Replaces each deviation sum with a band edge: the mean plus or minus the root mean square of
    ''' the deviations on that side. Positive deviations 1 and 3 around mean 2 give 2 + sqrt(10/2),
    ''' about 4.24. A side with no deviations collapses onto the mean.
    ''' </summary>
    Private Sub calcStdDev()
        Dim colIx As Integer
        For colIx = 1 To Me.dWn
            If Me.dWStdDevPs(colIx) > 0 Then
                Me.dWStdDevP(colIx) = CSng(Me.dW(colIx) + System.Math.Sqrt(CDbl(Me.dWStdDevP(colIx) / Me.dWStdDevPs(colIx))))
            Else
                Me.dWStdDevP(colIx) = Me.dW(colIx)
            End If
            If Me.dWStdDevNs(colIx) > 0 Then
                Me.dWStdDevN(colIx) = CSng(Me.dW(colIx) - System.Math.Sqrt(CDbl(Me.dWStdDevN(colIx) / Me.dWStdDevNs(colIx))))
            Else
                Me.dWStdDevN(colIx) = Me.dW(colIx)
            End If
        Next colIx
        For colIx = 1 To Me.rWn
            If Me.rWStdDevPs(colIx) > 0 Then
                Me.rWStdDevP(colIx) = CSng(Me.rW(colIx) + System.Math.Sqrt(CDbl(Me.rWStdDevP(colIx) / Me.rWStdDevPs(colIx))))
            Else
                Me.rWStdDevP(colIx) = Me.rW(colIx)
            End If
            If Me.rWStdDevNs(colIx) > 0 Then
                Me.rWStdDevN(colIx) = CSng(Me.rW(colIx) - System.Math.Sqrt(CDbl(Me.rWStdDevN(colIx) / Me.rWStdDevNs(colIx))))
            Else
                Me.rWStdDevN(colIx) = Me.rW(colIx)
            End If
        Next colIx


    End Sub

    ''' <summary>
    ''' Forwards to the fuller overload with its three remaining Boolean arguments set to False.
    ''' </summary>
    Public Overloads Function legalToAdd2(ByVal collectionFileName As String, ByVal sampleId As String, ByRef atOffset As Integer, ByRef doCancel As Boolean) As Boolean
        Return Me.legalToAdd2(collectionFileName, sampleId, atOffset, doCancel, False, False, False)
    End Function


End Class
