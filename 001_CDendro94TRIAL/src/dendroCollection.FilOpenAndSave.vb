' Reads and writes a collection's .fil list, in which each member line names a data file with its
' offset, status and keyed info, and "##" lines carry header or member comments.
' doOpen_dotFilCollection loads each listed file through mdiDendro.loadDataFile and
' acceptDataFile, then builds the frmCollection display. saveCollectionInDotFilFormat writes the
' members back in the same layout that doOpen_dotFilCollection parses. The other methods work on
' the shared members array (1 to actualMembers), yearDated, dated, decHeader and frm: they check
' identity lengths for the target file type, report and store sample density, align members on
' their pith ends, and sync list checkboxes.
Partial Friend Class dendroCollection
    'If density has been read in sample
    'Added 2017-08-15 in order to build comments in the inherited one by one

    Public Function doOpen_dotFilCollection(ByVal Filename As String, ByVal aliasName As String, ByRef cancelled As Boolean) As Boolean
        ' A Static local in an instance method keeps its value across calls on the same collection
        ' object, so the 250-line warning appears at most once per object.
        Static comEndtooLate As Boolean
        Dim tstamp As String
        Dim kk As Integer, lineNo As Integer
        Dim skipMember As Boolean, keepOnReading As Boolean
        Dim comment As Boolean, commentLineNo As Integer
        Dim chainId As Integer, pithEnd As Boolean, zeroValue As Integer
        Dim littleDate As Integer

        On Error GoTo err_Renamed
        '----------The below to avoid duplicating the decoding of name and 'ident' 2010-12-24
        setFilename(Filename, aliasName)
        kk = FreeFile()

        ' Opens fullFileName, which setFilename derived from Filename and aliasName, not Filename
        ' itself.
        FileOpen(kk, fullFileName, OpenMode.Input)
        Dim mtype As treelib.fileTypeT
        Dim ampl As String, ts As String
        Dim ringchainNow As ringChain = Nothing
        Dim jline As String
        Dim sampleStart As Integer
        tstamp = ""
        ampl = ""
        ts = ""
        jline = ""
        ' Each line is one of four kinds: the "#DENDRO" header, which starts collection-comment
        ' mode; a line holding a year, which marks the collection dated; a member line; or a "##"
        ' comment line. Any other non-empty line is reported as undecodable.
        Do While Not EOF(kk)
            keepOnReading = True
            Dim li As String
            li = LineInput(kk)
            lineNo = lineNo + 1
            Dim s1 As String
            Dim cookie As String, i3 As Integer
            Dim chrono As String, oldHead As String, asPosition As String
            Dim lfsw As String

            s1 = Trim(li)
            i3 = 1
            cookie = Mathlib.getword(s1, i3)
            ' Resetting the counter lets up to 250 following "##" lines go into the collection's
            ' own decHeader, until the first member line ends comment mode.
            If cookie = "#DENDRO" Then
                keepOnReading = False
                comment = True
                commentLineNo = 0
            ElseIf treelib.dateYearInString(s1, littleDate) Then
                dated = True
                yearDated = littleDate
                keepOnReading = False
            End If
            If keepOnReading Then
                ' Names that are not absolute (drive "X:", "\\", or rooted at "/" as Mono gives it) and
                ' not marked with "#" or "!" are taken relative to the collection's own path.
                If Len(s1) > 0 And Mid(s1, 1, 1) <> "#" And Mid(s1, 1, 1) <> "!" AndAlso (Mid(s1, 2, 1) <> ":" And Mid(s1, 1, 2) <> "\\" And Mid(s1, 1, 1) <> "/") Then
                    s1 = path & s1
                End If
                ' When analyzeMemberSpec accepts the line, ampl is taken as the member file and
                ' jline as the rest of the line. The file type is first guessed from ampl's
                ' extension.
                If analyzeMemberSpec(s1, ampl, ts, tstamp, chainId, sampleStart, pithEnd, jline) Then
                    lfsw = Mathlib.fileNameExtension(ampl)
                    mtype = treelib.say_ftype(lfsw)
                    ' Leaving comment mode makes later "##" lines attach to this member rather
                    ' than to the collection header.
                    comment = False
                    i3 = 1
                    ' When jline starts "T#" followed by a field that begins with ".", as in
                    ' "T#.rwl#rest", that field overrides the type guessed from ampl, and both
                    ' fields are cut from jline.
                    oldHead = Mathlib.scanto(jline, i3, "#"c)
                    i3 = i3 + 1
                    asPosition = Mathlib.scanto(jline, i3, "#"c)
                    chrono = ""
                    If oldHead = "T" And asPosition.StartsWith(".") Then
                        chrono = asPosition
                        mtype = treelib.say_ftype(chrono)
                        jline = Mid(jline, i3 + 1)
                    End If
                    '2013-04-18: Never change a Filename read from a header!!!
                    skipMember = Not Mathlib.lookfile(ampl)
                    ' For a missing file, OK skips only this member, while Cancel sets cancelled
                    ' and abandons the whole open.
                    If skipMember Then
                        If MsgBoxResult.Cancel = MsgBox("File " & ampl & " not found!", MsgBoxStyle.OkCancel, fileNameNoPath) Then
                            cancelled = True
                            GoTo closeAndExit
                        End If
                    Else
                        ringchainNow = mdiDendro.loadDataFile(ampl, mtype, ts, True, False, False, Me, Nothing)
                        If ringchainNow Is Nothing Then
                            ' The value 2 is MsgBoxResult.Cancel. OK skips this member and reading
                            ' goes on.
                            If 2 = MsgBox("Could not load " & ampl & IIf(ts <> "", ":" & ts, "").ToString & vbCrLf & "as defined on line " & CStr(lineNo) & ":" & li, MsgBoxStyle.OkCancel, Nothing) Then
                                cancelled = True
                                GoTo closeAndExit
                            End If
                            skipMember = True
                        Else 'Added 2015-02: Retrieving the decHeader for the current ringchain if any
                            ' Clearing first means the member's header holds only what this line
                            ' carries.
                            ringchainNow.decHeader.clearPropertyvalues()
                            If jline <> "" Then
                                ringchainNow.decHeader.decodeKeyedInfoAndComments(jline)
                            End If
                            zeroValue = ringchainNow.zeroValues
                        End If
                    End If
                    If Not skipMember Then
                        Dim memb As memberFile = Nothing
                        ' ringchainNow is set here because every path that leaves it Nothing also
                        ' sets skipMember.
                        memb = acceptDataFile(False, ampl, ts, tstamp, chainId, pithEnd, zeroValue, ringchainNow.yearDated, ringchainNow)
                        If memb IsNot Nothing Then
                            With memb
                                .dated = ringchainNow.dated
                                .fType = mtype
                            End With
                        End If
                    End If
                ElseIf comment Then
                    ' Only "##" lines are counted, and one optional space after "##" is dropped,
                    ' so "##X=1" and "## X=1" both give "X=1".
                    If commentLineNo < 250 And Mid(li, 1, 2) = "##" Then
                        commentLineNo = commentLineNo + 1
                        s1 = IIf(Mid(li, 3, 1) <> " ", Mid(li, 3), Mid(li, 4)).ToString
                        If s1 <> "" Then
                            decHeader.decodeKeyedInfoAndComments(s1)
                        End If
                    ElseIf li <> "" Then
                        ' Lines past the 250th, or non-"##" lines met in comment mode, are
                        ' dropped. Only the first such line triggers the message.
                        If Not comEndtooLate Then
                            MsgBox("Not more than 250 lines of comment will be handled!" & vbCrLf & "(This message will not be shown again.)")
                            comEndtooLate = True
                        End If
                    End If
                ElseIf li <> "" Then
                    If Mid(li, 1, 2) = "##" Then
                        If Not skipMember Then
                            ' Mid(li, 4) removes exactly three characters, the "## " prefix.
                            ' Comments that follow a skipped member are discarded.
                            appendCommentToMember(Mid(li, 4))
                        End If
                    ElseIf Trim(li) = "#" Then
                        'Nothing to do: Header was further on?
                    ElseIf vbCancel = MsgBox("Could not decode line " & lineNo & vbCrLf & li, MsgBoxStyle.OkCancel, Nothing) Then
                        ' Cancel on an undecodable line closes the file and returns False without
                        ' setting cancelled. OK ignores the line and reading goes on.
                        FileClose(kk)
                        Exit Function
                    End If
                End If
            End If
        Loop
        FileClose(kk)

        ' The form is created only if it is missing. True is returned only when it is bound to a
        ' collection; otherwise control falls into closeAndExit and the result stays False.
        makeDisplayForCollection()
        If frm.myCollection Is Nothing Then
        Else
            frm.setHeaderUpdate(decHeader)
            frm.setProperDetrendMode()
            Return True
        End If
