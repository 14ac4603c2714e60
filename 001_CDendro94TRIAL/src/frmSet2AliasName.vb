''' <summary>
''' Edits the alias names of one or two sample windows in a modal dialog. setNamesToSampleWindows
''' stores the windows, fills the text boxes and blocks in ShowDialog until the form closes. Apply,
''' OK and Enter copy trimmed text into each window's formInfo.aliasName, then refresh that window's
''' caption and its frmWindows entry.
''' </summary>
Friend Class frmSet2AliasName
    Inherits System.Windows.Forms.Form

    Private updateOldName As Boolean = False
    Private _winPrevious As frmSample
    Private _winNew As frmSample

    Public Sub setNamesToSampleWindows(ByVal winPrevious As frmSample, ByVal winNew As frmSample)
        ' Without a previous window the previous-name field is hidden, so only the new window is
        ' renamed.
        updateOldName = winPrevious IsNot Nothing

        Me.lblPreviousName.Visible = updateOldName
        Me.txtPreviousName.Visible = updateOldName
        _winPrevious = winPrevious
        If _winPrevious IsNot Nothing Then Me.txtPreviousName.Text = _winPrevious.formInfo.aliasName
        _winNew = winNew
        Me.txtNewName.Text = _winNew.formInfo.aliasName

        ' The window references are cleared only after the dialog closes, so every apply has run
        ' by then.
        Me.ShowDialog()

        _winPrevious = Nothing
        _winNew = Nothing

    End Sub

    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        doApply()
    End Sub

    Private Sub doApply()
        Dim aliasPrevious As String = Trim(Me.txtPreviousName.Text)
        Dim aliasNew As String = Trim(Me.txtNewName.Text)

        ' A blank box is skipped, so clearing a name keeps the old alias.
        If (_winPrevious IsNot Nothing) And (Not aliasPrevious = "") Then
            _winPrevious.formInfo.aliasName = aliasPrevious
            _winPrevious.upd_Caption()
            frmWindows.upd_Caption(_winPrevious.formInfo)
        End If

        If Not aliasNew = "" Then
            _winNew.formInfo.aliasName = aliasNew
            _winNew.upd_Caption()
            frmWindows.upd_Caption(_winNew.formInfo)
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        do_OK()
    End Sub
    
    Private Sub do_OK()
        doApply()
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    
        Me.Close()
        
    End Sub

    Private Sub txtNewName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNewName.KeyDown

        ' Enter here behaves like OK, applying both names and closing.
        If e.KeyCode = Windows.Forms.Keys.Enter Then

            do_OK()

        End If
    End Sub
End Class
