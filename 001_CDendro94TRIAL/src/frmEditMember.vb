' Modal dialog that edits a collection member's keyed comment header, its offset and a replacement
' core id, or only a comment header in a reduced mode. A caller runs getEditedMemberData or
' getEditedComment. These fill the form and the shared fields (originalComment, currentDecHeader,
' idToShow), then block in ShowDialog. cmdOK_Click stores the edits and sets pressedOK, after
' which the caller compares new values with the originals, or rebuilds the header from
' originalComment on cancel. The window position is kept in fields between showings of the same
' instance, and the first Resize after opening sizes the form to fit the comment.
Imports System.Math

Friend Class frmEditMember
    Inherits System.Windows.Forms.Form
    '
    Private originalComment As String
    Private originalOffset As String
    '
    Private pressedOK As Boolean
    '
    Private currentNewId As String
    Private currentOffset As Integer
    '
    Dim oldLeft As Single
    Dim oldTop As Single
    Dim oldWidth As Single
    '
    Dim startingDisplay As Boolean
    '
    Dim oldMemberIdentity As String
    '
    Dim _myDendroCollection As dendroCollection
    '
    Dim currentDecHeader As clsTextBlock = Nothing
    '
    Dim idToShow As String = ""
    ''' <summary>
    ''' decodeOffset sets this when a year entry dates the collection, so getEditedMemberData knows
    ''' to refresh the caption and year columns.
    ''' </summary>
    Dim datedHere As Boolean = False
    '
    Private Sub savePosition()
        ' Saved before each close so the next Load reopens the form at the same place.
        oldTop = Me.Top
        oldLeft = Me.Left
        oldWidth = Me.Width
        '
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Call savePosition()
        Me.Close()
        '
    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' The offset is validated only when its box is shown, which is member mode. A failed
        ' decode jumps to the handler, which beeps and restores the original offset text while the
        ' dialog stays open.
        On Error GoTo errHandler
        '
        If txtOffset.Visible AndAlso Not decodeOffset(currentOffset) Then GoTo errHandler
        '
        currentNewId = Trim(txtNewId.Text)
        ' A '#' in the comment is stripped, and the dialog stays open with a beep so the cleaned
        ' text is seen before confirming again. Only a comment without '#' reaches the path that
        ' sets pressedOK and closes.
        If InStr(txtComment.Text, "#") > 0 Then
            txtComment.Text = Replace(txtComment.Text, "#", "")
        Else '
            pressedOK = True
            Call savePosition()
            Me.Close()
            Exit Sub
        End If
        '
errHandler:
        Call BeepNow()
        txtOffset.Text = originalOffset
        '
    End Sub
    ' ------- open the form -----------
    Private Sub frmEditMember_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' formPosSet is Static, so the default position is computed once: a third of the way down
        ' the main window and right-aligned with a 13 pixel margin. Later loads reuse oldLeft and
        ' oldTop.
        Static formPosSet As Boolean
        '
        Me.Height = 100
        '
        If Not formPosSet Then
            oldTop = mdiDendro.Height / 3
            oldLeft = mdiDendro.Width - Me.Width - 13
            formPosSet = True
        End If
        '
        oldLeft = Min(oldLeft, mdiDendro.Width - Me.Width - 13)
        ' The left edge is kept inside the main window and never negative. For example, a main
        ' width of 1000 and a form width of 600 give at most 387.
        oldLeft = Max(oldLeft, 0)
        '
        Me.Left = oldLeft
        Me.Top = oldTop
        '
    End Sub

    Private Sub frmEditMember_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' The guard stops re-entry, since setting Height or Width inside this handler raises
        ' Resize again.
        Static isRunning As Boolean
        '
        On Error GoTo errHandler
        '
        If isRunning Then Exit Sub
        isRunning = True
        '
        Dim newHeight As Integer, nextTop As Integer, nextLeft As Integer
        '
        If startingDisplay Then
            ' On the first resize after opening, lblAuto holds the comment so its height drives
            ' the form height, capped at 470. The width comes from the label, kept between 455 and
            ' 730, and a form wider than 600 is narrowed to 600.
            lblAuto.Text = originalComment
            newHeight = SystemInformation.CaptionHeight + txtComment.Top + lblAuto.Height + 25 + cmdOK.Height + 10
            newHeight = Min(newHeight, 470)
            '
            nextLeft = cmdCancel.Width + cmdOK.Width + 20
            '
            If Me.Height < newHeight Then Me.Height = newHeight
            nextLeft = Max(lblAuto.Width, 455)
            nextLeft = Min(nextLeft, 730)
            '
            If Me.Width < nextLeft Then
                Me.Width = nextLeft
            ElseIf Me.Width > 600 Then
                Me.Width = 600
            End If
            startingDisplay = False
            '
        End If
        '
        nextTop = Max(0, Me.DisplayRectangle.Height - cmdOK.Height - 5)
        cmdOK.Top = nextTop
        cmdCancel.Top = nextTop
        cmdCancel.Left = Max(0, Me.DisplayRectangle.Width - cmdCancel.Width - 5)
        cmdOK.Left = Max(0, cmdCancel.Left - cmdOK.Width - 5)
        '
        txtComment.Height = Max(30, nextTop - txtComment.Top - 7)
        txtComment.Width = cmdCancel.Left + cmdCancel.Width - txtComment.Left
        '
        cmdEditProperties.Left = Max(300, txtComment.Left + txtComment.Width - cmdEditProperties.Width)
        nextLeft = cmdEditProperties.Left + cmdEditProperties.Width
        txtNewId.Width = nextLeft - txtNewId.Left

