''' <summary>
''' Collects error messages in a resizable form that can be shown, hidden or cleared. publishError
''' appends each message after a blank line. doShow and doDisable set visibility and record it in
''' shownNow.
''' </summary>
Public Class frmErrorReports
    Dim shownNow As Boolean

    Private Sub frmErrorReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setup()
    End Sub
    Private Sub setup()
    End Sub
    Public Sub doShow()
        Me.Visible = True
        Me.Activate()
        shownNow = True
    End Sub
    Public Sub doDisable()
        Me.Visible = False
        shownNow = False
    End Sub
    
    Private Sub frmErrorReports_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The box keeps 75 pixels below it for the buttons and is never shorter than 50; e.g. form
        ' height 400 with box top 20 gives 305.
        txtErrors.Height = Math.Max(50, Me.Height - txtErrors.Top - 75)
        txtErrors.Width = Math.Max(150, Me.Width - txtErrors.Left - 25)
        ' Hide is right-aligned under the box, 10 pixels below it, and Clear sits 10 pixels to its
        ' left.
        btnHide.Left = txtErrors.Left + txtErrors.Width - btnHide.Width
        btnHide.Top = txtErrors.Top + txtErrors.Height + 10
        btnClearAndHide.Left = btnHide.Left - btnClearAndHide.Width - 10
        btnClearAndHide.Top = btnHide.Top
    End Sub
    Public Function publishError(ByVal txt As String) As Boolean
        'add txt to the textbox
        If txtErrors.Text = "" Then
            txtErrors.Text = txt
        Else
            txtErrors.Text &= vbCrLf & vbCrLf & txt
        End If
        ' Puts the caret after the newest message.
        txtErrors.SelectionStart = txtErrors.Text.Length
        Return True
    End Function

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        'hides the form
        Me.Visible = False
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAndHide.Click
        txtErrors.Text = ""
        Me.Visible = False
        ' Clearing also hides the main window's menu item for this form.
        My.Forms.mdiDendro.ErrorReportsToolStripMenuItem.Visible = False
    End Sub
End Class
