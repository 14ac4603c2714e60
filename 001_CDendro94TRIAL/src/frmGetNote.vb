' Collects a free-text note from the user in a modal dialog and keeps the dialog's layout fitted
' to the window size. getNote clears the box, shows the dialog and returns the text only if OK
' cleared the cancelled flag; otherwise it returns an empty string.
Option Strict Off
Option Explicit On

Public Class frmGetNote

    Dim cancelled As Boolean = False

    Public Function getNote() As String
        cancelled = True
        txtMsg.Text = ""
        ShowDialog()
        If Not cancelled Then
            getNote = txtMsg.Text
        Else
            getNote = ""
        End If
    End Function

    Private Sub btnClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        txtMsg.Text = ""
    End Sub

    ''' <summary>
    ''' Guard set while Resize runs, so the Resize raised by the handler's own change to Me.Height
    ''' is ignored instead of recursing.
    ''' </summary>
    Dim ci As Boolean

    Private Sub frmGetNote_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' Any layout error jumps to L0, so the guard is still released.
        On Error GoTo L0

        If (ci) Then Exit Sub
        ci = True

        If Me.Width > 300 And Me.Height > 200 Then

            ' ## Set Position of buttons
            cmdCancel.Top = Me.DisplayRectangle.Height - cmdCancel.Height - 20
            cmdCancel.Left = Me.DisplayRectangle.Width - cmdCancel.Width - 7 - 7
            cmdOK.Top = cmdCancel.Top
            cmdOK.Left = cmdCancel.Left - cmdOK.Width - 4
            cmdClear.Top = cmdOK.Top

            ' ## Set Size of text box
            txtMsg.Height = cmdCancel.Top - txtMsg.Top - 7
            ' The width leaves room for the frame border on both sides.
            txtMsg.Width = Me.DisplayRectangle.Width - txtMsg.Left - 2 * SystemInformation.FrameBorderSize.Width

            ' ## Set Size of form
            Me.Height = SystemInformation.CaptionHeight + cmdOK.Top + cmdOK.Height + 20 + SystemInformation.FrameBorderSize.Height
        End If

L0:
        ci = False
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        cancelled = False
        Me.Close()
    End Sub
End Class
