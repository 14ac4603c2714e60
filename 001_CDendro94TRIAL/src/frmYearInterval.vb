' A modal dialog that asks for a first year, a last year and a minimum length.
' requestYearIntervall fills the year boxes and calls ShowDialog. After the form closes, it copies
' the values stored by the OK handler back through its ByRef arguments, unless Cancel has set
' _cancelled. The OK handler stores values and closes only when the checks pass; otherwise it
' beeps and the dialog stays open for correction.
Imports VB = Microsoft.VisualBasic
Friend Class frmYearInterval
	Inherits System.Windows.Forms.Form
	
	Dim origLowYear, origHighYear As Integer
	Dim newLowYear, newHighYear, newLength As Integer
	Dim _cancelled As Boolean
	
	Function requestYearIntervall(ByRef lowYear As Integer, ByRef highYear As Integer, _
    ByRef minimumLng As Integer, ByRef cropInfo As treelib.collectionCropInfoT, ByRef cancelled As Boolean) As Boolean
        ' The retain-comments checkbox is only shown, and only read back, when cropInfo exists and
        ' asks for it.
        Dim askRetain As Boolean = Not cropInfo Is Nothing AndAlso cropInfo.askIfRetainComments
        chkRetainComments.Visible = askRetain
		_cancelled = False
		txtLow.Text = CStr(lowYear)
		txtHigh.Text = CStr(highYear)
		origLowYear = lowYear
		origHighYear = highYear
		Me.ShowDialog()
		If Not _cancelled Then
			requestYearIntervall = True
			lowYear = newLowYear
			highYear = newHighYear
            minimumLng = newLength
            If askRetain Then cropInfo.retainComments = chkRetainComments.Checked
		Else
			cancelled = True
		End If
	End Function
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		_cancelled = True
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Const maxYearSpan As Integer = 10000

        On Error GoTo err_Renamed
        ' These defaults make the interval invalid when a year box does not hold a number, so the
        ' dialog stays open instead of closing with garbage.
        Dim lowYear As Integer = 99999
        Dim highYear As Integer = -99999
        Dim minLength As Integer = 20
        If aNumber(txtLow.Text) Then lowYear = txtLow.Text
        If aNumber(txtHigh.Text) Then highYear = txtHigh.Text
        If isDigits(txtLength.Text) Then
            minLength = txtLength.Text
            ' Example: years 1900 to 1950 span 51 years, so a minimum length of 60 is replaced by
            ' 51 and focus goes back to the length box.
            If highYear - lowYear + 1 < minLength Then
                txtLength.Text = (highYear - lowYear + 1).ToString
                txtLength.Focus()
                VB.Interaction.Beep()
                Exit Sub
            End If
        Else
            txtLength.Text = "20"
            txtLength.Focus()
            VB.Interaction.Beep()
            Exit Sub
        End If
        ' The last year must be after the first, and the span must be under 10000. For example,
        ' 1900 to 1950 gives 50 and is accepted.
        If highYear > lowYear And ((highYear - lowYear) < maxYearSpan) Then
            newLowYear = lowYear
            newHighYear = highYear
            newLength = minLength
            Me.Close()
        Else
            BeepNow()
        End If
2:
        Exit Sub
' Any conversion error lands here and leaves without closing, so the dialog stays up.
err_Renamed:
        GoTo 2
	End Sub
End Class
