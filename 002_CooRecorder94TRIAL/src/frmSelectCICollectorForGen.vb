''' <summary>
''' Shows a modal dialog where the user picks one CI collector, or asks to run all of them, and
''' chooses which collectors show their data. selectCICollector resets state, builds one radio
''' button and one "Show data" checkbox for each collector in p_CICollector (indices 1 to
''' p_CICollectors), lays them out and shows the form. btnOK_Click records the checked collector and
''' the run-all flag. Only after OK are these copied to the ByRef arguments and the checkbox states
''' written back to showCIData. The control arrays persist between showings and only grow, and the
''' form's position is remembered through FormClosing and Load.
''' </summary>
Public Class frmSelectCICollectorForGen

    Private pressedOK As Boolean
    Private result As Boolean
    ''' <summary>
    ''' Set only by btnOK_Click, so it stays Nothing after Cancel or when run-all has cleared every
    ''' radio button.
    ''' </summary>
    Private choosenSelectedCICollector As CooRecorder94TRIAL.CICollector
    Private _runAllEnabled As Boolean

    Private rdButtons() As RadioButton
    Private chkBoxes() As CheckBox

    ''' <summary>
    ''' Position saved on closing and reused on the next Load; zero is treated as not yet saved.
    ''' </summary>
    Private goodXPos As Integer
    Private goodYPos As Integer

    ''' <summary>
    ''' Keeps the frame-display handler from writing the parameter when selectCICollector sets the
    ''' checkbox before the first Load; on later showings the handler's old-value comparison
    ''' prevents a redundant write.
    ''' </summary>
    Private IAmLoaded As Boolean = False


    Public Function selectCICollector(ByRef selectedCICollector As CooRecorder94TRIAL.CICollector, ByRef runAllEnabled As Boolean) As Boolean

        pressedOK = False
        result = False
        selectedCICollector = Nothing
        choosenSelectedCICollector = Nothing
        _runAllEnabled = False

        If calibrationLookup._calibrationHolder.calibrationActiveForSomeColor Then
            Me.lblCalibratedOrNot.Text = "Creating CALIBRATED CI values!"
        Else
            Me.lblCalibratedOrNot.Text = "Creating CI values WITHOUT calibration!"
        End If

        ' Order matters: controls must exist before layout, and the enabled state set by
        ' arrangeControls is what seeSomeRdButtonChecked reads to pick a default radio and
        ' override the checkbox states from enableCheckboxes.
        makeRadioButtonsAndCheckboxes()
        arrangeControls()
        enableCheckboxes()

        btnOK.Enabled = seeSomeRdButtonChecked()

        chkColorChannelFrameDisplay.Checked = p_CIFrameDisplay
        chkRunAllCICollectors.Checked = False

        ' Blocks until the form closes; the outcome is read back from the fields set by the button
        ' handlers.
        Me.ShowDialog()

        ' On Cancel pressedOK stays False, so the function returns False and selectedCICollector
        ' stays Nothing.
        If pressedOK And (choosenSelectedCICollector IsNot Nothing Or _runAllEnabled) Then
            selectedCICollector = choosenSelectedCICollector
            runAllEnabled = _runAllEnabled
            result = True

            ' Only enabled collectors get their showCIData updated; disabled ones keep their
            ' previous value.
            For ii = 1 To p_CICollectors
                If rdButtons(ii).Enabled Then
                    p_CICollector(ii).showCIData = chkBoxes(ii).Checked
                End If
            Next
        End If
        Return result
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        For ii = 1 To p_CICollectors
            If rdButtons(ii).Checked Then
                choosenSelectedCICollector = p_CICollector(ii)
                Exit For
            End If
        Next

        pressedOK = True
        _runAllEnabled = chkRunAllCICollectors.Checked
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmSelectCICollector_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        goodXPos = Me.Left
        goodYPos = Me.Top
    End Sub

    Private Sub frmSelectCICollector_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The default is a third of the main form's width and height.
        If goodXPos = 0 Or goodYPos = 0 Then
            goodXPos = isFrmMain.Width \ 3
            goodYPos = isFrmMain.Height \ 3
        End If
        Me.Left = goodXPos
        Me.Top = goodYPos

        IAmLoaded = True
    End Sub

    Private Sub frmSelectCICollector_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the two buttons right-aligned as the form is resized, never closer than 10 pixels
        ' to the left edge.
        btnCancel.Left = Math.Max(Me.Width - btnCancel.Width - 20, 10)
        btnOK.Left = Math.Max(btnCancel.Left - btnOK.Width - 10, 10)
        btnOK.Top = btnCancel.Top
    End Sub

    Private Sub makeRadioButtonsAndCheckboxes()
        ' Index 0 is unused, so arrays hold p_CICollectors + 1 entries. With 3 collectors, then 5,
        ' the arrays grow from length 4 to 6 and only slots 4 and 5 get new controls; a later call
        ' with 2 keeps length 6 and arrangeControls hides slots 3 to 5.
        If rdButtons Is Nothing OrElse p_CICollectors > rdButtons.Length - 1 Then
            If rdButtons Is Nothing Then
                ReDim rdButtons(p_CICollectors)
                ReDim chkBoxes(p_CICollectors)
            Else
                ReDim Preserve rdButtons(p_CICollectors)
                ReDim Preserve chkBoxes(p_CICollectors)

            End If
            For ii = 1 To p_CICollectors
                If rdButtons(ii) Is Nothing Then
                    rdButtons(ii) = New RadioButton
                    Me.Controls.Add(rdButtons(ii))
                    ' Only radio buttons get a handler; the checkboxes are read when the dialog
                    ' returns.
                    AddHandler rdButtons(ii).CheckedChanged, AddressOf radioButtonCheckChanged
                    chkBoxes(ii) = New CheckBox
                    Me.Controls.Add(chkBoxes(ii))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Ensures an enabled radio is checked, returning False only when no collector is enabled,
    ''' which disables OK. With collector 1 disabled and 2 and 3 enabled but unchecked, radio 2 is
    ''' checked and its box ticked.
    ''' </summary>
    Private Function seeSomeRdButtonChecked() As Boolean
        Dim firstEnabled As Integer = 0
        Dim result As Boolean = False

        For ii = 1 To p_CICollectors
            With rdButtons(ii)
                If .Enabled Then
                    If firstEnabled = 0 Then firstEnabled = ii
                    If .Checked Then
                        result = True
                        chkBoxes(ii).Checked = True
                        chkBoxes(ii).Enabled = True
                    End If
                End If
            End With
        Next
        If result = False And firstEnabled > 0 Then
            rdButtons(firstEnabled).Checked = True
            chkBoxes(firstEnabled).Checked = True
            result = True
        End If

        Return result
    End Function

    Private Sub arrangeControls()
        ' y advances 16 pixels after each radio and 25 after each checkbox; x tracks the widest
        ' control plus a 20-pixel margin and sets the form width.
        Dim y As Integer = Me.chkColorChannelFrameDisplay.Top + 35
        Dim x As Integer = Me.chkColorChannelFrameDisplay.Left + Me.chkColorChannelFrameDisplay.Width + 20
        Dim theCICollector As CICollector
        For ii = 1 To p_CICollectors
            theCICollector = p_CICollector(ii)

            With rdButtons(ii)
                .Visible = True
                .Tag = ii.ToString
                .Text = theCICollector.collectorNumber.ToString + " " + theCICollector.comment
                If theCICollector.writeDeltaCI Then .Text += " (With a request for ""Write delta CI"")"
                .Left = 35
                .Top = y
                y += 16
                .Enabled = theCICollector.collectorEnabled
                .AutoSize = True
                x = Math.Max(x, .Left + .Width + 20)
                .Visible = True
            End With

            With chkBoxes(ii)
                .Visible = True
                .Tag = ii.ToString
                .Text = "Show data"
                .Left = 55
                .Top = y
                y += 25
                .AutoSize = True
                x = Math.Max(x, .Left + .Width + 20)
                .Visible = True
            End With
        Next
        For ii = p_CICollectors + 1 To rdButtons.Length - 1
            rdButtons(ii).Visible = False
            chkBoxes(ii).Visible = False
        Next

        y += 10
        chkRunAllCICollectors.Top = y
        y += 25
        chkRunAllCICollectors.Left = 35
        With chkRunAllCICollectors
            .Left = 35
            x = Math.Max(x, .Left + .Width + 20)
        End With

        With Me.btnCancel
            .Top = y + 5
            .Left = x - .Width - 20
        End With
        With Me.btnOK
            .Top = btnCancel.Top
            .Left = btnCancel.Left - .Width - 10
        End With
        ' The form ends 65 pixels below the buttons and is at least 200 pixels wide.
        Me.Height = btnCancel.Top + 65
        Me.Width = Math.Max(200, x)

    End Sub

    Private Sub enableCheckboxes()
        Dim theCICollector As CICollector
        For ii = 1 To p_CICollectors
            theCICollector = p_CICollector(ii)
            With chkBoxes(ii)
                ' A checkbox is usable only for an enabled collector that already has CI data or
                ' when run-all is ticked; its tick is restored from showCIData.
                .Enabled = theCICollector.collectorEnabled And (theCICollector.CIDatas > 0 Or chkRunAllCICollectors.Checked)
                .Checked = p_CICollector(ii).showCIData
            End With
        Next
    End Sub

    Private Sub chkColorChannelFrameDisplay_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkColorChannelFrameDisplay.CheckedChanged
        If Not IAmLoaded Then Exit Sub
        Dim oldState As Boolean = p_CIFrameDisplay
        p_CIFrameDisplay = chkColorChannelFrameDisplay.Checked
        If p_CIFrameDisplay <> oldState Then
            ' Stored as "T" or "F", and only when the value actually changed.
            setParameter(pNameT.eCIFRAMEDISPLAY, CStr(IIf(p_CIFrameDisplay, "T", "F")), True)
        End If
    End Sub

    Private Sub radioButtonCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' While run-all is ticked, radio changes, including the clearing done by the run-all
        ' handler, leave the checkboxes alone.
        If chkRunAllCICollectors.Checked Then Exit Sub
        Dim rdButton As RadioButton = DirectCast(sender, RadioButton)
        Dim number As Integer = CInt(rdButton.Tag)
        If rdButton.Checked Then
            Me.chkBoxes(number).Enabled = True
            Me.chkBoxes(number).Checked = True
        Else
            ' A collector that already has data keeps its checkbox when deselected; one without
            ' data has it cleared and disabled.
            If p_CICollector(number).CIDatas = 0 Then
                With Me.chkBoxes(number)
                    .Checked = False
                    .Enabled = False
                End With
            End If
        End If

    End Sub

    Private Sub chkRunAllCICollectors_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRunAllCICollectors.CheckedChanged
        Dim runAllStatus As Boolean = DirectCast(sender, CheckBox).Checked
        chkColorChannelFrameDisplay.Enabled = Not runAllStatus
        Call enableCheckboxes()
        ' Run-all clears every radio, so OK then returns no single collector; unticking it lets
        ' seeSomeRdButtonChecked re-check the first enabled one.
        If runAllStatus Then
            For ii = 1 To p_CICollectors
                rdButtons(ii).Checked = False
            Next
        Else
            Call seeSomeRdButtonChecked()
        End If
    End Sub


End Class
