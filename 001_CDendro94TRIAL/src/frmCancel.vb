' Shows a cancel dialog whose button sets doCancel and closes the form, so other code can check
' the flag afterwards.
Option Strict On
Option Explicit On

Friend Class frmCancel
	Inherits System.Windows.Forms.Form

    Public doCancel As Boolean
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        doCancel = True
        Me.Close()

    End Sub

    Private Sub frmCancel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The flag starts False each time the form loads.
        doCancel = False

    End Sub
End Class