' Reached on user cancel as well as on fall-through. The function's default result, False, is
' returned.
closeAndExit:
        FileClose(kk)
        Exit Function
err_Renamed:
        ' Any runtime error closes the file, shows the message and returns False.
        FileClose(kk)
        MsgBox("doOpenCollection error: " & Err.Description & vbCrLf & Filename)
    End Function

    '-----------Added 2013-07-04

    Private Function getLongestMemberIdent(ByVal member As memberFile, ByVal nameToUse As String, ByRef fType As treelib.fileTypeT) As String
        ' Returns the prefix of nameToUse that the target file type keeps as identity. Heidelberg
        ' uses heidelbergMaxIdLength, the rwl family uses 8 or 7 characters, CRN uses 6 or 5, and
        ' any other type keeps the whole name.
        Dim res As String
        Dim ln As Integer = nameToUse.Length, addOn As Integer
        Dim elder As Boolean = False
        If fType = treelib.fileTypeT.HEIDELBERG Then
            res = Mid(nameToUse, 1, treelib.heidelbergMaxIdLength)
            Return res
        End If
        Select Case fType
            Case treelib.fileTypeT.rwlType, treelib.fileTypeT.RWCTYPE, treelib.fileTypeT.RWLLATEWOODTYPE, treelib.fileTypeT.RWLEARLYWOODTYPE
                elder = True
            Case treelib.fileTypeT.CRNTYPE
                elder = True
            Case Else
        End Select
        If elder Then
            With member
                ' For example, with yearDated 2000, offset 10 and years 90, addOn is 1900, giving
                ' 8 characters for rwl and 6 for CRN. With addOn -1200, rwl gives 7; CRN gives 5
                ' for any negative addOn.
                addOn = yearDated - .offset - .years
                If fType = treelib.fileTypeT.CRNTYPE Then
                    ln = If(addOn < 0, 5, 6)
                Else
                    ln = CInt(IIf(addOn < -999, 7, 8))
                    ' An eighth character of "-" also limits the identity to 7 characters.
                    If ln = 8 And Mid(nameToUse, 8, 1) = "-" Then ln = 7
                End If
            End With
        End If
        res = Mid(nameToUse, 1, ln)
        Return res
    End Function

    Public Function acceptAnyConflictingMemberIDsForRWL(ByRef fType As treelib.fileTypeT) As Boolean
        '------------Added 2015-01-10 to make some check of currently accepted coredIds,
        '------------i.e. checking newCoredIds as they will be used for naming samples.... 2015-01-22
        Dim jline As String, junk As String, newCoeId As String, newSampleName As String
        Dim k1 As Integer

        ' Each active member is compared only with the previous active member, and the scan stops
        ' at the first equal pair. Identities are shortened and upper-cased first, so names
        ' differing only in case or past the kept length collide.
        jline = ""
        junk = ""
        newCoeId = ""
        newSampleName = ""
        For k1 = 1 To actualMembers
            With members(k1)
                newCoeId = IIf(.newCoreId <> "", .newCoreId, .memberIdent).ToString
                If .disabled Or .disConnected Then Continue For
                If jline = "" Then
                    jline = UCase(getLongestMemberIdent(members(k1), newCoeId, fType))
                    newSampleName = newCoeId
                Else
                    Dim js As String
                    js = UCase(getLongestMemberIdent(members(k1), newCoeId, fType))
                    If js = jline Then
                        junk = newSampleName & " and " & newCoeId & ", both as " & js
                        Exit For
                    Else
                        jline = js
                        newSampleName = newCoeId
                    End If
                End If
            End With
        Next
        If junk <> "" Then
            junk = "There are conflicting member identities:" & vbCrLf & "At least two members of your collection will have equal identities in the collection file:" & vbCrLf & junk
            If fType = treelib.fileTypeT.rwlType Then
                junk &= vbCrLf & "When writing to a .rwl file, sample identities can never be longer than 8 characters" & vbCrLf & "and not longer than 7 character for data older than BC 1000 (written as -999 as year 0 does not exist)"
            End If
            junk &= vbCrLf & "Continue anyhow?"
            ' Answering No returns False. Yes, or finding no conflict, returns True.
            Select Case MsgBox(junk, MsgBoxStyle.YesNo)
                Case MsgBoxResult.No
                    Exit Function
                Case Else
            End Select
        End If
        '------Unique Ids for rwl files: Accepted:
        Return True
    End Function

    '2012-11-11: Here density is stored for later, see below!
    Private Sub saveSampleDensity()
        Dim k As Integer

        ' Ring counts (rWs) take precedence over values (dWs), and both are copied from index 1 to
        ' n. When both counts are zero, stemDensity is left untouched.
        If rWn > 0 Then
            ReDim myRingchain.stemDensity(rWn)
            For k = 1 To rWn
                myRingchain.stemDensity(k) = rWs(k)
            Next
        ElseIf dWn > 0 Then
            ReDim myRingchain.stemDensity(dWn)
            For k = 1 To dWn
                myRingchain.stemDensity(k) = dWs(k)
            Next
        End If
    End Sub

    Public Sub showAndSaveSampleDensity()
        ' The density is copied only on the first call; later calls keep the stored array.
        If myRingchain.stemDensity Is Nothing Then
            saveSampleDensity()
        End If
        Dim blocks As Integer, k1 As Integer, ts As String
        Dim firstYr As Integer, lastYr As Integer = 0, k2 As Integer, kount As Integer, ln As Integer
        Dim p As String = "", s As String, s1 As String, newDates As Boolean = False
        If rWn > 0 Then
            ' The block count rounds up, so 23 values give 3 rows, the last holding 3 values.
            blocks = rWn \ 10
            s = "Number of tree rings for each year:"
            If blocks * 10 < rWn Then blocks = blocks + 1
            kount = rWn
        Else
            blocks = dWn \ 10
            s = "Number of values for each year:"
            If blocks * 10 < dWn Then blocks = blocks + 1
            kount = dWn
            newDates = True
        End If
        For k1 = 1 To blocks
            firstYr = (k1 - 1) * 10 + 1
            ' The row label is the zero-based index of the row's first value: 0, 10, 20.
            ts = Mathlib.StrNum(firstYr - 1, 4)
            s1 = ""
            For k2 = 1 To 10
                firstYr = (k1 - 1) * 10 + k2
                If firstYr > kount Then Exit For
                ' Values run backwards from yearDated. With yearDated 2000, row 1 shows "(2000 -
                ' 1991)", and with 23 values row 3 shows "(1980 - 1978)".
                lastYr = yearDated - firstYr + 1
                If newDates Then
                    s1 = s1 & Mathlib.StrNum(dWs(firstYr), 5)
                Else
                    s1 = s1 & Mathlib.StrNum(rWs(firstYr), 5)
                End If
            Next k2
            If dated Then
                ln = yearDated - 10 * (k1 - 1)
                p = "   (" & ln & " - " & lastYr & ")"
            End If
            If Len(s1) > 0 Then
                s = s & vbCrLf & ts & s1 & p
            End If
            ' Stops once all kount values have been printed.
            If firstYr > kount Then Exit For
        Next k1
        s &= vbCrLf & vbCrLf
        myRingchain.frm.openReport(True)
        myRingchain.frm.printReport(s)
    End Sub

    Public Sub makeDisplayForCollection()
        ' The form is built only once. Setting myCollection and the FILTYPE file type before
        ' upd_Caption lets the caption reflect a collection.
        If frm Is Nothing Then
            '---------------Preload the listBox!!! 2017-08-27
            frm = New frmCollection
            frm.myCollection = Me
            frm.formInfo.fileType = treelib.fileTypeT.FILTYPE '--------2015-01-30 To be able to determine new form caption
            frm.upd_Caption()
            updateListView()
            Call updNumberOfMembers() '2014-03-11
            frm.adaptSize()
            updateInfo_ColumnVisibility(False)
        End If
    End Sub

    Public Function saveCollectionInDotFilFormat(ByVal Filename As String, ByRef allWasWritten As Boolean, ByRef cancelled As Boolean) As Boolean
        Dim k1 As Integer, jline As String, answer As Integer
        Dim anyUnchecked As Boolean, anyChecked As Boolean
        Dim hasInactive As Boolean, numberOf As Integer
        Dim chopToThis As String
        Dim jj As Integer, s As String, k3 As String, s1 As String
        Dim at As Integer, iy As String, it As Integer
        Dim includeInact As Boolean, newNames As Boolean
        Dim junkline As String
        Dim savePath As String
        savePath = ""
        On Error GoTo errHandler
        anyChecked = False
        anyUnchecked = False
        cancelled = False
        '---------------------------------Try dealing with included paths. 2014-02-23, 2016-02-03
        ' A full path: with a drive letter, or rooted at "/" as Mono gives it.
        If Mid(Filename, 2, 1) = ":" Or Mid(Filename, 1, 1) = "/" Then
            ' savePath receives the directory of Filename. It is upper-cased so that member paths
            ' are matched case-insensitively when they are shortened below.
            chopToThis = Mathlib.removePath(Filename, savePath)
            '*** Added 2017-11-02
            savePath = UCase(savePath)
        End If

        ' Disabled members are ignored. Disconnected (unchecked) members count as inactive, and
        ' the rest count as active. Both flags record whether a new core id is set on a member
        ' that could be written.
        For it = 1 To actualMembers
            With members(it)
                If .disabled Then
                ElseIf .disConnected Then
                    hasInactive = True
                    If .newCoreId <> "" Then
                        anyUnchecked = True
                    End If
                Else '-----ACTIVE
                    numberOf = numberOf + 1
                    If .newCoreId <> "" Then
                        anyChecked = True
                    End If
                End If
            End With
        Next
        If hasInactive Then
            ' OR-ing OkCancel (1) with AbortRetryIgnore (2) gives 3, the Yes/No/Cancel button set.
            ' Yes includes unchecked members, No excludes them and Cancel aborts.
            answer = MsgBox("Do you want to include unchecked members:", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore, "Unchecked members can be 'Excluded' - or - 'Included as unchecked members'!")
            If answer = MsgBoxResult.Cancel Then
                cancelled = True
                Exit Function
            End If
            includeInact = (answer = MsgBoxResult.Yes)
            If Not includeInact Then
                ' Excluding unchecked members when no member is active leaves nothing to write, so
                ' the save is abandoned.
                If numberOf = 0 Then
                    MsgBox("No active file in collection - nothing to save!" & vbCrLf & "Check the checkboxes!")
                    cancelled = True
                    Exit Function
                End If
            End If
        End If
        ' The warning appears only if a member that will be written carries a new core id.
        If anyChecked Or (includeInact And anyUnchecked) Then
            If MsgBoxResult.Cancel = MsgBox("Changed core identities will never be written to a .fil file for a collection!", MsgBoxStyle.OkCancel) Then
                cancelled = True
                Exit Function
            End If
        End If
        s = Mid(shortenedFileName, 1, 6)
        If Not frm Is Nothing Then
            k3 = frm.txtDecHeader.Text
        End If
        k1 = FreeFile()
        FileOpen(k1, Filename, OpenMode.Output)
        ' This header line is the "#DENDRO" line that doOpen_dotFilCollection uses to enter
        ' comment mode.
        PrintLine(k1, "#DENDRO " & Filename & Space(5) & Now())
        '---------------Added 2017-08-26
        If dated Then
            PrintLine(k1, "#C DATED " & yearDated)
        End If
        ' The collection header is written as "## " lines, which the reader decodes in comment
        ' mode.
        jline = decHeader.encodeAsKeyedInfo(True, "## ")
        PrintLine(k1, jline)
        jj = 1
        at = 1
        For it = at To actualMembers
            With members(it)
                Dim filename2 As String
                filename2 = .fName
                '2016-02-03
                If savePath <> "" And savePath = UCase(Mid(.fName, 1, Len(savePath))) Then filename2 = Mid(.fName, Len(savePath) + 1)
                junkline = ""
                If Not .disabled And (Not .disConnected Or includeInact) Then
                    If .decHeader IsNot Nothing Then
                        junkline = .decHeader.encodeAsKeyedInfo(True)
                    End If
                    ' For example, member "a.rwl" with core id "X1", offset 5 and 100 years gives
                    ' "a.rwl:X1  5 - 104  #C#".
                    s1 = filename2 & IIf(.coreId <> "", ":" & .coreId, "").ToString & "  " & CStr(.offset)
                    If .years > 0 Then
                        s1 = s1 & " - " & CStr(.years + .offset - 1) & "  "
                    End If
                    ' Included unchecked members get "#U#", and active members get "#C#".
                    s1 = s1 & IIf(.disConnected, "#U#", "#C#").ToString
                    '-------RETRIEVE TYPE OF MEMBER
                    If .coreId = "" Then
                        ' A type tag is added only when the extension is not a known single-sample
                        ' one. With a core id set, the collection file's own extension is the one
                        ' tested.
                        iy = Mathlib.fileNameExtension(filename2)
                        'SPECIFY TYPE OF MEMBER
                        If Not treelib.knownSingleSampleFilenameExtension(iy) Then
                            s1 = s1 & "T#" & UCase(treelib.typeT(.fType)) & "#"
                        End If
                    Else 'With a core in focus!!!
                        iy = Mathlib.fileNameExtension(Filename)
                        'SPECIFY TYPE OF MEMBER
                        If Not treelib.knownSingleSampleFilenameExtension(iy) Then
                            s1 = s1 & "T#" & UCase(treelib.typeT(.fType)) & "#"
                        End If
                    End If
                    ' The first line of the member's keyed info goes on the member line. When
                    ' newNames reports more lines, they are written as "## " lines, which the
                    ' reader attaches to this member.
                    s1 = s1 & treelib.line1Of(junkline, newNames)
                    PrintLine(k1, s1)
                    If newNames Then
                        k3 = treelib.fromLine2Of(junkline)
                        k3 = Replace(k3, vbCrLf, vbCrLf & "## ")
                        PrintLine(k1, "## " & k3)
                    End If
                End If
            End With
        Next
        FileClose(k1)
        If Not frm Is Nothing Then frm.formInfo.unSaved = False
        ' allWasWritten is False whenever any member is unchecked, even if unchecked members were
        ' included.
        allWasWritten = Not hasInactive
        Return True
        Exit Function
