''' <summary>
''' Modal dialog for the uniqueness test. The fields keep the last accepted values, so each call
''' starts from the previous answer.
''' </summary>
Public Class frmGetBlockLngQ
    Dim localBlockLng As Integer = 100
    Dim localBlockOverlap As Integer = 100
    Dim useBlockLngAlsoForOverlap As Boolean = True
    Dim cancelled As Boolean = False
    ''' <summary>
    ''' Returns True and sets both ByRef values after OK. Returns False after Cancel and leaves them
    ''' unchanged.
    ''' </summary>
    Public Function getBlockLengthForUniquenessTest(ByRef blockLng As Integer, ByRef overlap As Integer) As Boolean
        ' Reset on every call so an earlier Cancel does not carry over.
        cancelled = False
        txtBlockLng.Text = localBlockLng.ToString
        ' Setting Checked can raise CheckedChanged, which validates txtBlockLng, so the block
        ' length text must be restored first.
        chkBlockLngAsMinOverlap.Checked = useBlockLngAlsoForOverlap
        If useBlockLngAlsoForOverlap Then
            chkBlockLngAsMinOverlap.Checked = True
            txtOverlap.Enabled = False
        Else
            txtOverlap.Enabled = True
        End If
        ' Returns once OK or Cancel calls Close. Escape also goes through cmdCancel.
        Me.ShowDialog()
        ' Only cmdCancel sets the flag, so any other close returns the stored values as accepted.
        If cancelled = False Then
            blockLng = localBlockLng
            overlap = localBlockOverlap
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'have to set lots of flags here

        'first: is there a block length?
        'second: is there an overlap value, if overlap is not to be same size as block?
        Dim blockSize As Integer
        Dim overlapThereButWrong As Boolean = False
        Dim overlapGreaterThanBlockLng As Boolean
        Dim overlapSmallerThan20 As Boolean
        Dim proposedOverlap As Integer
        '----------------------------------------------------------------------------------
        'first: is there a block length?
        '----------------------------------------------------------------------------------
        If Not properBlockLength(blockSize) Then
            ' The dialog stays open. A length below 20 has already been reset and beeped, but
            ' non-digit text gets no feedback.
            Return
        End If
        '----------------------------------------------------------------------------------
        'if yes, and if we use that also as a minimum overlap, then all's let, and we exit
        '----------------------------------------------------------------------------------
        If chkBlockLngAsMinOverlap.Checked Then
            localBlockLng = blockSize
            localBlockOverlap = blockSize
            useBlockLngAlsoForOverlap = True
            Me.Close()
            Return
        End If
        '----------------------------------------------------------------------------------
        'else -- the overlap is unspecified, and we have to go through the above test again
        'with the overlap value
        '----------------------------------------------------------------------------------
        If Not isDigits(txtOverlap.Text) Then
            '------------------------------------------------------------------------------
            'overlap not digits -- set to blockSize, flag it as a problem and throw error
            'message. But actually we can simply set the textbox to the blockSize and
            'flag problem s.t. message appears
            '------------------------------------------------------------------------------
            txtOverlap.Text = blockSize.ToString
            ' Non-digit overlap is replaced by the block length, and the dialog stays open for
            ' another OK.
            overlapThereButWrong = True
        Else
            '------------------------------------------------------------------------------
            'overlap is digits
            '------------------------------------------------------------------------------
            proposedOverlap = CInt(txtOverlap.Text)
            '------------------------------------------------------------------------------
            'Check if overlap <= blockSize; if not, flag that this is a problem and throw
            'error message. Set textbox to blockSize.
            '------------------------------------------------------------------------------
            overlapGreaterThanBlockLng = proposedOverlap > blockSize
            '------------------------------------------------------------------------------
            'Furthermore, if overlap < 20, flag it as a problem
            '------------------------------------------------------------------------------
            overlapSmallerThan20 = proposedOverlap < 20
            '------------------------------------------------------------------------------
            'push that info through
            '------------------------------------------------------------------------------
            If overlapGreaterThanBlockLng Or overlapSmallerThan20 Then
                '--------------------------------------------------------------------------
                'the value of overlap is worng, or smaller than 20
                '--------------------------------------------------------------------------
                overlapThereButWrong = True
                ' Block length is at least 20 here, so at most one correction applies. Example:
                ' block 100 with overlap 150 gives 100, and overlap 10 gives 20.
                If overlapGreaterThanBlockLng Then txtOverlap.Text = blockSize.ToString
                If overlapSmallerThan20 Then txtOverlap.Text = "20"
            Else
                '--------------------------------------------------------------------------
                'the value of overlap is good.
                '--------------------------------------------------------------------------
                localBlockLng = blockSize
                localBlockOverlap = proposedOverlap
                useBlockLngAlsoForOverlap = False
                Me.Close()
            End If
        End If
        '----------------------------------------------------------------------------------
        'now finally: throw the error message
        '----------------------------------------------------------------------------------
        If overlapThereButWrong Then
            ' The box now holds a corrected value, and the user must press OK again to accept it.
            txtOverlap.Focus()
            BeepNow()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        cancelled = True
        Me.Close()
    End Sub

    Private Sub chkBlockLngAsMinOverlap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBlockLngAsMinOverlap.CheckedChanged
        Dim blockSize As Integer = 0
        If chkBlockLngAsMinOverlap.Checked = False Then
            If properBlockLength(blockSize) Then
                ' Suggests the stored overlap capped by the block length, e.g. 100 and 60 give 60.
                ' Only a valid length enables the box.
                txtOverlap.Text = Math.Min(localBlockOverlap, blockSize).ToString
                txtOverlap.Enabled = True
            Else
                chkBlockLngAsMinOverlap.Checked = True
            End If
        Else
            txtOverlap.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' True only when the text is digits and at least 20. Otherwise returns False and leaves
    ''' blockLng unchanged.
    ''' </summary>
    Private Function properBlockLength(ByRef blockLng As Integer) As Boolean
        '----------------------------------------------------------------------------------
        'determines whether entry in 'txtBlockLng' is digits, and whether number is 
        'bigger then 20. Sets pass-by-ref var blockLng to discovered block length
        '----------------------------------------------------------------------------------
        If isDigits(txtBlockLng.Text) Then
            Dim blockSize As Integer = CInt(txtBlockLng.Text)
            If blockSize < 20 Then
                ' Resets to the minimum so the next OK passes this check.
                txtBlockLng.Text = "20"
                txtBlockLng.Focus()
                BeepNow()
                '--------------------------------------------------------------------------
                'if not, return nothing.
                '--------------------------------------------------------------------------
            Else
                blockLng = blockSize
                Return True
            End If
        End If
    End Function
End Class
