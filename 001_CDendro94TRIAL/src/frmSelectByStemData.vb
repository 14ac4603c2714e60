' Modal dialog asking whether to include all data: askIncludeWhatData preselects rdSelectAll,
' shows the form, and returns True only when OK closed it after storing the choice.
Option Strict Off
Option Explicit On
Public Class frmSelectByStemData

    Private okButtonClicked As Boolean
    Private _includeAllData As Boolean

    Public Function askIncludeWhatData(ByRef includeAllData As Boolean) As Boolean
        rdSelectAll.Checked = True

        okButtonClicked = False

        Call Me.ShowDialog()

        ' On Cancel or window close, the caller's includeAllData keeps its value.
        If okButtonClicked Then
            includeAllData = _includeAllData
        End If

        askIncludeWhatData = okButtonClicked
    End Function


    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        _includeAllData = rdSelectAll.Checked
        okButtonClicked = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