errHandler:
        ' A failure while writing closes the file, shows the message and returns False.
        FileClose(k1)
        MsgBox("Error in saveCollection: " & Err.Description & vbCrLf & "Could not write " & Filename & vbCrLf & "Write protected directory?")

    End Function

    Public Sub updateCheckBoxes()
        Dim kk As Integer
        'SetLictBlock
        frm.lstSamplesItemCheckBlock = True
        For kk = 1 To actualMembers
            If Not members(kk).listVItem Is Nothing Then
                members(kk).listVItem.Checked = Not members(kk).disConnected
            End If
        Next
        'UnSetLictBlock
        frm.lstSamplesItemCheckBlock = False
    End Sub

    Private Sub Class_Terminate_Renamed()

        Dim k1 As Integer
        If rcData Is Nothing Then
        Else
            ' Releases each element from 0 to rcDatas, then replaces the array with an empty one
            ' (upper bound -1 means zero elements).
            For k1 = 0 To rcDatas
                rcData(k1) = Nothing
            Next k1
        End If
        rcData = New ringChainData(-1) {}

        frm = Nothing
        decHeader = Nothing

    End Sub

    Public Sub alignHearts(ByVal obeyYearsToPith As Boolean)
        '------Introduced 2011-01-15
        Dim it As Integer
        Dim maxYrs As Integer = 0
        Dim actCnt As Integer = 0, nokys() As Integer
        Dim shiftNo As Integer = 0, msg As String = ""
        Dim adjust As Integer = 0
        ' nokys holds each member's years-to-pith. It stays 0 unless the tag is read and consists
        ' only of digits.
        ReDim nokys(actualMembers)
        For it = 1 To actualMembers
            With members(it)
                If Not .disabled And Not .disConnected Then
                    If obeyYearsToPith And Not .decHeader Is Nothing Then
                        ' The tag is read only when obeyYearsToPith is set and the member has a
                        ' header.
                        msg = .decHeader(treelib.yearsToPithTag, False)
                        If Mathlib.isDigits(msg) Then nokys(it) = CInt(msg)
                    End If
                    ' For example, member A with 80 years and a tag of 20 reaches 100, and member
                    ' B with 90 years and no tag reaches 90, so maxYrs becomes 100.
                    maxYrs = Math.Max(maxYrs, .years + nokys(it))
                    actCnt += 1
                End If
            End With
        Next
        ' With no active member, nothing is changed.
        If actCnt = 0 Then
            MsgBox("No members checked!?")
            Exit Sub
        End If
        yearDated = maxYrs
        For it = 1 To actualMembers
            With members(it)
                If Not .disabled And Not .disConnected Then
                    ' Continuing the example, A gets offset 0 and B gets offset 10, so both pith
                    ' ends line up at maxYrs, which is stored in yearDated.
                    .offset = maxYrs - (.years + nokys(it))
                    If nokys(it) > 0 Then
                        shiftNo += 1
                    End If
                End If
            End With
        Next
        ' Offsets are recalculated before the list and caption are refreshed. shiftNo counts only
        ' members whose tag was positive.
        recalculateOffsets(True)
        updateListView()
        frm.upd_Caption()
        If obeyYearsToPith Then
            MsgBox("Years to pith obeyed for " & shiftNo.ToString & " members.")
        End If
    End Sub
End Class
