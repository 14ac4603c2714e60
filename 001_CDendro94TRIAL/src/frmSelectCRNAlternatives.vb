''' <summary>
''' Lets the user choose which of several tags found in one file to use. getRWL_CRNS_FileTags asks
''' treelib for the file's tags and, when there are two or more, adds one checkbox per tag to the
''' group box, stacked under the filename label. It then shows this form as a modal dialog. The OK
''' and Cancel handlers record which button closed it, and the checked tags are returned in their
''' original order. The chk array and tags count are shared with the Resize handler, which sizes the
''' group box to the last checkbox. The form's position is remembered between calls.
''' </summary>
Public Class frmSelectCRNAlternatives
    ''' <summary>
    ''' Holds one checkbox per tag while the dialog is in use. It is reset to Nothing before
    ''' getRWL_CRNS_FileTags returns after showing the dialog, so Resize only reads it during that
    ''' time.
    ''' </summary>
    Private chk() As CheckBox = Nothing
    Private tags As Integer = 0
    Private clickedOK As Boolean = False
    Private cancelled As Boolean = False

    ''' <summary>
    ''' Position saved by OK and Cancel and restored on Load, so the dialog reopens where it was
    ''' last closed.
    ''' </summary>
    Private oldTop As Integer = 200
    Private oldLeft As Integer = 200

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        oldTop = Me.Top
        oldLeft = Me.Left
        clickedOK = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        oldTop = Me.Top
        oldLeft = Me.Left
        cancelled = True
        Me.Close()
    End Sub

    Public Function getRWL_CRNS_FileTags(ByVal filename As String, ByRef cancel As Boolean) As String()
        Dim tag() As String
        Dim i As Integer
        Dim cnt As Integer
        Dim usedTag() As String
        Dim got1stTag As Boolean = False

        ' The flags are reset on every call because the same form instance can be shown again.
        clickedOK = False
        cancelled = False
        cancel = False

        ' This empty array is what the function returns when it runs to its end, that is after
        ' Cancel, a title-bar close, or OK with nothing ticked.
        getRWL_CRNS_FileTags = New String(-1) {}
        tag = treelib.get_crn_or_rwlCrns_tags(filename)


        tags = tag.Length

        ' With zero or one tag there is nothing to choose, so the tags are returned without
        ' showing the dialog.
        If tags < 2 Then Return tag

        i = 0
        lbl_rwlCrnsFilename.Text = filename
        With lbl_rwlCrnsFilename
            .Text = filename
            If Me.Width < .Left + .Width + 20 Then
                Me.Width = .Left + .Width + 20
            End If
        End With

        ReDim chk(tags - 1)
        For i = 0 To tag.Length - 1
            chk(i) = New CheckBox
            chk(i).Font = chkPattern.Font

            grpSelectTags.Controls.Add(chk(i))
            AddHandler chk(i).CheckedChanged, AddressOf checkedChanged

            With chk(i)
                .AutoSize = True
                .Text = tag(i)
                .Left = lbl_rwlCrnsFilename.Left
                ' Each box sits (height + 5) lower than the previous one. For a height of 17,
                ' boxes start 0, 22 and 44 pixels below the label.
                .Top = lbl_rwlCrnsFilename.Top + lbl_rwlCrnsFilename.Height + i * (.Height + 5)
                ' The tag string is kept in Tag and read back as the result.
                .Tag = tag(i)

            End With
        Next
        Me.Top = oldTop
        Me.Left = Me.Left
        Me.ShowDialog()

        ' Only OK proceeds. Closing from the title bar leaves both flags False and falls through
        ' to the empty result.
        If Not clickedOK Or cancelled = True Then
        Else
            cnt = 0

            For i = 0 To tags - 1
                If chk(i).Checked Then
                    cnt += 1
                End If
            Next

            If cnt > 0 Then
                ReDim usedTag(cnt - 1)
                ' cnt is reused as the write index, starting at -1 so the first hit fills slot 0.
                cnt = -1
                For i = 0 To tags - 1
                    If chk(i).Checked Then
                        cnt += 1
                        usedTag(cnt) = chk(i).Tag
                    End If
                    RemoveHandler chk(i).CheckedChanged, AddressOf checkedChanged
                Next
                grpSelectTags.Controls.Clear()
                For i = 0 To tags - 1
                    chk(i).Dispose()
                Next
                chk = Nothing
                Return usedTag
            End If
        End If
        grpSelectTags.Controls.Clear()
        For i = 0 To tags - 1
            chk(i).Dispose()
        Next
        chk = Nothing
        ' cancel is True only if Cancel was pressed.
        cancel = cancelled
    End Function

    Private Sub frmSelectCRNAlternatives_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = oldTop
        Me.Left = oldLeft
    End Sub

    Private Sub frmSelectCRNAlternatives_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The group box fills the width less a 20-pixel margin, with a minimum of 100. Its height
        ' reaches 30 pixels past the last checkbox.
        grpSelectTags.Width = Math.Max(100, Me.DisplayRectangle.Width - grpSelectTags.Left - 20)
        If Not chk Is Nothing Then
            grpSelectTags.Height = Math.Max(100, chk(tags - 1).Top + chk(tags - 1).Height + 30)
        End If
        ' The buttons sit 5 pixels below the group, right-aligned, with OK 10 pixels left of
        ' Cancel.
        cmdCancel.Top = grpSelectTags.Bottom + 5
        cmdCancel.Left = grpSelectTags.Left + grpSelectTags.Width - cmdCancel.Width
        cmdOK.Top = cmdCancel.Top
        cmdOK.Left = cmdCancel.Left - cmdOK.Width - 10
    End Sub

    Private Sub checkedChanged(ByVal sender As Object, ByVal e As EventArgs)
        cmdOK.Focus()
    End Sub
End Class
