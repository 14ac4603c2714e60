Imports CDendro94TRIAL.treelib

Friend Class frmDeTrend
    Inherits System.Windows.Forms.Form

    Private _originalMsg As deTrendingMessage = New deTrendingMessage
    Private _originalMsgRef As deTrendingMessage = New deTrendingMessage
    Private _updatedMsg As deTrendingMessage = New deTrendingMessage
    Private cancelled As Boolean
    Private _useOriginalMethod As Boolean
    Private _myRingChain As ringChain
    Private _useRef As Boolean = False
    Private savedInParent As Boolean = True
    Private _parentExist As Boolean = False
    Private _selectedDetrender As eDETRENDED = eDETRENDED.eNODETREND

    Private rdDetrend() As System.Windows.Forms.RadioButton

    Private iAmLoaded As Boolean = False
    Private doUseForNormalization As Boolean = False

    Private lastPositionLeft As Integer = 0
    Private lastPositionTop As Integer = 0

    Private Sub setupDeTrendAlternatives()
        ' Load can run again on the same form instance, so this flag keeps the radio buttons and
        ' their handlers from being created and added twice.
        Static skip As Boolean = False
        If skip Then Exit Sub

        lblDetrendForNorm.Top = 10
        lblDetrendForRW.Top = 10

        Dim lastVerticalPosition As Integer
        Dim lastLeftPosition As Integer = 15

        ' Six buttons, indices 0 to 5. Each index must match an eDETRENDED value, because
        ' rdDetrend and deTrenders are both indexed by that enum. deTrenders must therefore hold
        ' at least six entries.
        ReDim rdDetrend(5)

        chkShowDetrendingCurve.Left = lastLeftPosition
        lastVerticalPosition = chkShowDetrendingCurve.Top + 25


        Dim i As Integer

        For i = 0 To 5
            'create
            rdDetrend(i) = New System.Windows.Forms.RadioButton
            'add to the controls
            Me.Controls.Add(rdDetrend(i))

            With rdDetrend(i)
                .Text = _myRingChain.deTrenders(i).name
                .Left = lastLeftPosition
                .Top = lastVerticalPosition
                .AutoSize = True
                lastVerticalPosition += .Height

                'Remember the current one
                .Tag = i

                'Check if this is the heavy detrender! if so, 
                'position the Set Parameters button next to it!
                If TypeOf (_myRingChain.deTrenders(i)) Is deTrendDef.heavyDeTrender Then
                    ' Only the heavy detrender gets the parameters button placed beside its radio
                    ' button.
                    cmdSetHeavyDetrendParameters.Top = .Top
                    cmdSetHeavyDetrendParameters.Left = .Left + .Width
                End If
            End With

            'connect to the event handler
            AddHandler rdDetrend(i).CheckedChanged, AddressOf rdDetrend_CheckedChanged
        Next i

        With chkUseForNormalization
            .Top = lastVerticalPosition + 5
            .Left = lastLeftPosition
            'Note that last vertical is used without change - with and without a normalizer
            'checkBox
            lastVerticalPosition = .Top + .Height
        End With

        ' The buttons go below whichever is lower, the radio list or the order group.
        lastVerticalPosition = Math.Max(lastVerticalPosition, grpSetOrder.Top + grpSetOrder.Height)

        'realign the buttons
        cmdCancel.Top = lastVerticalPosition + 10
        cmdOK.Top = cmdCancel.Top

        'and the form size
        Me.Height = Mathlib.properFormHeight(Me, cmdOK.Top + cmdOK.Height + 10)
        skip = True
    End Sub


    ''' <summary>
    ''' CheckedChanged fires on both the button losing its check and the one gaining it. Acting only
    ''' on the checked one means a switch applies once.
    ''' </summary>
    Private Sub rdDetrend_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim rd As System.Windows.Forms.RadioButton
        rd = sender
        'Only do this if we are really checking - not unchecking!
        If rd.Checked Then
            ' Tag holds the Integer index, which is converted to eDETRENDED here.
            _selectedDetrender = rd.Tag
            'Set the order appropriately 
            Me.grpSetOrder.Enabled = _myRingChain.deTrenders(_selectedDetrender).deTrendOrderUsed

            showCorridorData()
            ' doApply does nothing until iAmLoaded is set, so checks made during Load do not reach
            ' the ring chain.
            doApply()
        End If
    End Sub

    Private Sub frmDeTrend_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'The form is closed and not only hidden --> mark it as not loaded
        iAmLoaded = False
    End Sub

    Private Sub frmDeTrend_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        lastPositionLeft = Me.Left
        ' The position is remembered for the next showing of this instance.
        lastPositionTop = Me.Top
    End Sub

    Private Sub frmDeTrend_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setupDeTrendAlternatives()

        _parentExist = parentCollectionExist()
        chkSaveInParent.Enabled = _parentExist
        chkSaveInParent.Checked = savedInParent And _parentExist

        'Wrong centering depending on location of main form?
        If lastPositionLeft <> 0 Then
            Me.Top = lastPositionTop
            Me.Left = lastPositionLeft
        Else
            ' This puts the form's top-left corner, not the form's centre, at the screen centre.
            Me.Top = Screen.PrimaryScreen.Bounds.Height / 2
            Me.Left = Screen.PrimaryScreen.Bounds.Width / 2
        End If

        rdForRWDisplay.Checked = True

        chkUseOriginalMethod.Checked = False
        With _updatedMsg
            ''Since we have loaded updatedMsg from originalMsg (in getDetrendingData) we
            ''are now displaying the original settings
            ''The order to use is given by originalMsg.orderToUse
            If .orderToUse = -1 Then
                lblOrder.Text = ""
            Else
                lblOrder.Text = .orderToUse.ToString
            End If

            If .detrendCurveToShow <> eDETRENDED.eNODETREND Then
                chkShowDetrendingCurve.Checked = True
                rdDetrend(.detrendCurveToShow).Checked = True
            Else
                chkShowDetrendingCurve.Checked = False
                rdDetrend(.detrendMethodForRW).Checked = True
            End If

            chkUseOriginalMethod.Checked = .useOldCorridorMethod

            ' This reads _selectedDetrender after the radio check above. If that button was
            ' already checked, no CheckedChanged fires and the previous selection is used.
            Me.grpSetOrder.Enabled = _myRingChain.deTrenders(_selectedDetrender).deTrendOrderUsed

            ' doUseForNormalization keeps its value from the last OK, so the setting carries over
            ' to the next showing.
            If (doUseForNormalization) Then
                chkUseForNormalization.Checked = True
                .sameDeTrendForNormalization = True
            Else
                chkUseForNormalization.Checked = False
            End If
        End With
        Me.Owner = mdiDendro
        ' This is set last so that the control changes made above do not trigger an apply.
        iAmLoaded = True
    End Sub

    Private Function showDetrendingCurve() As Boolean
        Return chkShowDetrendingCurve.Checked And rdForRWDisplay.Checked
    End Function

    Public Function getDetrendingData(ByRef myRingChain As ringChain,
                                      ByRef saveInParent As Boolean) As Boolean
        'Establish whether it should go to the reference
        _useRef = (Not mdiDendro.refChain Is Nothing AndAlso Not mdiDendro.refChain.frm Is Nothing)

        'If we cancel this data, then restore the current -and
        'whereever we come from - ringchain to the original data

        myRingChain.frm.getCurrentDeTrend(_originalMsg)
        ' The reference is snapshotted only when both refChain and its form exist. The same
        ' _useRef decides later whether the reference is restored or updated.
        If _useRef Then
            mdiDendro.refChain.frm.getCurrentDeTrend(_originalMsgRef)
        End If
        _myRingChain = myRingChain

        ' The dialog edits a copy. _originalMsg stays untouched so that Cancel can restore it.
        _updatedMsg.copyFrom(_originalMsg)
        cancelled = True

        'Closes the setting parameters dialog - if set
        frmSetHeavyDetrend.Close()
        ' Escape also triggers cmdCancel, because cmdCancel is the form's CancelButton.
        Me.ShowDialog()

        If cancelled Then
            'if cancelled we want to reset the ringChain to
            'the original settings then - and the reference, if assigned
            'We do this by calling the apply command with two appropriate
            'settings: One for normalization; one for RW display

            _originalMsg.selectForNormalization = True
            ' Each apply call handles one target, chosen by selectForNormalization. The
            ' normalization detrending is restored first, then the display.
            myRingChain.frm.takeCareOfDeTrendApplyCommand(_originalMsg)
            ' The flag is left False, so _originalMsg ends in display mode.
            _originalMsg.selectForNormalization = False
            myRingChain.frm.takeCareOfDeTrendApplyCommand(_originalMsg)

            If _useRef Then
                'First the reference --> Take NO account of whether
                'to use this as a basis for normalization
                _originalMsgRef.selectForNormalization = True
                mdiDendro.refChain.frm.takeCareOfDeTrendApplyCommand(_originalMsgRef)
                _originalMsgRef.selectForNormalization = False

                'Then the Display
                mdiDendro.refChain.frm.takeCareOfDeTrendApplyCommand(_originalMsgRef)
            End If

        Else
            'Only save if the parent collection is SAVED! (in that way is can be reloaded together
            'wit the display in which the detrending is changed and Not just be in the resources
            'and ONLY if something has acutally been changed!
            If _parentExist Then
                Me.savedInParent = Me.chkSaveInParent.Checked
            End If
            ' The save is requested only when a loaded parent collection exists. On cancel the
            ' function returns False.
            saveInParent = _parentExist And savedInParent

            'Everything is then ready in _myRingChain
            getDetrendingData = True
        End If

        _myRingChain = Nothing
    End Function


    Private Sub showCorridorData()
        ' The original-method option applies only to the corridor detrender in display mode.
        chkUseOriginalMethod.Visible = (_selectedDetrender = eDETRENDED.eCORRIDORDETREND And Not selectForNormalization)
    End Sub


    Private Function parentCollectionExist() As Boolean
        If _myRingChain IsNot Nothing _
            AndAlso _myRingChain.openedFromCollection IsNot Nothing Then
            'The openedFrom collection must be related to a visible frm
            'and its correlation be related to the current sample/series ...
            With _myRingChain.openedFromCollection
                If .frm IsNot Nothing AndAlso .frm.formInfo IsNot Nothing _
                    AndAlso .frm.formInfo.IAmLoaded Then
                    ' Any failed check falls through and returns False.
                    Return Not (_myRingChain.openedFromMember Is Nothing)
                End If
            End With
        End If
    End Function


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        'We have to reset the calculations and make sure that the ringChain deTrendSerie is reset
        cancelled = True
        Me.Close()
    End Sub


    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' OK is refused while the original method is checked, and the dialog stays open.
        If Me.chkUseOriginalMethod.Checked Then
            MsgBox("You cannot use the original methods settings within CDendro." & vbNewLine & _
                   "It is only available here for demonstration!", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If takeCareOfData() Then
            ' This is stored before applying so that the next Load restores the checkbox.
            doUseForNormalization = chkUseForNormalization.Checked
            doApply()

            'mark corrQuality's as obsolete before saying that the form is OK!
            _myRingChain.frm.markCorrQualityDataAsObsolete()
            cancelled = False
            Me.Close()
        End If
    End Sub

    Private Function takeCareOfData() As Boolean
        _updatedMsg.useOldCorridorMethod = chkUseOriginalMethod.Checked

        ' An empty label means the default order, stored as -1. btnDefaultOrder produces it.
        If (lblOrder.Text = "") Then
            _updatedMsg.orderToUse = -1
            takeCareOfData = True
        Else
            ' Only a single digit, 0 to 9, is accepted. Anything else beeps, returns False and
            ' leaves orderToUse unchanged.
            If (lblOrder.Text.Length <> 1) OrElse (Not Mathlib.isDigit(lblOrder.Text)) Then
                Mathlib.BeepNow()
            Else
                _updatedMsg.orderToUse = CInt(lblOrder.Text)
                takeCareOfData = True
            End If
        End If
    End Function

    Private Function selectForNormalization() As Boolean
        Return rdForNormalization.Checked
    End Function

    Private Function doApply() As Boolean
        If Not iAmLoaded Then Exit Function

        Dim rwSelected As eDETRENDED = eDETRENDED.eNODETREND
        Dim normSelected As eDETRENDED = eDETRENDED.eNODETREND

        If takeCareOfData() Then
            If selectForNormalization() Then
                With _updatedMsg
                    .selectForNormalization = True
                    .detrendMethodForNormalization = _selectedDetrender
                End With
            Else
                ' With the curve shown, the method goes to detrendCurveToShow and
                ' detrendMethodForRW gets none. Without it, the method becomes detrendMethodForRW.
                If showDetrendingCurve() Then
                    normSelected = eDETRENDED.eNODETREND
                    rwSelected = _selectedDetrender
                Else
                    normSelected = _selectedDetrender
                    rwSelected = eDETRENDED.eNODETREND
                End If

                With _updatedMsg
                    .selectForNormalization = False
                    .detrendMethodForRW = normSelected
                    .detrendCurveToShow = rwSelected
                    .useOldCorridorMethod = chkUseOriginalMethod.Checked

                    'If we want to use the detrendForRW method, we set up similar
                    'things for the detrend for normalization for the same reasons
                    'as we did in the route above!
                    If chkUseForNormalization.Checked Then
                        .sameDeTrendForNormalization = True
                        ' Normalization follows whichever of the two fields holds the selected
                        ' method.
                        If .detrendCurveToShow <> eDETRENDED.eNODETREND Then
                            .detrendMethodForNormalization = .detrendCurveToShow
                        Else
                            .detrendMethodForNormalization = .detrendMethodForRW
                        End If
                    Else
                        .sameDeTrendForNormalization = False
                    End If
                End With
            End If

            'then we can do the apply command
            _myRingChain.frm.takeCareOfDeTrendApplyCommand(_updatedMsg)
            doApply = True
        End If
    End Function

    Private Sub applyToRefSamplex()
        mdiDendro.refChain.frm.takeCareOfDeTrendApplyCommand(_updatedMsg)
    End Sub

    Private Sub cmdUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUp.Click
        doStep(1)
    End Sub


    Private Sub cmdDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDown.Click
        doStep(-1)
    End Sub

    Private Sub doStep(ByVal incr As Integer)
        Dim i As Integer

        ' From the default (-1), Up gives 0. Down gives -2, which is out of range and ignored.
        takeCareOfData()
        i = _updatedMsg.orderToUse + incr
        ' This range matches the single-digit check in takeCareOfData.
        If i >= 0 And i <= 9 Then
            _updatedMsg.orderToUse = i
            lblOrder.Text = i.ToString
            doApply()
        End If
    End Sub

    Private Sub chkUseOriginalMethod_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseOriginalMethod.CheckedChanged
        doApply()
    End Sub

    Private Sub chkShowDetrendingCurve_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowDetrendingCurve.CheckedChanged
        doApply()
    End Sub


    Private Sub btnDefaultOrder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDefaultOrder.Click
        ' The label is only cleared here. The default order takes effect on the next apply or OK.
        lblOrder.Text = ""
    End Sub

    Private Sub chkSaveInParent_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSaveInParent.CheckedChanged
        'Can be used to specify that the parent collection should be saved!
        _updatedMsg.saveInParent = chkSaveInParent.Checked
    End Sub

    Private Sub rdForRWDisplay_CheckedChanged(sender As Object, e As EventArgs) Handles rdForRWDisplay.CheckedChanged
        If rdForRWDisplay.Checked Then
            showCorridorData()
            lblDetrendForRW.Visible = True
            lblDetrendForNorm.Visible = False

            ' During Load, Load checks the right radio button itself.
            If iAmLoaded Then
                If _updatedMsg.detrendCurveToShow <> eDETRENDED.eNODETREND Then
                    rdDetrend(_updatedMsg.detrendCurveToShow).Checked = True
                Else
                    rdDetrend(_updatedMsg.detrendMethodForRW).Checked = True
                End If
            End If

            showExtra(True)
        End If
    End Sub

    Private Sub rdForNormalization_CheckedChanged(sender As Object, e As EventArgs) Handles rdForNormalization.CheckedChanged
        If rdForNormalization.Checked Then
            lblDetrendForRW.Visible = False
            lblDetrendForNorm.Visible = True
            ' The enum value indexes rdDetrend directly.
            rdDetrend(_updatedMsg.detrendMethodForNormalization).Checked = True

            ' Normalization mode and the shared detrending checkbox are exclusive. Unchecking it
            ' here also fires its handler, which restores the original normalization detrending.
            If Me.chkUseForNormalization.Checked Then
                chkUseForNormalization.Checked = False
                MsgBox("CDendro has unchecked the checkbox 'Also use the detrending method above...'", MsgBoxStyle.OkOnly)
            End If
            showCorridorData()
            showExtra(False)
        End If
    End Sub

    Private Sub showExtra(ByVal doShow As Boolean)
        chkShowDetrendingCurve.Visible = doShow
        chkUseForNormalization.Visible = doShow
    End Sub

    Private Sub chkUseForNormalization_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseForNormalization.CheckedChanged
        _updatedMsg.sameDeTrendForNormalization = chkUseForNormalization.Checked
        lblDeTrendForNorm2.Visible = chkUseForNormalization.Checked

        If Not _updatedMsg.sameDeTrendForNormalization Then
            ' The original normalization detrending is put back on the sample. The flag is then
            ' reset so that a later Cancel still finds _originalMsg in display mode.
            _originalMsg.selectForNormalization = True
            _myRingChain.frm.takeCareOfDeTrendApplyCommand(_originalMsg)
            _originalMsg.selectForNormalization = False
        Else
            doApply()
        End If
    End Sub

    Private Sub btnApplyToRef_Click(sender As Object, e As EventArgs) Handles btnApplyToRef.Click
        If _useRef Then
            ' The reference has changed, so the sample's curves and correlations are recalculated.
            mdiDendro.refChain.frm.takeCareOfDeTrendApplyCommand(_updatedMsg)

            With _myRingChain.frm
                .doRefreshCurves(False)
                .Calc_Display_CorrCoff(False)
            End With
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles cmdSetHeavyDetrendParameters.Click
        frmSetHeavyDetrend.setHeavyDetrendParametersFromCurveDetrending()
    End Sub
End Class