' Normal completion and errors both fall through here, so the guard is always released.
errHandler:
        '
        isRunning = False
        '
    End Sub

    ''' <summary>
    ''' A plain integer becomes the offset; a leading 'y' means a year, giving offset = yearDated
    ''' minus that year. An undated collection is first dated with yearDated = year + incoming
    ''' offset, so the offset is unchanged. For example, offset 20 and 'y1850' set yearDated 1870
    ''' and return 20. Empty text, or text isInteger rejects, returns False.
    ''' </summary>
    Private Function decodeOffset(ByRef asNewOffset As Integer) As Boolean
        Dim decValue As Integer, tval As String
        Dim myInput As String
        Dim asDate As Boolean
        '
        myInput = LCase(txtOffset.Text)
        datedHere = False
        tval = ""
        asDate = False
        decValue = 0
        '
        If myInput = "" Then
            decodeOffset = False
            Exit Function
        ElseIf Mid(myInput, 1, 1) = "y" Then
            asDate = True
            tval = Mid(myInput, 2)
        Else
            tval = myInput
        End If
        '
        If isInteger(tval, decValue) Then
            '
            If Not _myDendroCollection.dated And asDate Then
                With _myDendroCollection
                    .yearDated = decValue + asNewOffset
                    .dated = True
                    datedHere = True
                End With
            End If
            '
            If asDate = True Then
                asNewOffset = _myDendroCollection.yearDated - decValue
            Else
                asNewOffset = decValue
            End If
            '
            decodeOffset = True
            '
        Else
            decodeOffset = False
        End If
        '
    End Function
    '
    Public Function getEditedMemberData(ByVal myCollection As dendroCollection, ByVal member As memberFile, ByRef newCoreId As String, ByRef newOffset As Integer, ByRef newDistanceToPithTxt As String) As Boolean
        ' Returns False unless OK was pressed and the comment, offset or new id differs, and only
        ' then are the ByRef outputs written. Any error skips to the end, which drops the
        ' collection reference.
        On Error GoTo errHandler
        Dim didChange As Boolean
        Dim originalNewId As String
        '
        _myDendroCollection = myCollection
        '
        If member.decHeader Is Nothing Then member.decHeader = New clsTextBlock(_myDendroCollection.myKeyHolder)
        '
        currentDecHeader = member.decHeader
        ' This snapshot is both the starting comment text and what cancel restores.
        originalComment = member.decHeader.encodeAsKeyedInfo(True)
        originalOffset = CStr(member.offset)
        currentOffset = member.offset
        originalNewId = member.newCoreId
        startingDisplay = True
        pressedOK = False
        oldMemberIdentity = member.coreId
        '
        If oldMemberIdentity = "" Then oldMemberIdentity = member.memberIdent
        '
        If member.coreId Is Nothing OrElse member.coreId = "" Then
            ' The reset button's identity is the core id, or the member ident when the core id is
            ' missing or empty.
            oldMemberIdentity = member.memberIdent
        Else
            oldMemberIdentity = member.coreId
        End If
        idToShow = member.memberIdent
        ' The title shows the mapping, e.g. 'A12 --> B07' when a new id was set.
        If originalNewId <> "" Then idToShow = idToShow & " --> " & originalNewId
        Me.Text = "Edit data for the collection member " & idToShow
        txtNewId.Text = originalNewId
        txtComment.Text = originalComment
        txtOffset.Text = originalOffset
        '
        lblOffset.Visible = True
        txtOffset.Visible = True
        cmdNewId.Visible = True
        txtNewId.Visible = True
        '
        didChange = False
        '
        Me.ShowDialog()
        '
        If pressedOK Then
            Dim newComment As String
            newComment = member.decHeader.encodeAsKeyedInfo(True)
            '
            If newComment <> originalComment Or currentOffset <> originalOffset Or currentNewId <> originalNewId Then
                newCoreId = currentNewId
                '
                newOffset = currentOffset
                ' Read from the header by its tag, so the caller gets any value edited through the
                ' properties dialog.
                newDistanceToPithTxt = member.decHeader(distanceToPithTagUCase, False)
                getEditedMemberData = True
                '
            End If
            ' Dating the collection affects every member, so the window caption and year columns
            ' are refreshed.
            If datedHere Then
                myCollection.frm.upd_Caption()
                Call myCollection.updateYearColumns()
            End If
        Else '
            ' Changes made through the properties dialog are discarded by rebuilding the header
            ' from the snapshot.
            member.decHeader.clearPropertyvalues()
            Call member.decHeader.decodeKeyedInfoAndComments(originalComment)
        End If
        '
