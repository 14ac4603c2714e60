' Asks the user, in a modal dialog, for a prefix to put before every member of a file: either the
' file's core name plus an underscore or a typed string. getPrefix shows the dialog and reads the
' choice, while the OK handler clears the shared cancelled flag, so closing the dialog any other
' way leaves the flag set and gives an empty prefix.
Option Strict Off
Option Explicit On

Public Class frmGetMemberPrefix
    Dim cancelled As Boolean = False
    ' 7 May 2008 -- add ability to specify arbitary prefix string
    Function getPrefix(ByVal filename As String, ByRef wasCancelled As Boolean) As String
        ' Assume cancel until cmdOK_Click runs, so the window close box also counts as cancel.
        cancelled = True
        Dim drv, path, core As String

        drv = "" : path = "" : core = ""
        Mathlib.takeFileNameIntoPieces(filename, drv, path, core)

        lblPrompt.Text = "Specify prefix to use for all members of the file" & vbCrLf & _
                        core

        ' Show dialog
        ShowDialog()
        If cancelled Then
            wasCancelled = True
            getPrefix = ""
            Exit Function
        End If

        wasCancelled = False
        Dim prefix As String = ""
        If rdUseFileName.Checked Then
            ' Use filename
            prefix = core & "_"

        Else
            ' Use text string
            prefix = Trim(txtPrefix.Text)
            ' Spaces inside the typed text become underscores; for example, " my tree " gives
            ' "my_tree".
            prefix = Replace(prefix, " ", "_")
        End If
        prefix = Trim(prefix)
        getPrefix = prefix
    End Function

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        cancelled = False
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub rdUseText_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdUseText.CheckedChanged
        txtPrefix.Enabled = rdUseText.Checked
    End Sub
End Class
