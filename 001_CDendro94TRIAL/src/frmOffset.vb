' A modal dialog asks where a single sample or the members of a source collection go within a
' target collection: an offset, a placement mode and whether to date the target.
' getOffsetForOneSample or getOffsetForMembers resets the state, stores the request and calls
' showGetOffset. That shows the form, whose Load handler sets up the controls from the stored
' fields, and whose buttons set result and close it. showGetOffset then writes the offset and
' date-target flag back through ByRef parameters and drops the stored references. When
' sourceForSuccessiveAddition is set, extra buttons let several samples be added in turn; closing
' the form ends that mode unless a get-next button closed it.
Imports System.Math
Imports System.Drawing.Font
Friend Class frmOffset
    Inherits System.Windows.Forms.Form

    ' tells whether input was cancelled or not
    Dim cancelled As Boolean
    Dim whomToAdd As String

    ''' <summary>
    ''' initializeVariables does not reset these three, so they carry over between requests on the
    ''' same form; DoRemember becomes True the first time the user sets the box against the
    ''' proposal, and ToRemember then replaces the proposal on later loads.
    ''' </summary>
    Dim dateTargetChkPosition_DoRemember As Boolean = False
    Dim dateTargetChkPosition_ToRemember As Boolean = False
    Dim dateTargetChkPosition_Proposed As Boolean = False
    Private _addAndGetNext As Boolean = False
    Private _skipAndGetNext As Boolean = False
    Private _addThisSample As Boolean = False
    Private _addAndStop As Boolean = False
    ''' <summary>
    ''' Set when a get-next button closes the form, so FormClosed keeps successive-addition mode
    ''' running; cleared again by tellAdditionProcedureFinished or initializeVariables.
    ''' </summary>
    Private _doingAutoClose As Boolean = False
    ''' <summary>
    ''' Group box size captured at Load; doResize positions every button from it.
    ''' </summary>
    Private grpBoxSize As Drawing.Size
    Dim offsetForOneSample As Boolean = False
    Dim offsetForMembers As Boolean = False
    Dim targetCollection As dendroCollection
    Dim sourceSample As ringChain
    Dim sourceCollection As dendroCollection
    ''' <summary>
    ''' True when the sample or source collection is dated; enables dated placement,
    ''' youngest-at-offset placement for members, and the date-target box.
    ''' </summary>
    Dim _allCandidatesDated As Boolean
    Dim newOffset As Int32
    ''' <summary>
    ''' Stays eAddNewMemberCancelled unless a button sets it, so closing the window any other way
    ''' counts as a cancel in showGetOffset.
    ''' </summary>
    Dim result As eAddNewMemberCommand
    ''' <summary>
    ''' Used only in members mode, where it is subtracted when the proposed target year is computed.
    ''' </summary>
    Dim _youngestOffset As Int32


    Enum eAddNewMemberCommand
        eAddNewMemberCancelled = 0
        eAddNewMembersAtOffset = 1
        eAddNewMembersYoungestAtOffset = 2
        eAddNewMembersAsDated = 3
        ''' <summary>
        ''' No explicit value, so it follows 3 and equals 4.
        ''' </summary>
        eAddNewMemberSkip
    End Enum


    Public Property addAndGetNextRequested()
        Get
            Return _addAndGetNext
        End Get
        Set(ByVal value)
            _addAndGetNext = value
        End Set
    End Property

    ''' <summary>
    ''' True after add-and-get-next or skip-and-get-next, so the caller can go on to the next
    ''' sample.
    ''' </summary>
    Public ReadOnly Property getNextRequested()
        Get
            Return _addAndGetNext Or _skipAndGetNext
        End Get
    End Property

    ''' <summary>
    ''' Resets all per-request state and hides the three successive-addition buttons; the remembered
    ''' date-target choice is left untouched.
    ''' </summary>
    Private Sub initializeVariables()

        cancelled = False
        whomToAdd = ""
        offsetForOneSample = False
        offsetForMembers = False
        targetCollection = Nothing
        sourceSample = Nothing
        sourceCollection = Nothing
        _allCandidatesDated = False
        newOffset = 0
        result = eAddNewMemberCommand.eAddNewMemberCancelled
        _youngestOffset = 0
        _addAndGetNext = False
        _skipAndGetNext = False
        _addThisSample = False
        _doingAutoClose = False
        cmdAddAndGetNext.Visible = False
        cmdSkipAndGetNext.Visible = False
        cmdAddAndStop.Visible = False

    End Sub

    ''' <summary>
    ''' Sets the dialog up for the request stored by getOffsetForOneSample or getOffsetForMembers:
    ''' what is added, the offset, the placements the candidates allow and the date-target box.
    ''' </summary>
    Private Sub frmOffset_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        grpBoxSize = grpBox.Size
        grpBox.Text = whomToAdd
        txt_Offset.Text = newOffset.ToString
        ' Placing by dating needs dated candidates; a single sample has no youngest candidate.
        rdb1.Checked = True
        rdb2.Enabled = offsetForMembers And _allCandidatesDated
        rdb3.Enabled = _allCandidatesDated
        ' Only an undated target can take its dating from a dated candidate.
        chkDateTarget.Enabled = _allCandidatesDated And targetCollection IsNot Nothing AndAlso Not targetCollection.dated
        dateTargetChkPosition_Proposed = chkDateTarget.Enabled
        ' Reuses the user's earlier override if there was one; otherwise the box is proposed
        ' checked exactly when it is enabled.
        chkDateTarget.Checked = IIf(dateTargetChkPosition_DoRemember, dateTargetChkPosition_ToRemember, dateTargetChkPosition_Proposed)
        txt_Offset_Calculus()
        doResize()
    End Sub

    Private Sub frmOffset_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        checkTerminateSuccessiveAdditionMode()
    End Sub

    ''' <summary>
    ''' Any close other than a get-next auto-close ends successive-addition mode.
    ''' </summary>
    Public Sub checkTerminateSuccessiveAdditionMode()
        If _doingAutoClose Then
        Else
            sourceForSuccessiveAddition = Nothing
        End If
    End Sub

    Private Sub tellDoingAutoClose()
        _doingAutoClose = True
    End Sub

    Public Sub tellAdditionProcedureFinished()
        _doingAutoClose = False
    End Sub

    Private Sub frmOffset_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        doResize()
    End Sub

    Private Sub doResize()

        '' grpBox.Height & horiz pos are OK automatically
        cmdCancel.Top = grpBox.Top + grpBoxSize.Height + IIf(multiAddition(), cmdSkipAndGetNext.Height, 0) + 20 - 8
        cmdCancel.Left = grpBox.Left + grpBoxSize.Width - cmdCancel.Width
        cmdOk.Top = cmdCancel.Top
        cmdOk.Left = (cmdCancel.Left - cmdOk.Width) - 10
        With cmdAddAndGetNext
            .Top = cmdOk.Top
            .Left = grpBox.Left
        End With
        With cmdSkipAndGetNext
            .Top = cmdAddAndGetNext.Top - .Height - 8
            .Left = cmdAddAndGetNext.Left
        End With
        With cmdAddAndStop
            .Top = cmdSkipAndGetNext.Top
            .Left = cmdCancel.Left + cmdCancel.Width - .Width
        End With

    End Sub

    Private Sub tellNotAdded()
        ' Appends a note to the successive-addition source's report, if that mode is active.
        If sourceForSuccessiveAddition IsNot Nothing Then sourceForSuccessiveAddition.updateReport("<pre>Skipped or cancelled</pre>", refreshT.MAKEREFRESH, True, False)

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        tellNotAdded()
        doStop()

    End Sub

    Private Sub doStop()
        cancelled = True
        sourceForSuccessiveAddition = Nothing
        Me.Close()
    End Sub


    Private Sub cmdAddAndGetNext_Click(sender As Object, e As EventArgs) Handles cmdAddAndGetNext.Click
        _addAndGetNext = True
        tellDoingAutoClose()
        ' Goes through the same radio-button choice as OK but skips the event handler, so
        ' successive-addition mode is not cleared.
        cmdOK_Click()
    End Sub

    Private Sub cmdSkipAndGetNext_Click(sender As Object, e As EventArgs) Handles cmdSkipAndGetNext.Click
        _skipAndGetNext = True
        ' Skip leads showGetOffset to leave offset and dateTarget unchanged and to report the
        ' sample as not added.
        result = eAddNewMemberCommand.eAddNewMemberSkip
        tellDoingAutoClose()
        Me.Close()
    End Sub

    Private Sub cmdAddAndStop_Click(sender As Object, e As EventArgs) Handles cmdAddAndStop.Click
        _addAndStop = True
        cmdOK_Click()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        ' The OK button and Enter come here; after closing, successive-addition mode is ended.
        cmdOK_Click()
        sourceForSuccessiveAddition = Nothing
    End Sub

    Private Sub cmdOK_Click()

        ' Any error jumps to L0, so the form stays open and result keeps its earlier value.
        On Error GoTo L0

        If rdb1.Checked Then
            result = eAddNewMemberCommand.eAddNewMembersAtOffset
        ElseIf rdb2.Checked Then
            result = eAddNewMemberCommand.eAddNewMembersYoungestAtOffset
        ElseIf rdb3.Checked Then
            result = eAddNewMemberCommand.eAddNewMembersAsDated
        End If

        Me.Close()

L0:

    End Sub

    Private Sub releaseData()
        offsetForOneSample = False
        offsetForMembers = False
        targetCollection = Nothing
        sourceSample = Nothing
        sourceCollection = Nothing
    End Sub


    Private Sub txt_Offset_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Offset.TextChanged
        txt_Offset_Calculus()
    End Sub

    Private Sub txt_Offset_Calculus()
        Dim vOffset As Int32
        Dim Y As String

        vOffset = 0
        ' Text that is not a number counts as offset 0.
        If aNumber(txt_Offset.Text) Then vOffset = CVal(txt_Offset.Text)

        If targetCollection IsNot Nothing AndAlso targetCollection.dated Then
            ''transforms year/temporary in year
            Y = "(   )"
            If aNumber(txt_Offset.Text) Then
                ' Example: target dated 2000 with offset 15 shows 1985.
                Y = (targetCollection.yearDated - vOffset).ToString
            End If
            lblOffsetYear.Text = Y
        End If

        ' Shows the year the target would get. For members it is source year minus youngest offset
        ' plus offset, e.g. 1950 − 10 + 5 = 1945. For one sample it is sample year plus offset.
        If (chkDateTarget.Enabled = True And Not sourceCollection Is Nothing AndAlso sourceCollection.dated) Then
            chkDateTarget.Text = "Date target collection accordingly to " & (sourceCollection.yearDated - _youngestOffset + vOffset)
        ElseIf (chkDateTarget.Enabled = True And Not sourceSample Is Nothing AndAlso sourceSample.dated) Then
            chkDateTarget.Text = "Date target collection accordingly to " & (sourceSample.yearDated + vOffset)
        End If

    End Sub

    Private Sub txtOffset_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Offset.KeyDown
        Dim KeyCode As Int32 = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Enter
                KeyCode = 0
                ' Enter acts as the OK button.
                cmdOK_Click(cmdOk, New System.EventArgs())
        End Select
    End Sub

    Private Function multiAddition() As Boolean
        multiAddition = Not (sourceForSuccessiveAddition Is Nothing)
    End Function

    Public Function getOffsetForOneSample(ByRef target As dendroCollection, ByRef toAdd As ringChain, ByRef offset As Int32, ByRef dateTarget As Boolean) As eAddNewMemberCommand

        Dim res As eAddNewMemberCommand
        initializeVariables()
        offsetForOneSample = True
        whomToAdd = toAdd.niceShortName & " -> being added to " & target.shortenedFileName
        targetCollection = target
        sourceSample = toAdd
        _allCandidatesDated = toAdd.dated
        ' In successive-addition mode the three get-next/stop buttons replace OK.
        If multiAddition() Then
            cmdAddAndGetNext.Visible = True
            cmdSkipAndGetNext.Visible = True
            cmdAddAndStop.Visible = True
            cmdOk.Visible = False
        Else
            cmdOk.Visible = True
        End If
        res = showGetOffset(offset, dateTarget)
        getOffsetForOneSample = res
    End Function

    Public Function getOffsetForMembers(ByRef target As dendroCollection, ByRef source As dendroCollection, ByVal youngestOffset As Int32, ByRef offset As Int32, ByRef dateTarget As Boolean) As eAddNewMemberCommand
        Dim res As eAddNewMemberCommand

        ' Members mode always shows OK; initializeVariables then hides the successive-addition
        ' buttons.
        cmdOk.Visible = True
        initializeVariables()
        offsetForMembers = True
        whomToAdd = "Where to add members of " & source.fullFileName & " to " & target.fullFileName
        targetCollection = target
        sourceCollection = source
        _allCandidatesDated = source.dated
        _youngestOffset = youngestOffset
        res = showGetOffset(offset, dateTarget)
        getOffsetForMembers = res

    End Function

    Private Function showGetOffset(ByRef offset As Int32, ByRef dateTarget As Boolean) As eAddNewMemberCommand


        ' newOffset seeds the text box when Load runs.
        newOffset = offset
        txt_Offset_Calculus()
        ' Preset to False so a cancel or skip returns without dating.
        dateTarget = False
        useWaitCursorReset()
        Me.ShowDialog()
        ' Only a change away from the proposal starts remembering; once remembering, every later
        ' choice is stored.
        If (chkDateTarget.Enabled = True) Then
            If dateTargetChkPosition_DoRemember Then
                dateTargetChkPosition_ToRemember = chkDateTarget.Checked
            Else
                If chkDateTarget.Checked <> dateTargetChkPosition_Proposed Then
                    dateTargetChkPosition_DoRemember = True
                    dateTargetChkPosition_ToRemember = chkDateTarget.Checked
                End If
            End If
        End If
        If (result <> eAddNewMemberCommand.eAddNewMemberCancelled And result <> eAddNewMemberCommand.eAddNewMemberSkip) Then
            ' The caller's offset is overwritten only when the text is numeric and the box is
            ' enabled.
            If aNumber(txt_Offset.Text) And txt_Offset.Enabled Then offset = CVal(txt_Offset.Text)
            ' True only when the box is enabled and checked, and the placement is at-offset for a
            ' single sample or youngest-at-offset for members.
            dateTarget = ((chkDateTarget.Enabled = True) And chkDateTarget.Checked) And ((offsetForOneSample And rdb1.Checked) Or (offsetForOneSample = False And rdb2.Checked))
        Else
            tellNotAdded()

        End If
        ' Drops the references to the collections and sample so the reused form does not keep
        ' them.
        releaseData()
        showGetOffset = result

    End Function
End Class