errHandler:
        _myDendroCollection = Nothing
        '
    End Function
    '
    Public Function getEditedComment(ByVal sampleId As String, ByVal decHdr As clsTextBlock) As Boolean
        ' Comment-only mode hides the offset and id controls. On OK the header is rebuilt from the
        ' edited text, and True is returned only when its re-encoded form differs from the
        ' snapshot.
        currentDecHeader = decHdr
        originalComment = decHdr.encodeAsKeyedInfo(True)
        idToShow = sampleId
        startingDisplay = True
        pressedOK = False
        '
        Me.Text = "Edit comment"
        If sampleId <> "" Then Me.Text = Me.Text & " for " & sampleId
        '
        txtComment.Text = originalComment
        lblOffset.Visible = False
        txtOffset.Visible = False
        cmdNewId.Visible = False
        txtNewId.Visible = False
        '
        Me.ShowDialog()
        '
        If pressedOK Then
            Call decHdr.clearPropertyvalues()
            Call decHdr.decodeKeyedInfoAndComments(txtComment.Text)
            If decHdr.encodeAsKeyedInfo(True) <> originalComment Then getEditedComment = True
        Else
            Call decHdr.clearPropertyvalues()
            Call decHdr.decodeKeyedInfoAndComments(originalComment)
        End If
        '
    End Function

    Private Sub cmdEditProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditProperties.Click
        Call cmdDoEditProperties("Edit properties for the member ")
    End Sub
    '
    '
    Private Sub cmdDoEditProperties(ByVal doWhat As String)
        Dim newComment As String
        ' The properties dialog edits currentDecHeader directly. On success the text box is
        ' refreshed from the re-encoded header so both stay in step.
        If frmEditMemberProperties.editMemberProperties(doWhat & idToShow, currentDecHeader) Then
            newComment = currentDecHeader.encodeAsKeyedInfo(True)
            txtComment.Text = newComment
        End If
    End Sub

    Private Sub txtComment_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtComment.MouseDown
        ' Any mouse press in the comment box opens the properties dialog rather than placing a
        ' caret.
        Call cmdDoEditProperties("Edit member properties for ")
    End Sub

    Private Sub cmdNewId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewId.Click
        ' Restores the identity captured when the dialog opened.
        txtNewId.Text = oldMemberIdentity
    End Sub

End Class
