' Lets the user remove one ring from a ring chain and preview the result while a modal dialog is
' open. removeNonZeroRing snapshots the chain's widths, and where available its high/low width
' arrays, then applies the removal through doUpdate and shows the dialog. Each later change of
' ring number or radio choice restores the snapshot before removing again, so at most one ring is
' removed at a time. Cancel puts the snapshot back, while OK keeps the last applied state. The
' chain and the snapshot arrays are held only during one call and are released afterwards.
Imports CDendro94TRIAL.treelib


Imports CDendro94TRIAL.selectorDef

Friend Class frmRemoveNonZeroRing
    Inherits System.Windows.Forms.Form


    Private _myRingChain As ringChain
    ''' <summary>
    ''' Copy of Rwidth taken before any removal, using the chain's 1-based indexing, so index 0 is
    ''' left unused. Every update reads removed widths from here, not from the chain that is being
    ''' changed.
    ''' </summary>
    Dim origRingData() As Single

    ''' <summary>
    ''' Ring count and dWn at snapshot time. They bound the restore loops and reset rings after each
    ''' preview.
    ''' </summary>
    Dim rings_orig As Integer
    Dim dWn_orig As Integer

    Dim origRWidthHighArr() As Single
    Dim origRWidthLowArr() As Single

    Dim orig_dWLowArr() As Single
    Friend orig_dWHighArr() As Single

    ''' <summary>
    ''' Ring number the dialog opened with. Invalid input in the ring number box is reset to this
    ''' value.
    ''' </summary>
    Dim removeAt_Orig As Integer
    Dim removeAt As Integer = 0
    Dim wasCancelled As Boolean = False

    ''' <summary>
    ''' Stays False until the Load event has run, so the radio handlers ignore CheckedChanged events
    ''' raised before the dialog is shown.
    ''' </summary>
    Dim IAmLoaded As Boolean = False

    ''' <summary>
    ''' Removes ring ringIndex (Rwidth(ringIndex + 1)) of rc, shown at once, and lets the user
    ''' change the ring or what happens to its width. OK keeps the change and adds the comment to
    ''' the sample's comment; Cancel puts the original widths back and returns False.
    ''' </summary>
    Public Function removeNonZeroRing(ByVal rc As ringChain, ByVal ringIndex As Integer) As Boolean
        ' The removal is applied by doUpdate before ShowDialog, so the curves already show it when
        ' the dialog appears. After the dialog closes, the state from the last doUpdate is either
        ' kept or rolled back.
        _myRingChain = rc
        If tellBadRingNumber(ringIndex) Then
            releaseAllData()
            Return False
        End If
        removeAt_Orig = ringIndex
        removeAt = ringIndex
        wasCancelled = False
        saveOrigRingWidths()
        Me.txtRingNumber.Text = CStr(ringIndex)
        doUpdate()
        Me.ShowDialog()
        If wasCancelled Then
            restoreRingWidths()
            requestUpdate(_myRingChain)
            ' Setting a new timeStamp marks the chain as changed after the restore, in the same
            ' way doUpdate does after a removal.
            _myRingChain.timeStamp = CSng(DateAndTime.Timer)
            refreshCurveDisplay()
        ElseIf Trim(Me.txtComment.Text) <> "" Then
            ' On OK, a non-empty comment is added to the sample header. A comment cleared by the
            ' user, or emptied by the 'No change' choice, adds nothing.
            _myRingChain.decHeader.comment(True) = Trim(Me.txtComment.Text)
        End If
        ' Drops the chain and the snapshots on every path, so nothing from this call is kept for
        ' the next one.
        releaseAllData()
        Return Not wasCancelled
    End Function

    Private Sub frmRemoveNonZeroRing_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With _myRingChain.frm
            ' Places the dialog just below the owner form's picture box, leaving the curve diagram
            ' visible.
            Me.Top = .Top + .SSTab1.Top + .pBox.Top + .pBox.Height + 100
        End With

        IAmLoaded = True
    End Sub

    Private Sub frmRemoveNonZeroRing_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        IAmLoaded = False
    End Sub

    ''' <summary>
    ''' Pass -1 to clear the comment. Otherwise the text is built from the snapshot width at
    ''' removeAt + 1, which is the Rwidth slot that doUpdate removes. For a dated chain with
    ''' yearDated 120 and ring 5, the year shown is 115.
    ''' </summary>
    Private Sub updateComment(ByVal removeAt As Integer)
        If removeAt < 0 Then
            Me.txtComment.Text = ""
        Else
            With Me.txtComment
                .Text = "Ring " & CStr(removeAt)
                If _myRingChain.dated Then
                    .Text = .Text & " at year " & CStr(_myRingChain.yearDated - removeAt)
                End If
                .Text = .Text & " (width=" & CRound(origRingData(removeAt + 1), 2) & ") was removed."

                If Me.rdAddToOlder.Checked Then
                    .Text = .Text & " The width was added to the next older ring."
                ElseIf Me.rdAddToYounger.Checked Then
                    .Text = .Text & " The width was added to the next younger ring."
                End If

            End With
        End If
    End Sub

    Private Function tellBadRingNumber(ByVal ringNo As Integer) As Boolean
        ' Keeps at least three rings on each side of the removal point. With dWn = 50, ring
        ' numbers 3 to 47 pass, and 48 fails because 50 - 48 = 2.
        If (ringNo < 3) Or (_myRingChain.dWn() - ringNo < 3) Then
            MsgBox("Use the 'Create sample from block' button to crop your sample!")
            tellBadRingNumber = True
        Else
            tellBadRingNumber = False
        End If
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Only sets the flag; removeNonZeroRing does the rollback once ShowDialog returns.
        wasCancelled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' OK does no work of its own: the removal that doUpdate already applied stays in place.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub rdAddToYounger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdAddToYounger.CheckedChanged
        If Not IAmLoaded Then Exit Sub
        If Me.rdAddToYounger.Checked Then
            doUpdate()
        End If
    End Sub

    Private Sub rdAddToOlder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdAddToOlder.CheckedChanged
        If Not IAmLoaded Then Exit Sub
        If Me.rdAddToOlder.Checked Then
            doUpdate()
        End If
    End Sub


    Private Sub rdRemoveWidth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdRemoveWidth.CheckedChanged
        If Not IAmLoaded Then Exit Sub
        If Me.rdRemoveWidth.Checked Then
            doUpdate()
        End If
    End Sub
    Private Sub rdNoChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdNoChange.CheckedChanged
        If Not IAmLoaded Then Exit Sub
        If Me.rdNoChange.Checked Then
            doUpdate()
        End If
    End Sub

    Private Sub txtRingNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRingNumber.KeyPress
        Select Case e.KeyChar
            ' Swallows the Enter character so the text box does nothing with it; the update itself
            ' is started from KeyDown.
            Case Chr(13)
                e.Handled = True
        End Select
    End Sub

    Private Sub txtRingNumber_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRingNumber.KeyDown
        If e.KeyData = Keys.Enter Then
            takeCareOfNewRingNumber()
        End If
    End Sub


    Private Sub takeCareOfNewRingNumber()
        If Me.rdNoChange.Checked Then
            ' Only a warning: doUpdate still runs, restoring the original widths and clearing the
            ' comment.
            MsgBox("Warning: You have 'No change' selected, so your curves will not change!")
        End If

        doUpdate()
    End Sub

    Private Sub doUpdate()
        Dim i As Integer = 0
        ' Each failed check beeps, puts the original ring number back and exits without touching
        ' the chain, so the last valid preview stays visible.
        If Not isInteger(Me.txtRingNumber.Text, removeAt) Then
            Beep()
            Me.txtRingNumber.Text = removeAt_Orig
            Me.txtRingNumber.Focus()
            Exit Sub
        End If

        If removeAt < 1 Then
            Beep()
            Me.txtRingNumber.Text = removeAt_Orig
            Me.txtRingNumber.Focus()
            Exit Sub
        End If

        If removeAt > _myRingChain.dWn() Then
            Beep()
            Me.txtRingNumber.Text = removeAt_Orig
            Me.txtRingNumber.Focus()
            Exit Sub
        End If

        Dim removingWidth As Boolean = False


        If tellBadRingNumber(removeAt) Then Exit Sub

        ' Every update starts again from the snapshot, so choosing another ring or option replaces
        ' the earlier preview instead of removing a second ring.
        restoreRingWidths()

        If Me.rdNoChange.Checked Then
            updateComment(-1)
        Else
            updateComment(removeAt)
            removingWidth = True
        End If

        With _myRingChain
            Dim addRingNumber As Integer
            Dim addWidthValue As Single
            If removingWidth Then
                ' Ring number n is stored in Rwidth(n + 1). After removeRWidthAtIx, slot n + 1
                ' holds the ring that used to be at n + 2, and that ring has the older year.
                addRingNumber = removeAt + 1
                .removeRWidthAtIx(addRingNumber)
                ' The width is read from the snapshot because the chain's own value was removed on
                ' the line above.
                addWidthValue = origRingData(addRingNumber)
                ' 'Younger' adds the width to the slot below the removed one, and 'older' to the
                ' ring that moved into its slot. With 'remove width' neither branch runs and the
                ' width is simply dropped.
                If Me.rdAddToYounger.Checked Then
                    .Rwidth(addRingNumber - 1) = .Rwidth(addRingNumber - 1) + addWidthValue
                ElseIf Me.rdAddToOlder.Checked Then
                    .Rwidth(addRingNumber) = .Rwidth(addRingNumber) + addWidthValue
                End If
                ' adjust the rings counters
                For i = 0 To 12
                    _myRingChain.selectors(i).removeRingAtIx(addRingNumber, False)
                Next i
                ' The rings count was reset to rings_orig by the restore, so after this line it is
                ' always rings_orig - 1, never lower.
                .rings = .rings - 1
            End If
            requestUpdate(_myRingChain)

            ' The skeleton data is invalidated only when that display is on, so it is rebuilt from
            ' the changed widths.
            If p_SkeletonChi2Display Then
                .mySkeleton.invalidateSkeletonData()
            End If

            .timeStamp = CSng(DateAndTime.Timer)

            refreshCurveDisplay()

        End With

    End Sub

    Private Sub saveOrigRingWidths()
        rings_orig = _myRingChain.rings
        dWn_orig = _myRingChain.dWn()

        ' ReDim with upper bound rings_orig gives rings_orig + 1 slots, which fits the 1-based
        ' copy.
        ReDim origRingData(rings_orig)

        Dim i As Integer

        For i = 1 To rings_orig
            origRingData(i) = _myRingChain.Rwidth(i)
        Next i

        If _myRingChain.stdDevNormAvailable Then
            ReDim origRWidthHighArr(rings_orig)
            ReDim origRWidthLowArr(rings_orig)

            For i = 1 To rings_orig
                origRWidthHighArr(i) = _myRingChain.rWidthHighArr(i)
                origRWidthLowArr(i) = _myRingChain.rWidthLowArr(i)
            Next i

            ' Only the dW high/low arrays of the selector chosen by p_sortBy are saved, and only
            ' when that selector has them.
            If Not _myRingChain.selectors(p_sortBy).dWLowArr Is Nothing Then
                ReDim orig_dWHighArr(dWn_orig)
                ReDim orig_dWLowArr(dWn_orig)

                For i = 1 To dWn_orig
                    orig_dWHighArr(i) = _myRingChain.selectors(p_sortBy).dWHighArr(i)
                    orig_dWLowArr(i) = _myRingChain.selectors(p_sortBy).dWLowArr(i)

                Next i
            End If
        End If

    End Sub
    Private Sub restoreRingWidths()
        Dim i As Integer = 0

        ' Also writes back slot rings_orig, which the removal shifted out of the chain's active
        ' range.
        For i = 1 To rings_orig
            _myRingChain.Rwidth(i) = origRingData(i)
        Next i

        _myRingChain.rings = rings_orig

        If _myRingChain.stdDevNormAvailable Then
            For i = 1 To rings_orig
                _myRingChain.rWidthHighArr(i) = origRWidthHighArr(i)
                _myRingChain.rWidthLowArr(i) = origRWidthLowArr(i)
            Next i

            If Not _myRingChain.selectors(p_sortBy).dWLowArr Is Nothing Then

                For i = 1 To dWn_orig
                    _myRingChain.selectors(p_sortBy).dWHighArr(i) = orig_dWHighArr(i)
                    _myRingChain.selectors(p_sortBy).dWLowArr(i) = orig_dWLowArr(i)

                Next i
            End If
        End If
    End Sub


    Private Sub cmdInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInfo.Click
        Dim msg As String
        Dim s1 As String = "1: To restore back to your original ring width data (after removing a ring)," & vbCrLf
        Dim s2 As String = "use the ""Reload datafile"" button below the curve diagram!"
        Dim s3 As String = "recreate your sum-sample with the 'Create mean value sample' button of your collection!"
        Dim s4 As String = "2: After changing the number in the 'Remove ring at ring number:' textbox, press Enter to update!"
        msg = ""
        ' A chain read from a file is told to reload the file; a chain belonging to a collection
        ' is told to recreate the mean value sample. Any other chain gets only the Enter hint.
        If _myRingChain.frm.storedInFile Then
            msg = s1 & s2
        ElseIf _myRingChain.sonOfCollection Then
            msg = s1 + s3
        End If
        If msg <> "" Then msg = msg & vbCrLf & vbCrLf
        msg = msg + s4

        MsgBox(msg)
    End Sub

    Private Sub cmdClearComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearComment.Click
        Me.txtComment.Text = ""
    End Sub

    Private Sub refreshCurveDisplay()
        _myRingChain.frm.upd_Caption()
        ' The owner form's caption and curve diagram are redrawn; the dialog keeps no drawing
        ' state of its own.
        _myRingChain.frm.cmdRefresh_Click()
    End Sub


    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        refreshCurveDisplay()
    End Sub

    Private Sub releaseAllData()

        _myRingChain = Nothing
        origRingData = Nothing

        origRWidthHighArr = Nothing
        origRWidthLowArr = Nothing
        orig_dWHighArr = Nothing
        orig_dWLowArr = Nothing

    End Sub
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        cmdUpDown(1)
    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        cmdUpDown(-1)
    End Sub

    Private Sub cmdUpDown(ByVal increment As Integer)
        ' Non-digit text is ignored here; doUpdate handles other invalid input.
        If isDigits(Me.txtRingNumber.Text) Then
            Dim rno As Integer = CInt(Me.txtRingNumber.Text)
            rno = rno + increment
            ' Clamped to the range 2 to rings - 2 using the current ring count. With rings = 40,
            ' stepping up from 38 stays at 38.
            If rno < 2 Then rno = 2
            If rno > _myRingChain.rings - 2 Then
                rno = _myRingChain.rings - 2
            End If
            Me.txtRingNumber.Text = CStr(rno)
            takeCareOfNewRingNumber()
        End If
    End Sub

End Class
