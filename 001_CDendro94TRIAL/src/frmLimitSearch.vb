''' <summary>
''' A modal dialog that collects a first and end year for a limited search. getSearchLimits stores
''' the reference, sample and floating flag in fields, lays out the form, fills the text boxes from
''' selectorDef, and blocks on ShowDialog until the form closes. The three search buttons derive the
''' interval from the sample's dated year and the validated range, and OK hands it to
''' limitedSearchSetInterval, whose outcome becomes the return value.
''' </summary>
Friend Class frmLimitSearch

    Private myRef As ringChain
    Private mySample As ringChain
    Private isFloatingRef As Boolean
    Private result As Boolean

    Public Function getSearchLimits(ByVal usedRef As ringChain, ByVal usedSample As ringChain, ByVal useFloatingRef As Boolean) As Boolean


        myRef = usedRef
        mySample = usedSample
        isFloatingRef = useFloatingRef

        ' The group for deriving limits from the sample is shown only when both chains are dated,
        ' since its buttons read mySample.yearDated.
        If myRef.dated = True And (mySample IsNot Nothing) AndAlso (mySample.dated = True) Then  'Dating should be set before limited search can be done:
            grpSetYears.Top = 142
            grpCalcSearchLimitsForDatedSample.Visible = True
            Me.Height = 273
        Else
            grpSetYears.Top = 12
            grpCalcSearchLimitsForDatedSample.Visible = False
            Me.Height = 142
        End If

        ' Closing by Cancel or the window box therefore returns False; only a successful OK sets
        ' it True.
        result = False

        txtFirstYear.Text = selectorDef.limitedSearch_firstYear.ToString
        txtEndYear.Text = selectorDef.limitedSearch_endYear.ToString
        txtWithin.Text = selectorDef.limitedSearch_WithinRange.ToString

        Me.ShowDialog()

        myRef = Nothing

        Return result

    End Function

    Private Sub btnOk_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim startY As Integer = 0
        Dim endY As Integer = 0

        ' If either box does not parse as an integer, nothing happens and the dialog stays open
        ' without a message.
        If isInteger(txtFirstYear.Text, startY) = True And isInteger(txtEndYear.Text, endY) = True Then
            result = limitedSearchSetInterval(startY, endY, isFloatingRef, myRef)
            If result = True Then
                Me.Close()
            ElseIf (myRef IsNot Nothing) AndAlso (myRef.dated = False) Then
                MsgBox("A limited search can only be done when the reference is DATED!")
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' On non-digit input it beeps, refocuses the box and leaves within untouched; on success it
    ''' also saves the range in selectorDef for the next opening.
    ''' </summary>
    Private Function txtWithin_Validate(ByRef within As Integer) As Boolean

        Dim returnValue As Boolean = False

        Dim tempWithin As String

        tempWithin = Trim(txtWithin.Text)

        If isDigits(tempWithin) = False Then
            BeepNow()
            txtWithin.Focus()
        Else
            within = CInt(txtWithin.Text)
            selectorDef.limitedSearch_WithinRange = within
            returnValue = True
        End If

        Return returnValue

    End Function

    Private Sub btnSearchForOlder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchForOlder.Click

        Dim within As Integer = 0

        If txtWithin_Validate(within) = True Then
            ' For example yearDated 1650 and within 20 gives 1630 to 1650.
            txtFirstYear.Text = (mySample.yearDated - within).ToString
            txtEndYear.Text = mySample.yearDated.ToString
        End If

    End Sub

    Private Sub btnSearchAround_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchAround.Click

        Dim within As Integer = 0

        If txtWithin_Validate(within) = True Then
            ' With the same numbers this gives 1630 to 1670.
            txtFirstYear.Text = (mySample.yearDated - within).ToString
            txtEndYear.Text = (mySample.yearDated + within).ToString
        End If

    End Sub

    Private Sub btnSearchForYounger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchForYounger.Click

        Dim within As Integer = 0

        If txtWithin_Validate(within) = True Then
            ' With the same numbers this gives 1650 to 1670.
            txtFirstYear.Text = mySample.yearDated.ToString
            txtEndYear.Text = (mySample.yearDated + within).ToString
        End If

    End Sub


End Class
