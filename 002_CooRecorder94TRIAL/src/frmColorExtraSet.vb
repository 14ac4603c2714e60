''' <summary>
''' Modal dialog for choosing the number of CI collectors: changeNumberOfCICollectors seeds an
''' inverted scrollbar from CooRparameters, blocks in ShowDialog, and only after OK stores and saves
''' a value from 1 to 8.
''' </summary>
Public Class frmColorExtraSet


    Private pressedOK As Boolean
    Private newNumber As Integer

    Public Sub changeNumberOfCICollectors()
        ' Reset so that Cancel or closing the window leaves the parameter unchanged.
        pressedOK = False
        newNumber = CooRparameters.p_CICollectors
        ' Inverted mapping, e.g. with Maximum 8 a count of 3 puts the bar at 6.
        scrCICollectors.Value = scrCICollectors.Maximum + 1 - newNumber
        txtCICollectors.Text = newNumber.ToString
        Me.ShowDialog()

        If pressedOK Then
            If newNumber >= 1 And newNumber <= 8 Then
                CooRparameters.Update_p_CICollectors(newNumber)
            End If
            ' Saves the current p_CICollectors, so an out-of-range choice writes back the old
            ' value.
            CooRparameters.setParameter(CooRparameters.pNameT.eCICOLLECTORS, CooRparameters.p_CICollectors.ToString, True)
        End If
    End Sub

    Private Sub scrCICollectors_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scrCICollectors.ValueChanged
        newNumber = scrCICollectors.Maximum + 1 - scrCICollectors.Value
        txtCICollectors.Text = newNumber.ToString
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        pressedOK = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
