' Keeps a list of tree-ring sample members (1-based `members`, `actualMembers` used), their dating
' relative to `yearDated`, and per-member best-correlation results, and mirrors them into the
' samples list view of an attached `frmCollection`. `updateListView` is the central refresh: it
' regroups members into stems through `updateSameStemInfo` and `sameStem`, rebuilds one list item
' per member with offset and year columns, and then updates the member count label and the decadal
' header year range. The per-column update methods change single cells later through each member's
' stored `listVItem`. The `startJobCount`, `stepJobCount` and `closeJobCount` methods share
' progress state to show a time-left estimate during long refreshes. Cached ring-chain data in
' `rcData` is exposed read-only through range-checked accessors.
Option Strict Off
Option Explicit On

Imports System.IO


Imports VB = Microsoft.VisualBasic

Partial Friend Class dendroCollection

    Public fullFileName As String
    Public fileNameNoPath As String

    Public shortenedFileName As String
    Public addedMembers As String
    Public addedMembersFinished As Boolean
    ''' <summary>
    ''' Explicit path; when empty, the `path` getter falls back to the first member's path.
    ''' </summary>
    Private _path As String
    Public Property path() As String
        Get

            ' Inside a Property Get, assigning to `path` sets the return value rather than
            ' `_path`. So the fallback is recomputed on every read and keeps following
            ' `members(1)` until a path is set explicitly. With no members it returns "".
            If _path <> "" Then
                Return _path
            Else
                If Actualmembers > 0 Then
                    path = members(1).path
                Else
                    path = ""
                End If
            End If

        End Get
        Set(ByVal Value As String)
            _path = Value
        End Set
    End Property
    Public aliasName As String
    ''' <summary>
    ''' When set, `yearDated` is the calendar year of offset 0. A member's last year is `yearDated -
    ''' offset`.
    ''' </summary>
    Public dated As Boolean
    Public yearDated As Integer
    Public decHeader As clsTextBlock
    Public myKeyHolder As clsTextBlockKeys
    Public df As decadalFile
    ''' <summary>
    ''' Owning form. `updNumberOfMembers` and the main `updateListView` do nothing without it, while
    ''' `updateListViewScale` and `updateYearColumns` use it unchecked.
    ''' </summary>
    Public frm As frmCollection

    '  next three data arrays contains data of the reference from which the remaining samples
    '  are compiled. The two first directly values measured from the center disk
    '  ref value html represents only one file.
    '  ref values normally represents the average of several files which has been normalized
    '  before added and divided with number of files used to calculate the average.
    '  refErr is not yett used. if used the corresponding values in the array represents standard deviation for each year
    Private rW() As Single
    Private lbl() As String
    Private rWs() As Integer
    ' these cache variables holds data of an item clicked on, later to be added to the main collection
    Private rWCache() As Single
    Private lblCache() As String
    Private rWCacheS() As Integer
    ' Here are rW values stored, by having both pos and neg values here it is not necessary
    ' to do signchanges when presenting data and when calculating with the data...hope so
    Private rWStdDevP() As Single


    Private rWStdDevPs() As Integer

    Private rWStdDevN() As Single

    Private rWStdDevNs() As Integer

    Private rWn As Integer
    'WIDTH OF THE RED BAR - DECADAL DATA.
    Private dW() As Single


    Private dWs() As Integer

    Private dWCache() As Single
    Private dWCacheS() As Integer
    Private dWStdDevP() As Single
    Private dWStdDevPs() As Integer
    Private dWStdDevN() As Single
    Private dWStdDevNs() As Integer
    Private dWn As Integer
    'the following 10 variable was added in the hope to be used with corexlations
    'but not used yet
    Private lastMember As memberFile
    Private atCorrCalc(,) As selectorDef.qualityOfPosExtendedT
    Private accept_a_dW_running_dW As Boolean
    'this variable is keeping track over the cache when the user clicks on a ring i the screen
    'This is used when adding or inserting members
    Public myRingchain As ringChain
    Private newOffset() As Integer
    Private favoriteOffset() As Integer
    Private goodVotes() As Integer
    Private offsetVotes() As Integer
    Public stemsChecked As Integer
    Friend yearWidth As Integer
    Friend leftColumnWidth As Integer
    Friend columnWidth As Integer

    Private Const noValue As Integer = -9998
    Private Const badValue As Integer = -9999

    Private transformInfo As String


    Public CondReportEndYearDisplay As treelib.CondReportEndYearDisplayT = treelib.CondReportEndYearDisplayT.eENDYEARINCOLUMN
    Public patternForSampleCreation As String = ""

    ' flag if any member is open in other tool
    Public preTagIsOpen As Boolean
    ''' <summary>
    ''' Checked at the start of `updateSameStemInfo` to skip regrouping; nothing here sets it.
    ''' </summary>
    Private sameStemInfoUpdated As Boolean = False

    Private emptyMember As New memberFile
    ''' <summary>
    ''' Valid member indexes run from 1 to this count. No shown loop reads index 0.
    ''' </summary>
    Friend actualMembers As Integer 'Antalet data i member
    Friend members() As memberFile
    Private maxmemberidentlng As Integer

    ''' <summary>
    ''' Progress state shared by `startJobCount` and `stepJobCount`: total steps, steps done and the
    ''' start time for the estimate.
    ''' </summary>
    Private jobToDo As Integer
    Private jobDone As Integer
    Private startTime As Date
    ''' <summary>
    ''' Member count when the progress job last refreshed the member label, used to refresh it again
    ''' after 100 more members.
    ''' </summary>
    Private jobCountsMemberCount As Integer = 0
    '---------------------------------------------------

    Private rcData() As ringChainData
    ''' <summary>
    ''' Number of `rcData` entries. Every accessor treats only 1 to `rcDatas` as valid and returns a
    ''' default value outside it.
    ''' </summary>
    Private rcDatas As Integer

    ''' <summary>
    ''' Width in blanks that `dotCorrTxt` returns for a missing result, keeping the text column
    ''' aligned.
    ''' </summary>
    Private isColumnWidth As Integer


    Private _membersDecHeaderKeys As clsTextBlockKeys
    Private originalChi2DisplaySetting As Boolean
    Private originalMeanDisplaySetting0 As Boolean
    Private originalMeanDisplaySetting1 As Boolean

    ''' <summary>
    ''' Copies a best-position result onto the member: the whole object plus its correlation,
    ''' t-test, overlap, offset in the reference and skeleton values, together with the caller's
    ''' year, name, comment and reference length. It also marks the result as present.
    ''' </summary>
    Private Sub member_BestCorrSave(ByRef m As memberFile, ByRef bestKorr As selectorDef.qualityOfPosExtendedT, ByVal niceName As String, ByVal aYear As Integer, ByVal aComment As String, ByVal refLng As Integer)
        With m
            .bestCorr_Exist = True
            .bestQualityPosExtendedSaved = bestKorr
            .bestCorr_niceName = niceName
            .bestCorr_Corr = bestKorr.corr()
            .bestCorr_TTest = bestKorr.TTest()
            .bestCorr_Year = aYear
            .bestCorr_overlap = bestKorr.overlap
            .bestCorr_refLng = refLng
            .bestCorr_Offset = bestKorr.offsetInRef
            .bestCorr_comment = aComment
            .bestcorr_skeletonChi2 = bestKorr.skeletonChi2()
            .bestcorr_skeletonCorrx = bestKorr.skeletonCorr()
        End With
    End Sub
    ''' <summary>
    ''' Stores the statistics for the member at its current dated position, kept apart from the
    ''' best-position fields.
    ''' </summary>
    Private Sub member_CurrentCorrSave(ByRef m As memberFile, corr As Single, ttest As Single, overlap As Integer)
        With m
            .bestcorr_AsDatedCorr = corr
            .bestcorr_AsDatedTTest = ttest
            .bestcorr_asDatedOverlap = overlap
        End With
    End Sub
    Private Sub member_BestCorrSaveInfo(ByRef m As memberFile, info As String)
        m.bestcorr_Info = info
    End Sub

    ''' <summary>
    ''' Only clears the flag, leaving the stored values in place. Readers must test `bestCorr_Exist`
    ''' before using any `bestCorr_` field.
    ''' </summary>
    Private Sub member_BestCorrReset(ByRef m As memberFile)
        m.bestCorr_Exist = False
    End Sub
    ''' <summary>
    ''' `New` runs this so that `decHeader` exists before `updNumberOfMembers` or `updateListView`
    ''' call `updateDecHeaderYears` on it.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        decHeader = New clsTextBlock(myKeyHolder)
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Out-of-range indexes return the Boolean default False. A member counts as checked only when
    ''' it is neither disconnected, blocked nor disabled. `blocked` is set by `blockStemNumber`.
    ''' </summary>
    Public Function [isChecked](ByRef memberIx As Integer) As Boolean
        If memberIx > 0 And memberIx <= actualMembers Then
            With members(memberIx)
                [isChecked] = (Not .disConnected And Not .blocked And Not .disabled)
            End With
        End If
    End Function
    ''' <summary>
    ''' Returns 0 for an out-of-range index, which cannot be told apart from a real offset of 0.
    ''' </summary>
    Public Function isMemberOffset(ByRef memberIx As Integer) As Integer
        If memberIx > 0 And memberIx <= actualMembers Then
            isMemberOffset = members(memberIx).offset
        End If
    End Function

    ''' <summary>
    ''' Returns True at the first entry that `rcDataMemberData` reports as holding decadal values
    ''' (`dWn &gt; 0`). The output arguments are scratch values and are discarded.
    ''' </summary>
    Public Function rcDataExist() As Boolean
        Dim mix As Integer
        Dim rings As Integer
        Dim offsetInColl As Integer
        Dim dWnTemp As Integer
        For mix = 1 To rcDatas
            If rcDataMemberData(mix, offsetInColl, dWnTemp, rings) Then rcDataExist = True : Exit For
        Next
    End Function
    ''' <summary>
    ''' Gives the entry count only when at least one entry holds data, otherwise 0.
    ''' </summary>
    Public Function rcDataMembers() As Integer
        If rcDataExist() Then rcDataMembers = rcDatas

    End Function
    ''' <summary>
    ''' No range check. The caller must pass 1 to `actualMembers`.
    ''' </summary>
    Public Function memberName(ByRef member As Integer) As String
        memberName = members(member).memberIdent
    End Function
    ''' <summary>
    ''' Fills the output arguments whenever the entry exists, even if it has no decadal values. The
    ''' return value is True only when `dWn` is above 0.
    ''' </summary>
    Public Function rcDataMemberData(ByRef member As Integer, ByRef offsetInCollection As Integer, ByRef dWn As Integer, ByRef rings As Integer) As Boolean

        If member > 0 And member <= rcDatas Then
            If Not (rcData(member)) Is Nothing Then
                offsetInCollection = rcData(member).offsetInCollection
                dWn = rcData(member).dWn
                rings = rcData(member).rings
                If dWn > 0 Then rcDataMemberData = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Decadal index is bounded by the entry's `dWn`, while ring-width and label indexes below are
    ''' bounded by `rings`. Out of range gives 0.
    ''' </summary>
    Public Function rcData_dWValue(ByRef member As Integer, ByRef ix As Integer) As Single
        If member > 0 And member <= rcDatas Then
            If ix > 0 And ix <= rcData(member).dWn Then
                rcData_dWValue = rcData(member).dW_Value(ix)
            End If
        End If
    End Function
    ''' <summary>
    ''' Linear minimum scan over values 1 to `dWn`; for example, 3.2, 1.5 and 2.0 give 1.5. An
    ''' invalid member gives 0. Any runtime error ends the function quietly with whatever minimum
    ''' has been reached so far.
    ''' </summary>
    Public Function lowest_dWValue(ByRef member As Integer) As Single
        On Error GoTo errHand
        If member > 0 And member <= rcDatas Then
            If Not (rcData(member) Is Nothing) Then
                Dim l As Integer = rcData(member).dWn
                lowest_dWValue = rcData(member).dW_Value(1)
                For i As Integer = 2 To l
                    If lowest_dWValue > rcData(member).dW_Value(CInt(i)) Then
                        lowest_dWValue = rcData(member).dW_Value(CInt(i))
                    End If
                Next i
            End If
        End If
        Exit Function
errHand:
    End Function
    Public Function rcData_rWValue(ByRef member As Integer, ByRef ix As Integer) As Single
        If member > 0 And member <= rcDatas Then
            If ix > 0 And ix <= rcData(member).rings Then
                rcData_rWValue = rcData(member).isRWidthValue(ix)
            End If
        End If

    End Function

    Public Function rcData_lblValue(ByVal member As Integer, ByVal ix As Integer) As String
        rcData_lblValue = ""
        If member > 0 And member <= rcDatas Then
            If ix > 0 And ix <= rcData(member).rings Then
                rcData_lblValue = rcData(member).isLbl(ix)
            End If
        End If

    End Function

    ''' <summary>
    ''' With a job size of 0 a nominal maximum of 100 is used, and only the bar is reset; `jobDone`
    ''' and `startTime` keep their earlier values. The member count is recorded as the baseline for
    ''' the periodic label refresh in `stepJobCount`.
    ''' </summary>
    Public Sub startJobCount(ByRef tmpJobToDo As Integer, ByRef prgBar As ProgressBar, ByRef lblTime As Label)
        If tmpJobToDo = 0 Then
            jobToDo = 100
            prgBar.Maximum = jobToDo
            prgBar.Value = 0
        Else
            jobToDo = tmpJobToDo
            jobDone = 0
            prgBar.Value = 0
            prgBar.Maximum = jobToDo
            startTime = Now()
        End If
        lblTime.Text = "Updating the listview..."
        lblTime.Visible = True
        jobCountsMemberCount = memberCount()
    End Sub

    Public Sub stepJobCount(ByRef prgBar As ProgressBar, ByRef lblTimeLeft As Label)

        ' Last time-left value shown. It is Static so it survives between calls and throttles
        ' label changes.
        Static s As Long

        On Error GoTo errHand
        jobDone = jobDone + 1

        prgBar.Visible = True
        ' Clamped because more steps can be reported than were announced.
        prgBar.Value = System.Math.Min(jobDone, prgBar.Maximum)
        ' Adding many members during a job refreshes the count label once per 100 new members.
        ' `DoEvents` is then called so the label repaints.
        If memberCount() > jobCountsMemberCount + 100 Then
            updNumberOfMembers()
            jobCountsMemberCount = memberCount()
            treelib.syrenia_DoEvents(0)
        End If
        Dim secsTaken As Long = DateDiff(DateInterval.Second, startTime, Now())
        ' No estimate is shown for the first 7 seconds. Time left is the projected total minus the
        ' time taken: 1000 steps with 250 done after 20 s gives 1000 / 250 * 20 - 20 = 60 s.
        If secsTaken > 7 Then
            Dim secsLeft As Long = CLng(jobToDo / jobDone * secsTaken) - secsTaken
            ' The label changes only for multiples of 5 seconds that differ by more than 3 from
            ' the last shown value, so it does not flicker. For example, it goes from 65 to 60,
            ' but 60 is not shown again.
            If System.Math.Abs(secsLeft - s) > 3 And (secsLeft \ 5) * 5 = secsLeft Then
                lblTimeLeft.Text = timeLeftMinSec(secsLeft)
                lblTimeLeft.Visible = True
                s = secsLeft
            End If
        End If
        Exit Sub
' Errors such as invalid bar values are ignored so progress never stops the real job.
errHand:
    End Sub

    Public Sub closeJobCount(ByRef prgBar As ProgressBar, ByRef lblTime As Label)
        prgBar.Visible = False
        lblTime.Visible = False
    End Sub

    ''' <summary>
    ''' The attached form's setting wins. Without a form the global settings value is used.
    ''' </summary>
    Public Function deTrendRingWidths() As treelib.eDETRENDED
        ' it is the fromscree that are in control about de detrend request:
        If Not frm Is Nothing Then
            deTrendRingWidths = frm.RWSumDetrendRequest
        Else
            deTrendRingWidths = frmMoreSettings.p_CreaRefDeTrendRequest
        End If
    End Function

    ''' <summary>
    ''' Counts members that are neither disconnected nor disabled (blocked members still count,
    ''' unlike `isChecked`). When dated, it also collects the overall year span. For example, with
    ''' `yearDated` 2000, one member at offset 0 with 50 years spans 1951 to 2000 and one at offset
    ''' 10 with 30 years spans 1961 to 1990. The header then gets 1951 to 2000.
    ''' </summary>
    Public Sub updNumberOfMembers()
        'members is checked  - start with them
        Dim nbrOfChecked As Integer
        Dim offs As Integer
        Dim sectionEndOffs As Integer
        Dim newFromOffs As Integer
        Dim newToOffset As Integer
        Dim lblText As String = ""

        ' Start values for the running maximum of end years and minimum of start years. If no
        ' member is counted, they reach the header unchanged.
        newFromOffs = -99999
        newToOffset = 99999
        If Not frm Is Nothing Then
            frm.checkedMembers = 0
            If Actualmembers > 0 Then
                Dim c As Integer
                Dim m As memberFile
                For c = 1 To Actualmembers
                    m = members(c)
                    With m
                        If Not .disConnected And Not .disabled Then
                            nbrOfChecked += 1
                            If dated Then
                                offs = yearDated - m.offset
                                sectionEndOffs = offs - m.years + 1
                                newFromOffs = System.Math.Max(newFromOffs, yearDated - m.offset)
                                newToOffset = System.Math.Min(newToOffset, sectionEndOffs)
                            End If
                        End If
                    End With
                Next c

                ' The label reads, for example, "12 members, 3 checked, 9 unchecked."
                lblText = CStr(Actualmembers) + " members"
                If nbrOfChecked = 0 And Actualmembers > 0 Then
                    lblText = lblText + ", all unchecked."
                ElseIf nbrOfChecked = Actualmembers Then
                    lblText = lblText + ", all checked."
                Else
                    lblText = lblText + ", " + CStr(nbrOfChecked) + " checked, " + CStr(Actualmembers - nbrOfChecked) + " unchecked."
                End If

                frm.checkedMembers = nbrOfChecked

            End If
            With frm.lblMembers
                .Text = lblText
                ' Keeps the extra info label just to the right of the resized member label.
                frm.lblMoreInfo.Left = .Left + .Width + 30
            End With
            If dated Then
                decHeader.updateDecHeaderYears(newToOffset, newFromOffs)
                frm.setHeaderUpdate(decHeader, False)
            End If

        End If
    End Sub
    Public Function numberOfMembers() As Integer

        numberOfMembers = actualMembers
    End Function
    ''' <summary>
    ''' The name without its path is taken relative to the `path` property, which may come from the
    ''' first member. Spaces in the shortened name become underscores. An empty alias defaults to
    ''' the name without path.
    ''' </summary>
    Public Sub setFilename(ByVal realFileName As String, ByVal aliasName As String)
        fullFileName = realFileName
        fileNameNoPath = removePath(fullFileName, path)
        Dim dummyN As Integer = 1
        shortenedFileName = scantoLastOf(fileNameNoPath, dummyN, ".")
        shortenedFileName = Replace(shortenedFileName, " ", "_")

        If aliasName = "" Then
            Me.aliasName = fileNameNoPath
        Else
            Me.aliasName = aliasName
        End If
    End Sub

    Private Function dotCorrTxt(ByRef qObj As selectorDef.qualityOfPosExtendedT) As String
        'move to collection if used for something

        If qObj Is Nothing Then
            dotCorrTxt = Space(isColumnWidth)
            Exit Function
        End If
        dotCorrTxt = qObj.corrtxt
    End Function

    ''' <summary>
    ''' Convenience overload that discards the family name.
    ''' </summary>
    Private Function sameStem(ByVal oldStemId As String, newStemId As String) As Boolean
        Dim familyNameDummy As String = ""
        sameStem = sameStem(oldStemId, newStemId, familyNameDummy)

    End Function

    ''' <summary>
    ''' Decides whether `oldStemId` belongs to the same stem as `newStemId`, comparing
    ''' case-insensitively. A family prefix is taken from the new id by dropping a final letter
    ''' after a digit ("ABC12A" gives "ABC12"). Alternatively it drops a final letter-digit pair
    ''' after a digit ("ABC12A1" gives "ABC12"). The old id must start with that prefix, followed by
    ''' nothing, one letter, or a letter and a digit. So "ABC12B" matches. Any error returns False.
    ''' </summary>
    Private Function sameStem(ByVal oldStemId As String, newStemId As String, ByRef familyName As String) As Boolean
        Dim lastPart As String
        Dim secontToLastPart As String
        Dim thirdToLastPart As String
        Dim possibleFamilyName As String = ""
        On Error GoTo errHand

        sameStem = False
        ' Both ids need at least 3 characters, and the new id still needs 3 after trimming,
        ' because the checks read its last three characters.
        If Len(newStemId) < 3 Or Len(oldStemId) < 3 Then Exit Function
        oldStemId = UCase(oldStemId)
        newStemId = UCase(newStemId)
        oldStemId = scantoLastOf(oldStemId, ".")
        newStemId = scantoLastOf(newStemId, ".")
        Dim lng As Integer = newStemId.Length
        If lng < 3 Then Exit Function
        lastPart = VB.Mid(newStemId, lng, 1)
        secontToLastPart = VB.Mid(newStemId, lng - 1, 1)
        thirdToLastPart = VB.Mid(newStemId, lng - 2, 1)

        If isLetter(lastPart) And isDigit(secontToLastPart) Then
            possibleFamilyName = VB.Mid(newStemId, 1, lng - 1)
        ElseIf isDigit(lastPart) And isLetter(secontToLastPart) And
            isDigit(thirdToLastPart) Then
            possibleFamilyName = VB.Mid(newStemId, 1, lng - 2)
        End If

        If possibleFamilyName = VB.Mid(oldStemId, 1, VB.Len(possibleFamilyName)) Then
            Dim rest As String = VB.Mid(oldStemId, VB.Len(possibleFamilyName) + 1)
            ' A remainder longer than 2 characters is never a core suffix.
            If VB.Len(rest) > 2 Then Exit Function
            If rest = "" Then
                sameStem = True
            ElseIf Len(rest) = 1 And isLetter(rest) Then
                sameStem = True
            ElseIf isLetter(rest) And isDigit(VB.Mid(rest, 2)) Then
                sameStem = True
            End If
            ' The first match sets the family name. Later matches cut their prefix to the length
            ' already stored, so the name stays as long as the first one found.
            If sameStem Then
                If familyName = "" Then
                    familyName = possibleFamilyName
                Else
                    familyName = VB.Mid(possibleFamilyName, 1, familyName.Length)
                End If
            End If

        End If
        Exit Function
errHand:
    End Function
    ''' <summary>
    ''' Assigns stem numbers to enabled members. Each member without a number starts a new stem and
    ''' pulls in every later enabled member that `sameStem` accepts. For example, "X01A", "X01B" and
    ''' "Y02" give stem 1 with family "X01" (2 members) and stem 2 for "Y02". It returns True when
    ''' any multi-member stem was found.
    ''' </summary>
    Public Function updateSameStemInfo() As Boolean
        Dim numberOfUniqueStems As Integer
        ' the parameter no longer used - used to be a parameter for what time interval
        ' that should be considered betwen getting members with identical coreId and
        ' and members with identical ids from the bark
        ' this is now the matter for the trr import routines!!

        Dim stemFamiliyName As String
        Dim i As Integer
        Dim j As Integer
        Dim mbrCount As Integer
        Dim jStr As String
        Dim lowestJ As Integer
        Dim newStemFound As Boolean
        Dim newChecked As Boolean
        Dim stemUsed As Boolean()

        '****************************

        If sameStemInfoUpdated Then
            updateSameStemInfo = True
            Exit Function
        End If

        numberOfUniqueStems = 0
        stemFamiliyName = ""

        ' All stem fields are reset first so that grouping from an earlier call does not survive.
        For i = 1 To Actualmembers
            With members(i)
                .sameStem = False
                .stemNumber = 0
                .membersOfSameStem = 0
            End With
        Next
        newStemFound = True
        newChecked = False

        While newStemFound

            jStr = ""
            lowestJ = 0
            newStemFound = False
            For i = 1 To Actualmembers

                ' A missing member aborts the whole update through `stemCancel`, returning False.
                If members(i) Is Nothing Then GoTo stemCancel

                With members(i)
                    If Not .disabled Then
                        If .stemNumber = 0 Then
                            numberOfUniqueStems += 1
                            .stemNumber = numberOfUniqueStems
                            .membersOfSameStem = 1
                            mbrCount = 1

                            jStr = UCase(.memberIdent)
                            lowestJ = i

                            stemFamiliyName = ""
                            For j = i + 1 To Actualmembers
                                If Not members(j).disabled Then
                                    If sameStem(.memberIdent, members(j).memberIdent, stemFamiliyName) Then
                                        mbrCount = mbrCount + 1
                                        newChecked = True
                                        With members(j)
                                            .stemNumber = numberOfUniqueStems
                                            .membersOfSameStem = .membersOfSameStem + 1
                                            ' The alphabetically lowest upper-cased id of the
                                            ' group represents the stem. Every other member of the
                                            ' group gets `sameStem` = True, which becomes the "x"
                                            ' in the list.
                                            If UCase(.memberIdent) < jStr Then
                                                jStr = UCase(.memberIdent)
                                                lowestJ = j
                                            End If
                                        End With ' Members(j)
                                    End If
                                End If
                            Next j

                            ' A single member is its own family, named by its core id when
                            ' present, else by its member id.
                            If mbrCount = 1 Then
                                If .coreId <> "" Then
                                    .familyId = .coreId
                                Else
                                    .familyId = .memberIdent
                                End If
                            Else
                                ' we have an identified stem, but no unidentifed.
                                For j = i To Actualmembers
                                    If Not members(j).disabled Then
                                        With members(j)
                                            If .stemNumber = numberOfUniqueStems Then
                                                If j <> lowestJ Then .sameStem = True
                                                .membersOfSameStem = mbrCount
                                                .familyId = stemFamiliyName
                                            Else
                                                If .stemNumber = 0 Then
                                                    ' An enabled member still without a stem number
                                                    ' makes the outer While run another pass.
                                                    newStemFound = True
                                                End If
                                            End If
                                        End With ' members(i)
                                    End If
                                Next
                            End If
                        End If
                    End If
                End With ' members(i)
                treelib.syrenia_DoEvents(1)

                ' `DoEvents` lets the user close the form, and an unloaded form cancels the
                ' update.
                If Not frm Is Nothing Then If frm.formInfo.IAmLoaded = False Then GoTo stemCancel
            Next i
        End While

        ' Counts stems with at least one enabled, connected member. Index 0 belongs to unnumbered
        ' members and is skipped by the loop from 1.
        ReDim stemUsed(numberOfUniqueStems)
        For i = 1 To Actualmembers
            With members(i)
                If Not .disabled And Not .disConnected Then stemUsed(.stemNumber) = True
            End With
        Next

        stemsChecked = 0
        For i = 1 To numberOfUniqueStems
            If stemUsed(i) Then
                stemsChecked = stemsChecked + 1

            End If
        Next

        updateSameStemInfo = newChecked

        Exit Function
stemCancel:
    End Function
    ''' <summary>
    ''' Same test as the count in `updNumberOfMembers`. It returns -1 if reading the members raises
    ''' an error.
    ''' </summary>
    Public Function goodMembers() As Integer
        Dim nbrOfGoodMembers As Integer
        On Error GoTo errHand


        For i As Integer = 1 To Actualmembers
            With members(i)
                If Not .disabled And Not .disConnected Then
                    nbrOfGoodMembers = nbrOfGoodMembers + 1
                End If
            End With
        Next

        goodMembers = nbrOfGoodMembers
        Exit Function
errHand:
        goodMembers = -1
    End Function


    ''' <summary>
    ''' Replaces any earlier blocking: members of the given stem become blocked and all others
    ''' unblocked. `isChecked` then treats the blocked ones as unchecked.
    ''' </summary>
    Private Sub blockStemNumber(ByRef stemNumber As Integer)
        Dim i As Integer
        For i = 1 To Actualmembers
            members(i).blocked = (members(i).stemNumber = stemNumber)
        Next

    End Sub

    Public Function updateListView() As Boolean

        updateListView = updateListView(Nothing, Nothing, False)
    End Function
    ''' <summary>
    ''' With progress requested, the form's own bar and label are used, so `frm` must be set.
    ''' </summary>
    Public Function updateListView(ByVal showProgress As Boolean) As Boolean
        Dim dummyBool As Boolean = False
        Dim b As Boolean

        b = False
        If showProgress Then
            b = updateListView(frm.prgBar, frm.lblTimeLeft, dummyBool)
        Else
            b = updateListView(Nothing, Nothing, dummyBool)
        End If
        updateListView = b
    End Function

    ''' <summary>
    ''' Rebuilds the samples list: one item per member in member order, with identity, same-stem
    ''' mark, offsets, years, file, zero-value count, distance to pith, comment and path. Each item
    ''' is tagged with its member, and the member keeps the item for later single-column updates. It
    ''' returns True when there are no members.
    ''' </summary>
    Public Function updateListView(ByVal prgbar As ProgressBar, ByVal lblTimeLeft As Label, ByRef cancelCommand As Boolean) As Boolean
        ' used to do that in small steps with doveents to keep user responsive

        Static inUse As Boolean
        ' create a listview-elem for every member
        ' add as tag a reference to the object
        Dim listViewElem As ListViewItem = Nothing
        Dim i As Integer
        Dim selectedItem As Integer = 0
        Dim comment As String
        Dim offstxt As String
        Dim sss As String
        Dim ot As String
        Dim yearDatedStr As String
        Dim distToPithTxt As String
        Dim yearPreceding As String

        Dim maxOverlapRangeYear As Integer = -99999
        Dim minOverlapRangeyear As Integer = 99999
        ' prevent further calls while this job is executed

        If inUse = True Then
            Beep()
            Exit Function
        End If

        If Actualmembers = 0 Then
            updateListView = True
            Exit Function
        End If


        useWaitCursorSet()
        inUse = True
        Dim sameStemStr As String = ""
        On Error GoTo cancel
        If Not frm Is Nothing Then
            frm.sortByMemberId()

            If frm.LstVSamples.Items.Count > 0 Then
                If frm.LstVSamples.FocusedItem IsNot Nothing Then
                    ' Focused row remembered 1-based so it can be reselected after the list is
                    ' cleared.
                    selectedItem = frm.LstVSamples.FocusedItem.Index + 1
                End If
            End If


            ' Progress is shown only for more than 300 members, and only when both controls are
            ' given.
            Dim useProgress As Boolean = (Actualmembers > 300) And Not prgbar Is Nothing And Not lblTimeLeft Is Nothing

            If useProgress Then
                startJobCount(Actualmembers, prgbar, lblTimeLeft)
                stepJobCount(prgbar, lblTimeLeft)
            End If
            treelib.syrenia_DoEvents(0)
            ' Stem grouping must be current before the items are built, because the same-stem
            ' column is filled from it.
            updateSameStemInfo()
            If frm.formInfo.IAmLoaded = False Then GoTo cancel
            Dim listStem As Boolean = (frm.chkSumByStem.CheckState = CheckState.Checked)
            frm.LstVSamples.Visible = False
            frm.LstVSamples.Items.Clear()

            ' Set while items are added and their Checked state is set. It is cleared after the
            ' loop and again on the cancel path.
            frm.lstSamplesItemCheckBlock = True

            For i = 1 To Actualmembers
                With members(i)
                    offstxt = offsetText(members(i))

                    If listStem Then sameStemStr = IIf(.sameStem, "x", "").ToString


                    ot = ""
                    If .zeroValues > 0 Then ot = CStr(.zeroValues)

                    comment = commentText(members(i))


                    If .newCoreId = "" Then
                        sss = .memberIdent
                    Else
                        ' A renamed member shows its new id before its old one, separated by "<-".
                        sss = .newCoreId + "<-" + .memberIdent
                    End If
                    If dated Then
                        ' End year is `yearDated - offset` and start year is end - years + 1. For
                        ' example, `yearDated` 1950, offset 5 and 80 years give 1945 and 1866. The
                        ' smallest start and the largest end across members become the header
                        ' range.
                        yearDatedStr = CStr(yearDated - .offset)


                        maxOverlapRangeYear = System.Math.Max(maxOverlapRangeYear, yearDated - .offset)
                        yearPreceding = CStr(CInt(yearDatedStr) - .years + 1)
                        minOverlapRangeyear = System.Math.Min(minOverlapRangeyear, CInt(yearPreceding))

                    Else
                        yearDatedStr = ""
                        yearPreceding = ""

                    End If
                    distToPithTxt = distanceToPithTxt(members(i))
                    Dim itemAdded As Boolean = addListItem(frm.LstVSamples, listViewElem, "", ColorTranslator.ToOle(Color.Black), sss,
                                sameStemStr, offstxt, yearDatedStr, yearPreceding, CStr(.years), .shortFilename,
                                ot,
                                "", "", "", "", distToPithTxt, comment, .path)
                    If itemAdded Then
                        ' Disabled members are forced to disconnected, greyed out and left
                        ' unchecked.
                        If .disabled Then
                            .disConnected = True
                            listViewElem.BackColor = Color.LightGray
                        End If
                        listViewElem.Checked = Not .disConnected
                        listViewElem.Tag = members(i)

                        .listVItem = listViewElem
                    End If
                    treelib.syrenia_DoEvents(1)
                    If useProgress Then stepJobCount(prgbar, lblTimeLeft)
                End With
            Next

            If useProgress Or (Not prgbar Is Nothing AndAlso lblTimeLeft.Visible = True) Then closeJobCount(prgbar, lblTimeLeft)

            frm.lstSamplesItemCheckBlock = False
            ' Unless the start year is to be shown on the right, the start year column (index 4)
            ' is displayed before the end year column.
            If Not p_displayStartYearToRight Then frm.LstVSamples.Columns(4).DisplayIndex = 3

            ' The remembered row is clamped in case the list became shorter.
            selectedItem = System.Math.Min(selectedItem, frm.LstVSamples.Items.Count)
            If selectedItem > 0 And selectedItem <= frm.LstVSamples.Items.Count Then
                frm.LstVSamples.Items(selectedItem - 1).Selected = True
            End If

            updNumberOfMembers()

            If dated Then
                decHeader.updateDecHeaderYears(minOverlapRangeyear, maxOverlapRangeYear)
                frm.setHeaderUpdate(decHeader, False)
            End If
            updateListViewScale()
            If Not listStem Then
                ' A zero width hides the same-stem column when the list is not summed by stem.
                frm.LstVSamples.Columns(1).Width = 0
            End If
            frm.LstVSamples.Visible = True
            If Not frm.LstVSamples.FocusedItem Is Nothing Then
                frm.LstVSamples.FocusedItem.EnsureVisible()

            End If
        End If
        If cancelCommand Then frm.Close()
' Reached both after normal completion and, through `On Error GoTo`, on any error or cancel. It
' always releases the re-entry flag, restores the cursor and makes the list visible again if the
' form is still loaded.
cancel:
        inUse = False
        useWaitCursorReset()
        If Not frm Is Nothing AndAlso frm.formInfo.IAmLoaded Then
            frm.lstSamplesItemCheckBlock = False
            frm.LstVSamples.Visible = True
        End If

        ' Returns False when cancelled, on an error, or when the form has been unloaded.
        updateListView = Not cancelCommand And Err.Number = 0 AndAlso (frm Is Nothing OrElse frm.formInfo.IAmLoaded)
    End Function
    ''' <summary>
    ''' Auto-sizes the columns first, then zeroes the hidden ones so the sizing does not widen them
    ''' again. Columns 8 to 11 are hidden when the global setting asks for it.
    ''' </summary>
    Public Sub updateListViewScale()

        scaleListView(frm.LstVSamples, frm.lblAutoSize, Nothing)
        If frm.chkSumByStem.Checked = False Then
            frm.LstVSamples.Columns(1).Width = 0

        End If
        ' if needed it can be strechet to fit
        If frmMoreSettings.p_HideCCTTColumns Then
            frm.LstVSamples.Columns(8).Width = 0
            frm.LstVSamples.Columns(9).Width = 0
            frm.LstVSamples.Columns(10).Width = 0
            frm.LstVSamples.Columns(11).Width = 0


        End If
    End Sub
    ''' <summary>
    ''' Refreshes only the "x" marks from the current `sameStem` flags without rebuilding the list.
    ''' Members without a list item are skipped.
    ''' </summary>
    Public Sub updateWholeSameStemColumn()
        Dim i As Integer
        Dim sameStemStr As String

        For i = 1 To Actualmembers
            With members(i)

                If Not .listVItem Is Nothing Then

                    sameStemStr = ""
                    If .sameStem Then sameStemStr = "x"
                    listViewLib.updateListItemColumn(.listVItem, treelib.collectionColumn.eCOLSameStem, sameStemStr)
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Offset range padded to width 5 on each side. For example, offset 10 with 40 years gives "
    ''' 10 -   49".
    ''' </summary>
    Private Function offsetText(ByVal member As memberFile) As String
        'check if comment is changed and if so update it..and the grahich
        With member
            offsetText = frontFill(CStr(.offset), 5, " "c) + " -" + frontFill(CStr(.offset + .years - 1), 5, " "c)

        End With
    End Function
    ''' <summary>
    ''' Empty when the member has no decadal header.
    ''' </summary>
    Private Function commentText(ByVal member As memberFile) As String
        Dim comment As String = ""
        If Not member.decHeader Is Nothing Then comment = member.decHeader.memberInfo()
        Return comment
    End Function
    Public Sub updateCommentColumn(ByVal member As memberFile)
        'check if comment is changed and if so update it..and the grahich
        If Not member.listVItem Is Nothing Then listViewLib.updateListItemColumn(member.listVItem, treelib.collectionColumn.eCOLComment, commentText(member))
    End Sub
    Private Function distanceToPithTxt(ByVal member As memberFile) As String
        Dim distanceToPith As String = ""
        If Not member.decHeader Is Nothing Then
            distanceToPith = member.decHeader.distanceToPithTxt()
        End If
        Return distanceToPith
    End Function

    Public Sub updateDistanceToPithColumn(ByVal member As memberFile)
        'check if comment is changed and if so update it..and the grahich

        If Not member.listVItem Is Nothing Then listViewLib.updateListItemColumn(member.listVItem, treelib.collectionColumn.cCOLDistanceToPith, distanceToPithTxt(member))
    End Sub
    ''' <summary>
    ''' The offset column is always rewritten. The end and start year columns are rewritten only
    ''' when dated, using the same formula as `updateListView`.
    ''' </summary>
    Public Sub updateOffsetColumn(ByVal member As memberFile)

        If Not member.listVItem Is Nothing Then
            Dim yearDatedTmp As Integer = yearDated
            If Not dated Then yearDatedTmp = 0
            listViewLib.updateListItemColumn(member.listVItem, treelib.collectionColumn.eCOLOffset, offsetText(member))
            If dated Then
                Dim yearDatedStr As String = CStr(yearDatedTmp - member.offset)
                listViewLib.updateListItemColumn(member.listVItem, treelib.collectionColumn.eCOLEndYear, yearDatedStr)
                Dim yearPreceding As String = CStr(CInt(yearDatedStr) - member.years + 1)
                listViewLib.updateListItemColumn(member.listVItem, treelib.collectionColumn.eCOLStartYear, yearPreceding)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Walks the list items through their tags, so only members currently shown are updated.
    ''' </summary>
    Public Sub updateYearColumns()
        Dim i As Integer
        Dim mbr As memberFile
        For i = 0 To frm.LstVSamples.Items.Count - 1

            mbr = frm.LstVSamples.Items(i).Tag
            updateOffsetColumn(mbr)
        Next

    End Sub
    ''' <summary>
    ''' Unlike the comment and pith updates, these pass `listVItem` without a check. They rely on
    ''' the member having been listed by `updateListView`.
    ''' </summary>
    Public Sub updateCC_Column(ByVal member As memberFile, ByVal ccTxt As String)
        listViewLib.updateListItemColumn(member.listVItem, treelib.collectionColumn.eCOL_CC, ccTxt)
    End Sub
    Public Sub updateTT_Column(ByVal member As memberFile, ByVal ttTxt As String)
        listViewLib.updateListItemColumn(member.listVItem, treelib.collectionColumn.eCOL_TT, ttTxt)
    End Sub
    Public Sub updateOVL_Column(ByVal member As memberFile, ByVal ovlTxt As String)
        listViewLib.updateListItemColumn(member.listVItem, treelib.collectionColumn.eCOL_OVL, ovlTxt)
    End Sub
    Public Sub updateInfo_Column(ByVal member As memberFile, ByVal infoTxt As String)
        listViewLib.updateListItemColumn(member.listVItem, treelib.collectionColumn.eCOL_INFO, infoTxt)
    End Sub

End Class
