''' <summary>
''' Dialog that asks the operator for the year of ring 0 or of the selected point. setYear prefills
''' the text box from the current dating, the reference tree's dating minus frmMain.offset, or
''' blank, then shows the form modally. OK and Enter both run okHandling, which clears the dating on
''' empty input or validates the year and passes it to setYearDatedByDatabox. setYear returns True
''' only if okHandling completed, because wasCancelled and selectedRing are shared between the two.
''' </summary>
Friend Class frmSetYear
	Inherits System.Windows.Forms.Form
Dim yearGivenByOperator As Short
Dim wasCancelled As Boolean
''' <summary>
''' Set by setYear from the selected point's familyNumber; only values above 0 trigger the
''' selected-point wording and warning.
''' </summary>
Dim selectedRing As Integer = -1
Public Function setYear() As Boolean
    Dim yearOfDatedData As Integer = 0
    wasCancelled = True
    selectedRing = p(frmMain.selectedData).familyNumber
    If selectedRing > 0 Then
        lblSetWhat.Text = "Set year of SELECTED point (point number " & p(frmMain.selectedData).familyNumber & ")"
    Else
        lblSetWhat.Text = "Set year of RING 0:"
    End If
    If dated Then
        ' With no ring above 0 selected, index 0 is used, so the box shows ring 0's year.
        yearOfDatedData = pointYear(IIf(selectedRing > 0, frmMain.selectedData, 0))
        txtdate.Text = yearOfDatedData.ToString()
    ElseIf frmMain.refTree.dated Then
        ' Example: reference year 1990 with offset 5 shows 1985.
        txtdate.Text = CStr(frmMain.refTree.yearDatedTree - frmMain.offset)
    Else
        txtdate.Text = ""
    End If
    txtdate.Focus()
    ShowDialog()
    ' Only a completed OK clears wasCancelled; a rejected year or a declined
    ' warning keeps the dialog open.
    Return Not wasCancelled
End Function
''' <summary>
''' True only if aNumber accepts t and CVal fits a Short; for example "40000" overflows, jumps to
''' hell and returns False.
''' </summary>
Private Function niceYear(ByRef t As String) As Boolean
	Dim t1 As Short
	On Error GoTo hell
	If aNumber(t) Then
		t1 = CVal(t)
		niceYear = True
	End If
hell: 
    Exit Function
End Function
Private Sub frmSetYear_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.GotFocus
    txtdate.Focus()
End Sub
Private Sub frmDate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
End Sub
Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
	wasCancelled = True
	Me.Close()
End Sub
Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    okHandling()
End Sub
Private Sub okHandling()
Dim test As String
Dim newYearOfDatedTree As Integer
test = Trim(txtdate.Text)
' Empty input removes the dating instead of being rejected.
If test = vbNullString Then
    set_NOT_Dated()
Else
	If Not niceYear(test) Then
        Beep()
        Exit Sub
    End If
    newYearOfDatedTree = CVal(test)
    If selectedRing > 0 Then
        If MsgBox("WARNING: You are now dating the selected point, i.e. ring number " & selectedRing.ToString & vbCrLf _
        & "(To date the outermost ring, see that you first unselect point number " & selectedRing.ToString & "!)", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            Exit Sub
        End If
    End If
    setYearDatedByDatabox(newYearOfDatedTree, frmMain.selectedData)
End If
' Runs after both clearing and setting, so the filename label reflects the new dating.
frmMain.setlblFilenames("", frmMain.dataPOSFilenameWithYear(), "", "", "")
wasCancelled = False
Me.Close()
End Sub
Private Sub txtdate_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtdate.KeyDown
	If e.KeyCode = Keys.Enter Then
        e.Handled = True ' to avoid the beep frmsetyear window produces in frmmain
        okHandling()
    End If
End Sub
Private Sub frmSetYear_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
    txtdate.Focus()
End Sub
End Class
