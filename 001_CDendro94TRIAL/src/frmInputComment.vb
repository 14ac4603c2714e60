''' <summary>
''' Asks for a comment to insert into all checked members of a collection. A plain dialog built
''' in code.
''' </summary>
Friend Class frmInputComment
    Inherits System.Windows.Forms.Form

    Private lblComment As New Label
    Private txtComment As New TextBox
    Private chkInFront As New CheckBox
    Private chkNewLine As New CheckBox
    Private WithEvents cmdOK As New Button
    Private WithEvents cmdCancel As New Button
    ''' <summary>
    ''' Set to False before each ShowDialog and to True only by the OK click, so closing by Cancel,
    ''' Escape or the window's close box makes getComment report a cancel.
    ''' </summary>
    Private pressedOK As Boolean

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(420, 230)
        Me.Text = "Insert a comment into all checked members"
        lblComment.SetBounds(12, 9, 396, 20)
        lblComment.Text = "Comment:"
        txtComment.SetBounds(12, 30, 396, 90)
        txtComment.Multiline = True
        ' With AcceptsReturn and no AcceptButton, Enter adds a new line to the comment and never
        ' closes the dialog; only the OK button accepts.
        txtComment.AcceptsReturn = True
        txtComment.ScrollBars = ScrollBars.Vertical
        chkInFront.SetBounds(12, 128, 396, 20)
        chkInFront.Text = "Put it in front of the old comment (else after it)"
        chkNewLine.SetBounds(12, 152, 396, 20)
        chkNewLine.Text = "Put it on a line of its own"
        cmdOK.SetBounds(252, 192, 75, 25)
        cmdOK.Text = "OK"
        cmdCancel.SetBounds(333, 192, 75, 25)
        cmdCancel.Text = "Cancel"
        Me.Controls.AddRange(New Control() {lblComment, txtComment, chkInFront, chkNewLine, cmdOK, cmdCancel})
        ' Escape runs cmdCancel_Click, which closes without setting pressedOK.
        Me.CancelButton = cmdCancel
    End Sub

    ''' <summary>
    ''' The answers go to dendroCollection.takeComment: inFront (the comment goes before the old
    ''' one) and onNewLine. False means Cancel.
    ''' </summary>
    Public Function getComment(ByRef comment As String, ByRef inFront As Boolean, ByRef onNewLine As Boolean) As Boolean
        ' The caller's current values are shown as defaults, and on cancel the ByRef arguments
        ' keep them unchanged.
        txtComment.Text = comment
        chkInFront.Checked = inFront
        chkNewLine.Checked = onNewLine
        pressedOK = False
        ' A form shown with ShowDialog is hidden, not disposed, when closed, so the same instance
        ' can be shown again.
        Me.ShowDialog()
        If pressedOK Then
            comment = txtComment.Text
            inFront = chkInFront.Checked
            onNewLine = chkNewLine.Checked
        End If
        Return pressedOK
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Nothing is checked here, so an empty comment is accepted and returned as is.
        pressedOK = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
