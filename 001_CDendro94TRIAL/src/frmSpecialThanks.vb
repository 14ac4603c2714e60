''' <summary>
''' The "Special thanks" box of the About dialog. A plain dialog built in code.
''' </summary>
Friend Class frmSpecialThanks
    Inherits System.Windows.Forms.Form

    Private lblThanks As New Label
    Private WithEvents cmdOK As New Button

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(360, 130)
        Me.Text = "Special thanks"
        lblThanks.SetBounds(12, 12, 336, 70)
        lblThanks.Text = "Special thanks to all users of CDendro who have tested the program, reported problems and suggested improvements."
        ' The button's right edge is 273 + 75 = 348, level with the label's 12 + 336, which leaves
        ' a 12-pixel margin inside the 360-wide client area.
        cmdOK.SetBounds(273, 95, 75, 25)
        cmdOK.Text = "OK"
        Me.Controls.AddRange(New Control() {lblThanks, cmdOK})
        ' Both Enter and Escape act on cmdOK, so the keyboard closes the dialog just as clicking
        ' OK does.
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdOK
    End Sub

    ''' <summary>
    ''' The form is shown modally, so the caller waits until it closes.
    ''' </summary>
    Public Sub doThanks()
        Me.ShowDialog()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
