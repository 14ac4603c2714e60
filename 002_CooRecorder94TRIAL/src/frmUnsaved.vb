''' <summary>
''' Each button sets unsavedReply before closing. Escape clicks btnCancel, giving CANCEL, and with
''' no control box there is no title-bar close that skips setting it.
''' </summary>
Friend Class frmUnsaved
	Inherits System.Windows.Forms.Form
	Public reply As Short
	Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
		unsavedReply = saveReplyT.SAVE      'YES pressed
		Me.Close()
	End Sub
	Private Sub btnNoSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoSave.Click
		unsavedReply = saveReplyT.DISCARD   'NOT pressed
		Me.Close()
	End Sub
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		unsavedReply = saveReplyT.CANCEL    'CANCEL pressed
		Me.Close()
	End Sub
	Private Sub frmUnsaved_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '  same trick of the calibration form: I do not want to re-size the form beautifully made with VS2005, just to avoid a useless bottom margin bar
        Me.Height = properFormHeight(Me, btnCancel.Top + btnCancel.Height + 10)
    End Sub
End Class
