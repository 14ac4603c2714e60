' Lets the user edit the matching, block, sorting and peak-cutoff settings in a modal dialog, and
' loads and saves those settings through the parameters store. chgAlgoritms copies the global p_
' settings into this form's private fields and shows the dialog. Load builds the sort-by group
' from the selector list, and updFields pushes the fields into the controls. The Validating
' handlers and the OK-time validators write user input back into the fields, and OK copies them to
' the globals, saves them and refreshes the sample windows. Per-selector display choices travel as
' one string of three T/F words, one character per selector index.
Option Explicit On


Friend Class frmAlgoritm
    Inherits System.Windows.Forms.Form

    Private minOverlap As Integer
    Private matchingsToDisplay As Integer
    ''' <summary>
    ''' Block length used for collection testing; the text box accepts 10 or more and falls back to
    ''' collec_BlockLngConst (80) on non-numeric input.
    ''' </summary>
    Private collec_BlockLng As Integer
    Private collec_BlockDist As Integer
    Private CCBNDIFF As Single
    Private sortBy As sortByT = treelib.p_sortBy
    ''' <summary>
    ''' Three T/F words: display Corr, display TTest, then sort by TTest. Character ix+1 of each
    ''' word belongs to selector ix; for example "TF FF FF" displays Corr only for selector 0.
    ''' </summary>
    Private _selectorDisplaySettings As String
    ''' <summary>
    ''' Snapshot taken on Load so that chgAlgoritms can restore the display string after Cancel,
    ''' because copyFromActualSettings does not reload it.
    ''' </summary>
    Private _selectorDisplaySettings_OLD As String
    Private corrStdDevEnable As Boolean = False
    Private corrStdDevBlockLng As Integer = 30
    Private corrStdDevBlockDist As Integer = 10
    Private stdDevCutoffPeaks As Double = 2.6
    Private offsetToAsDated_Enabled As Boolean = False
    Private offsetToAsDated_Lookfor As String = ""

    ''' <summary>
    ''' Set on Load and cleared on FormClosed; rd_CheckedChanged warns and marks quality data
    ''' obsolete only while this is True.
    ''' </summary>
    Public IAmLoaded As Boolean = False

    Const matchingsToDisplayConst As Integer = 9
    Const collec_BlockLngConst As Integer = 80
    Const collec_BlockDistConst As Integer = 20
    ''' <summary>
    ''' Set only by doCancel and reset on each Load; chgAlgoritms reads it after ShowDialog returns.
    ''' </summary>
    Private cancelled As Boolean
    Private disableCHKSettings As Boolean = False
    ''' <summary>
    ''' True only after set_Defaults; copyToActualSettings then zeroes p_acceptDistance.
    ''' copyFromActualSettings clears it for each new dialog session.
    ''' </summary>
    Private resetAcceptDistance As Boolean = False

    ''' <summary>
    ''' Maps a vertical row in the sort-by group to a selector index, so the selectors are shown in
    ''' a chosen order rather than by index. Both arrays have 13 slots, for rows 0 to 12.
    ''' </summary>
    Private _toolAtThisPosition(12) As Integer
    ''' <summary>
    ''' Extra pixels added above a row before its radio button is placed, grouping the rows
    ''' visually.
    ''' </summary>
    Private spaceAtThisPosition(12) As Integer

    ''' <summary>
    ''' The p_minOverlap value at dialog open, compared on apply to decide whether quality data must
    ''' be marked obsolete.
    ''' </summary>
    Private OLD_p_minoverlap As Integer
    Private warnedForTooLongBlock As Boolean = False


    ''' <summary>
    ''' Per selector index, True if either display checkbox was checked when the dialog loaded; OK
    ''' uses it to find selectors that were newly switched on.
    ''' </summary>
    Private availableArrays() As Boolean

    ''' <summary>
    ''' These arrays are indexed by selector index, not by row. Slots of selectors that may not sort
    ''' by TTest stay Nothing in sortByTTestCheckboxes and displayTTestCheckboxes.
    ''' </summary>
    Private radioButtons() As RadioButton
    Private displayCorrCheckboxes() As CheckBox
    Private displayTTestCheckboxes() As CheckBox
    Private sortByTTestCheckboxes() As CheckBox

    ''' <summary>
    ''' Fills the row order before the sort-by box is built. Rows 0 to 12 get selectors
    ''' 1,3,4,5,11,2,0,6,9,8,10,7,12, with a 15-pixel gap before rows 5, 8 and 11; for example,
    ''' toolAtThisPosition(5) returns 2, and selector 2 appears after that gap.
    ''' </summary>
    Public Sub setUpVerticalOrder()
        Dim ix As Integer = 0

        _toolAtThisPosition(0) = 1
        ix += 1
        _toolAtThisPosition(ix) = 3
        ix += 1
        _toolAtThisPosition(ix) = 4
        ix += 1
        _toolAtThisPosition(ix) = 5
        ix += 1
        _toolAtThisPosition(ix) = 11

        ix += 1
        spaceAtThisPosition(ix) = 15
        _toolAtThisPosition(ix) = 2
        ix += 1
        _toolAtThisPosition(ix) = 0

        ix += 1
        spaceAtThisPosition(ix) = 0
        _toolAtThisPosition(ix) = 6

        ix += 1
        spaceAtThisPosition(ix) = 15
        _toolAtThisPosition(ix) = 9
        ix += 1
        _toolAtThisPosition(ix) = 8
        ix += 1
        _toolAtThisPosition(ix) = 10

        ix += 1
        spaceAtThisPosition(ix) = 15
        _toolAtThisPosition(ix) = 7
        ix += 1
        _toolAtThisPosition(ix) = 12

        ix += 1
    End Sub

    ''' <summary>
    ''' Returns the selector shown at a given row. The position must be 0 to 12, or the array access
    ''' throws.
    ''' </summary>
    Public Function toolAtThisPosition(ByVal position As Integer) As Integer
        toolAtThisPosition = _toolAtThisPosition(position)
    End Function

    Private Sub cmdDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefault.Click
        set_Defaults(False)
        updFields()
    End Sub

    Private Sub cmdSmallDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSmallDefault.Click
        set_Defaults(True)
        updFields()
    End Sub

    ''' <summary>
    ''' Resets only this form's fields, not the globals, so the defaults take effect only when OK
    ''' applies them. setSmall picks the shorter set of displayed selectors. The look-for text of
    ''' the offset option is left as it is.
    ''' </summary>
    Public Sub set_Defaults(ByVal setSmall As Boolean)
        On Error GoTo L0
        minOverlap = 50
        matchingsToDisplay = matchingsToDisplayConst
        collec_BlockLng = collec_BlockLngConst
        collec_BlockDist = collec_BlockDistConst
        CCBNDIFF = 0
        ' Marks the accept distance for zeroing when the settings are applied.
        resetAcceptDistance = True
        _selectorDisplaySettings = selectorDisplaySettingsDefault(setSmall)
        sortBy = p_SORTBYDEFAULT
        corrStdDevEnable = False
        corrStdDevBlockLng = 30
        corrStdDevBlockDist = 10
        stdDevCutoffPeaks = 2.6
        offsetToAsDated_Enabled = False
        Exit Sub
L0:
        MsgBox("CDendro error, set_Defaults: " & Err.Description)
        disableCHKSettings = False
    End Sub


    ''' <summary>
    ''' Reads each stored parameter and writes the valid ones straight into the global p_ settings,
    ''' leaving a global unchanged when its stored text is empty or not numeric. Any runtime error
    ''' jumps to L0, so the parameters after the failing one are not read.
    ''' </summary>
    Public Sub pickupParameters()
        On Error GoTo L0
        Dim param As String, ix As Integer

        param = parameters.getParameter(pNameT.eMINOVERLAP)
        If isDigits(param) Then parameters.p_minOverlap = CInt(param)

        param = parameters.getParameter(pNameT.COLLECBLOCKLNG)
        If isDigit(param) Then parameters.p_collec_BlockLng = CInt(param)

        param = parameters.getParameter(pNameT.COLLECBLOCKDIST)
        If isDigit(param) Then parameters.p_collec_BlockDist = CInt(param)

        param = parameters.getParameter(pNameT.eCORRSTDDEVENABLE)
        If param <> "" Then
            ' Any stored text other than "T" turns the option off.
            parameters.p_corrStdDevEnable = param = "T"
        End If

        param = parameters.getParameter(pNameT.eCORRSTDDEVBLOCKLNG)
        If param <> "" Then
            If isDigits(param) Then
                parameters.p_corrStdDevBlockLng = CInt(param)
            End If
        End If

        param = parameters.getParameter(pNameT.eCORRSTDDEVBLOCKDIST)
        If param <> "" Then
            If isDigits(param) Then
                parameters.p_corrStdDevBlockDist = CInt(param)
            End If
        End If

        param = parameters.getParameter(pNameT.eSTDDEVCUTOFFPEAKS)
        If param <> "" Then
            If aNumber(param) Then parameters.p_stdDevCutoffPeaks = CVal(param)
        End If

        param = parameters.getParameter(pNameT.eMATCHINGSTODISPLAY)
        If param <> "" Then
            If isDigits(param) Then
                parameters.p_matchingsToDisplay = CInt(param)
            Else
                ' A stored value that is not all digits falls back to the constant 9 instead of
                ' being ignored.
                parameters.p_matchingsToDisplay = matchingsToDisplayConst
            End If
        End If

        param = parameters.getParameter(pNameT.eOFFSETTOASDATEDENABLED)
        If param <> "" Then
            parameters.p_offsetToAsDated_Enabled = param = "T"
        End If

        param = parameters.getParameter(pNameT.eOFFSETTOASDATEDLOOKFOR)
        If param <> "" Then parameters.p_offsetToAsDated_LookFor = param

        param = parameters.getParameter(pNameT.eSELECTORDISPLAYSETTINGS)
        If Len(param) > 0 Then
            _selectorDisplaySettings = param
            ' Applies the stored string to the global selectors at once, not only to this form's
            ' copy.
            exportSelectorDisplaySettings(param)
        End If

        param = parameters.getParameter(pNameT.eSORTBY)
        If param <> "" Then
            param = UCase(param)
            ' Matches the stored selector name case-insensitively against each selector; the index
            ' of the first match becomes the sort order. An unknown name leaves p_sortBy
            ' unchanged.
            For ix = 0 To p_maxSelectorIndex
                If UCase(selectorsGlobal(ix).name) = param Then
                    p_sortBy = CType(ix, treelib.sortByT)
                    Exit For
                End If
            Next
        End If

        param = parameters.getParameter(pNameT.eCOORECORDEREXEFILE)
        If param <> "" Then
            ' The executable path is kept only if the file exists and the license has been
            ' accepted; otherwise the stored value is cleared, and the final True argument is
            ' passed with that write.
            If Not lookfile(param) Then param = ""
            If Not paramFileAdmin.hasAcceptedLicense Then param = ""
            If param = "" Then
                parameters.setParameter(pNameT.eCOORECORDEREXEFILE, "", True)
            Else
                mdiDendro.p_CooRecorderExeFileName = param
            End If

        End If

L0:
    End Sub

    Private Sub frmAlgoritm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        IAmLoaded = False
    End Sub

    Public Sub setToolTips(ByVal toolTipTxt As String)
        ToolTip1.SetToolTip(Me.lblCutoffPeak1, toolTipTxt)
        ToolTip1.SetToolTip(Me.lblCutoffPeak2, toolTipTxt)
        ToolTip1.SetToolTip(Me.txtCutoffPeak, toolTipTxt)
    End Sub


    Private Sub frmAlgoritm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        cancelled = False
        makeSortbyBox()

        ' The dialog is sized around the dynamically built sort-by group, using
        ' collec_BlockDistConst (20) as a right-hand margin in pixels.
        Me.Width = grpSortBy.Left + grpSortBy.Width + collec_BlockDistConst

        panelOK.Left = Me.Width - panelOK.Width - 15
        ' The OK panel sits 5 pixels below whichever of the two group boxes reaches lower.
        panelOK.Top = Math.Max(grpSettings.Top + grpSettings.Height, grpSortBy.Top + grpSortBy.Height) + 5

        Me.Height = panelOK.Top + panelOK.Height + 30
        _selectorDisplaySettings_OLD = _selectorDisplaySettings

        updFields()

        ' Vertically centred in the main window and placed a third of the way across; Math.Max
        ' keeps it from going off-screen to the top or left.
        Me.Top = Math.Max((mdiDendro.Height - Me.Height) / 2, 0)
        Me.Left = Math.Max((mdiDendro.Width - Me.Width) / 3, 0)
        ' Called after updFields so the snapshot reflects the checkboxes as they look when the
        ' dialog opens.
        saveInfoOnAvailableArrays()

        IAmLoaded = True

    End Sub

    ''' <summary>
    ''' Integer fields are assigned to Text through implicit conversion. The sort-by box is
    ''' refreshed from the current display string, and the cutoff is shown rounded to one decimal.
    ''' </summary>
    Private Sub updFields()
        txtOverlap.Text = minOverlap
        txtMatchingsToDisplay.Text = matchingsToDisplay
        txtBlockLng.Text = collec_BlockLng
        txtBlockDist.Text = collec_BlockDist

        chkCorrStdDevEnable.Checked = corrStdDevEnable
        txtCorrStdDevBlockLng.Text = corrStdDevBlockLng.ToString
        txtCorrStdDevBlockDist.Text = corrStdDevBlockDist.ToString

        chkOffsetToAsDatedEnabled.Checked = offsetToAsDated_Enabled
        txtOffsetToAsDatedLookFor.Text = offsetToAsDated_Lookfor

        updateSortbyBox(sortBy, _selectorDisplaySettings)

        txtCutoffPeak.Text = CRound(stdDevCutoffPeaks, 1)

    End Sub

    ''' <summary>
    ''' Entry point for editing: loads the globals into the fields and blocks until the dialog
    ''' closes. The globals change only if OK succeeds, in applySettings.
    ''' </summary>
    Public Sub chgAlgoritms()
        copyFromActualSettings()
        Me.ShowDialog()
        ' The other fields need no restoring, because the next call copies them from the globals
        ' again.
        If cancelled Then
            _selectorDisplaySettings = _selectorDisplaySettings_OLD
        End If

    End Sub

    Private Sub copyFromActualSettings()
        minOverlap = p_minOverlap
        OLD_p_minoverlap = p_minOverlap
        matchingsToDisplay = p_matchingsToDisplay
        collec_BlockLng = p_collec_BlockLng
        collec_BlockDist = p_collec_BlockDist
        corrStdDevEnable = p_corrStdDevEnable
        corrStdDevBlockLng = p_corrStdDevBlockLng
        corrStdDevBlockDist = p_corrStdDevBlockDist
        stdDevCutoffPeaks = p_stdDevCutoffPeaks
        offsetToAsDated_Enabled = p_offsetToAsDated_Enabled
        offsetToAsDated_Lookfor = p_offsetToAsDated_LookFor
        CCBNDIFF = p_CCBNDIFF
        sortBy = p_sortBy
        resetAcceptDistance = False

    End Sub

    ''' <summary>
    ''' Publishes the form fields to the global settings and then to the global selectors via
    ''' exportSelectorDisplaySettings. The selector export is skipped when an earlier step raises an
    ''' error, which is reported in a message box.
    ''' </summary>
    Public Sub copyToActualSettings()
        On Error GoTo L0

        p_minOverlap = minOverlap
        ' A changed minimum overlap makes previously computed quality data invalid.
        If OLD_p_minoverlap <> p_minOverlap Then
            mdiDendro.markQualityDataAsObsolete()
        End If
        p_corrStdDevEnable = corrStdDevEnable
        p_corrStdDevBlockLng = corrStdDevBlockLng
        p_corrStdDevBlockDist = corrStdDevBlockDist
        p_offsetToAsDated_Enabled = offsetToAsDated_Enabled
        p_offsetToAsDated_LookFor = offsetToAsDated_Lookfor

        p_matchingsToDisplay = matchingsToDisplay
        p_collec_BlockLng = collec_BlockLng
        p_collec_BlockDist = collec_BlockDist
        p_CCBNDIFF = CCBNDIFF
        If resetAcceptDistance Then p_acceptDistance = 0
        p_sortBy = sortBy
        p_stdDevCutoffPeaks = stdDevCutoffPeaks
        exportSelectorDisplaySettings(_selectorDisplaySettings)
        Exit Sub
L0:
        MsgBox("CDendro error, copyToActualSEttings: " & Err.Description)
    End Sub

    ''' <summary>
    ''' Accepts whole numbers of 1 or more. Non-numeric text is replaced by 20 and the value is
    ''' refused; text below 1 becomes "1" and is refused too, so the user must leave the box again
    ''' to accept it. CInt rounds, so "2.6" is stored as 3.
    ''' </summary>
    Private Sub txtBlockDist_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtBlockDist.Validating

        Dim Cancel As Boolean = eventArgs.Cancel
        Dim newU As Double, s As String
        Dim actVal As Integer

        s = txtBlockDist.Text
        If aNumber(s) Then
            ' CInt uses banker's rounding: "2.5" gives 2 and "3.5" gives 4.
            newU = CInt(s)

            actVal = newU
            If actVal < 1 Then
                newU = 1
                Cancel = True
            End If

        Else
            Cancel = True
            newU = collec_BlockDistConst
        End If

        If Cancel Then
            txtBlockDist.Text = CStr(newU)
            BeepNow()
        Else
            collec_BlockDist = newU
        End If

        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Same pattern as the block distance: below 10 the text is reset to "10" and refused, and
    ''' non-numeric text is reset to 80. Values over 1000 are accepted but warned about.
    ''' </summary>
    Private Sub txtBlockLng_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtBlockLng.Validating

        Dim Cancel As Boolean = eventArgs.Cancel

        Dim iDum As Double, s As String
        Dim dblVal As Integer

        s = txtBlockLng.Text
        If aNumber(s) Then
            iDum = CInt(s)

            dblVal = iDum
            If dblVal < 10 Then
                iDum = 10
                Cancel = True
            End If
            ' The flag limits this warning to once per form instance, not per session.
            If dblVal > 1000 And Not warnedForTooLongBlock Then
                MsgBox("WARNING:" & vbCrLf & _
                    "For reasonable testing the blocklength should not be higher than 1000 years!" & _
                    "This warning will not be shown again!")
                warnedForTooLongBlock = True
            End If

        Else
            Cancel = True
            iDum = collec_BlockLngConst
        End If

        If Cancel Then
            txtBlockLng.Text = CStr(iDum)
            BeepNow()
        Else
            collec_BlockLng = iDum
        End If

        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Digits only. From 3 to 29 it warns but accepts. Below 3 it forces 3 and accepts without
    ''' cancelling, so "1" ends up stored as 3. Non-digit text is replaced by "50" and refused,
    ''' leaving minOverlap unchanged.
    ''' </summary>
    Private Sub txtOverlap_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtOverlap.Validating
        Dim Cancel As Boolean = eventArgs.Cancel

        Dim iDum As Double, s As String
        Dim dblVal As Integer

        s = txtOverlap.Text
        If isDigits(s) Then
            iDum = CInt(s)

            dblVal = iDum
            If dblVal >= 3 And dblVal < 30 Then
                MsgBox("Warning: It is usually nonsense to use an overlap below 30" & vbCrLf & _
                "For testing or for special analysis you may use an overlap as low as 3.")
            End If
            If dblVal < 3 Then
                txtOverlap.Text = "3"
                iDum = 3
                MsgBox("It is probably nonsense to use an overlap below 3" & vbCrLf & _
                "For testing or for special analysis you may use an overlap as low as 3.")
            End If

        Else
            Cancel = True
            txtOverlap.Text = CStr(50)
        End If

        If Not Cancel Then
            minOverlap = iDum
        End If

        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Runs at OK time, because these three controls have no Validating handlers here. It stops at
    ''' the first bad value after correcting the text and focusing it, so OK must be pressed again.
    ''' Values checked before the failure are already written to the fields. The limits are block
    ''' length at least 5, distance at least 1, and cutoff from 2 to 10.
    ''' </summary>
    Private Function validateCorrStdDevSettings() As Boolean
        Dim ix As Integer = 0

        corrStdDevEnable = chkCorrStdDevEnable.Checked
        If isDigits(txtCorrStdDevBlockLng.Text) Then
            ix = CInt(txtCorrStdDevBlockLng.Text)
            If ix < 5 Then
                txtCorrStdDevBlockLng.Text = "5"
                txtCorrStdDevBlockLng.Focus()
                Beep()
                Return False
            Else
                corrStdDevBlockLng = ix
            End If
        Else
            txtCorrStdDevBlockLng.Text = 30.ToString
            txtCorrStdDevBlockLng.Focus()
            Beep()
            Return False
        End If
        If isDigits(txtCorrStdDevBlockDist.Text) Then
            ix = CInt(txtCorrStdDevBlockDist.Text)
            If ix < 1 Then
                txtCorrStdDevBlockDist.Text = "1"
                txtCorrStdDevBlockDist.Focus()
                Beep()
                Return False
            Else
                corrStdDevBlockDist = ix
            End If
        Else
            txtCorrStdDevBlockDist.Text = 10.ToString
            txtCorrStdDevBlockDist.Focus()
            Beep()
            Return False
        End If
        Dim sngDum As Double
        If aNumber(txtCutoffPeak.Text) Then
            sngDum = CVal(txtCutoffPeak.Text)
            ' For example, "12" becomes "10.0" and "1.5" becomes "2.0", and in both cases the
            ' value is refused.
            If sngDum < 2 Then
                txtCutoffPeak.Text = "2.0"
                txtCutoffPeak.Focus()
                Beep()
                Return False
            ElseIf sngDum > 10 Then
                txtCutoffPeak.Text = "10.0"
                txtCutoffPeak.Focus()
                Beep()
                Return False
            Else
                stdDevCutoffPeaks = sngDum
            End If
        Else
            txtCutoffPeak.Text = CRound(2.6, 1)
            txtCutoffPeak.Focus()
            Beep()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Blank text is accepted and clears the look-for value. Otherwise the text is split into words
    ''' with getword, which advances ix, and each word must pass both aNumber and isDigits. A
    ''' decimal word such as "1.5" is therefore refused, while "3 12" is accepted.
    ''' </summary>
    Private Function validateOffsetToAsDatedSettings() As Boolean
        offsetToAsDated_Enabled = chkOffsetToAsDatedEnabled.Checked
        Dim s As String = Trim(txtOffsetToAsDatedLookFor.Text)
        If s = "" Then
            offsetToAsDated_Lookfor = ""
            Return True
        End If
        Dim word As String = ""
        Dim ix As Integer = 1
        Do While ix <= s.Length
            word = getword(s, ix)
            If Not aNumber(word) Or Not isDigits(word) Then
                txtOffsetToAsDatedLookFor.Focus()
                Beep()
                Return False
            End If
        Loop
        offsetToAsDated_Lookfor = s
        Return True
    End Function

    ''' <summary>
    ''' Accepts 5 to 60 silently. Below 5 it warns and raises the value to at least 2 but still
    ''' accepts it, so "3" stays 3 and "1" becomes 2. Above 60 it shows "60" and refuses. Non-digit
    ''' text restores the last accepted value and refuses.
    ''' </summary>
    Private Sub txtMatchingsToDisplay_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMatchingsToDisplay.Validating
        Dim Cancel As Boolean = eventArgs.Cancel

        Dim iDum As Double, s As String

        s = txtMatchingsToDisplay.Text
        If isDigits(s) Then
            iDum = CInt(s)

            If iDum < 5 Then
                MsgBox("Number of best matchings to display should best not be " & _
                        "set below 5!")
                iDum = Math.Max(iDum, 2)
                Me.txtMatchingsToDisplay.Text = CStr(iDum)
            ElseIf iDum > 60 Then
                MsgBox("Number of best matchings to display should best be " & _
                    "set in the range 5-60")
                txtMatchingsToDisplay.Text = "60"
                Cancel = True
            End If

        Else
            Cancel = True
            txtMatchingsToDisplay.Text = CStr(matchingsToDisplay)
        End If

        If Not Cancel Then
            matchingsToDisplay = iDum
        End If

        eventArgs.Cancel = Cancel

    End Sub

    ''' <summary>
    ''' Returns False only if the user cancels the peak-cutoff warning, before anything has been
    ''' copied. The order matters: the box settings must be picked up before copyToActualSettings
    ''' exports them, saveSettings reads the globals just set, and the norm type is reinitialized
    ''' from the final globals.
    ''' </summary>
    Private Function applySettings() As Boolean

        If p_stdDevCutoffPeaks <> stdDevCutoffPeaks Then
            If mdiDendro.someOpenSampleWindows Then
                Dim res As MsgBoxResult
                res = MsgBox("You have to close and reopen all your sample " & _
                                "windows before the change of peak cutoff level " & _
                                "takes effect!", MsgBoxStyle.OkCancel, "WARNING:")
                If res = MsgBoxResult.Cancel Then Return False
            End If
        End If

        pickupSortByBoxSettings()
        copyToActualSettings()
        saveSettings()
        treelib.initNormType()

        applySettings = True
    End Function

    ''' <summary>
    ''' Writes each global setting back to the parameters store. Only the last call passes True. The
    ''' cutoff is stored rounded to one decimal. An error ends the method silently at L0, skipping
    ''' the remaining writes.
    ''' </summary>
    Private Sub saveSettings()
        On Error GoTo L0

        parameters.setParameter(pNameT.eMINOVERLAP, p_minOverlap.ToString, False)
        parameters.setParameter(pNameT.COLLECBLOCKLNG, p_collec_BlockLng.ToString, False)
        parameters.setParameter(pNameT.COLLECBLOCKDIST, p_collec_BlockDist.ToString, False)
        parameters.setParameter(pNameT.eMATCHINGSTODISPLAY, p_matchingsToDisplay.ToString, False)
        parameters.setParameter(pNameT.eSELECTORDISPLAYSETTINGS, _selectorDisplaySettings, False)
        parameters.setParameter(pNameT.eSORTBY, selectorsGlobal(p_sortBy).name, False)
        parameters.setParameter(pNameT.eCORRSTDDEVENABLE, IIf(p_corrStdDevEnable, "T", "F").ToString, False)
        parameters.setParameter(pNameT.eCORRSTDDEVBLOCKLNG, p_corrStdDevBlockLng.ToString, False)
        parameters.setParameter(pNameT.eCORRSTDDEVBLOCKDIST, p_corrStdDevBlockDist.ToString, False)
        parameters.setParameter(pNameT.eSTDDEVCUTOFFPEAKS, CRound(p_stdDevCutoffPeaks, 1), False)
        parameters.setParameter(pNameT.eOFFSETTOASDATEDENABLED, IIf(p_offsetToAsDated_Enabled, "T", "F").ToString, False)
        parameters.setParameter(pNameT.eOFFSETTOASDATEDLOOKFOR, p_offsetToAsDated_LookFor, False)
        parameters.setParameter(pNameT.eCOORECORDEREXEFILE, mdiDendro.p_CooRecorderExeFileName, True)

        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Rebuilds the display string from the global selectors' current state, in the three-word
    ''' layout that exportSelectorDisplaySettings reads.
    ''' </summary>
    Private Function importSelectorDisplaySettings() As String
        On Error GoTo L0

        Dim s1 As String = ""
        Dim s2 As String = ""
        Dim ix As Integer
        Dim s3 As String = ""

        For ix = 0 To p_maxSelectorIndex
            s1 &= IIf(selectorsGlobal(ix)(0), "T", "F").ToString
            s2 &= IIf(selectorsGlobal(ix)(1), "T", "F").ToString
            s3 &= IIf(selectorsGlobal(ix).doSortByTTest, "T", "F").ToString
        Next
        Me._selectorDisplaySettings = s1 & " " & s2 & " " & s3

L0:
    End Function

    ''' <summary>
    ''' The inverse of importSelectorDisplaySettings: sets display Corr, display TTest and sort by
    ''' TTest of the global selectors from the three T/F runs of s. A missing character reads as F.
    ''' </summary>
    Private Sub exportSelectorDisplaySettings(ByVal s As String)
        ' ix is shared across the three getword calls, so each call reads the next word. A word
        ' shorter than the selector count gives Mid an empty string, which reads as F.
        Dim ix As Integer = 1
        Dim s1 As String = getword(s, ix)
        Dim s2 As String = getword(s, ix)
        Dim s3 As String = getword(s, ix)
        For ix = 0 To p_maxSelectorIndex
            selectorsGlobal(ix).display(0) = (Mid(s1, ix + 1, 1) = "T")
            selectorsGlobal(ix).display(1) = (Mid(s2, ix + 1, 1) = "T")
            selectorsGlobal(ix).doSortByTTest = (Mid(s3, ix + 1, 1) = "T")
        Next
    End Sub

    ''' <summary>
    ''' Selector indices displayed with Corr by default. The small set shows only 7 and 12; any
    ''' index not listed falls through and returns False.
    ''' </summary>
    Private Function toBeDefaultDisplayCorrSelector(ByVal selectorIx As Integer, ByVal small As Boolean) As Boolean
        If small Then
            Select Case selectorIx
                Case 7, 12
                    Return True
            End Select
        Else
            Select Case selectorIx
                Case 1, 3, 4, 5, 7, 9, 11, 12
                    Return True
            End Select
        End If
    End Function

    ''' <summary>
    ''' The default display-TTest set; the small set shows only selector 12.
    ''' </summary>
    Private Function toBeDefaultDisplayTTestSelector(ByVal selectorIx As Integer, ByVal small As Boolean) As Boolean
        If small Then
            Select Case selectorIx
                Case 12
                    Return True
            End Select
        Else
            Select Case selectorIx
                Case 1, 3, 4, 5, _
                    11, 12
                    Return True
            End Select
        End If
    End Function

    ''' <summary>
    ''' The default sort-by-TTest set; it lists the same indices as the display-TTest defaults.
    ''' </summary>
    Private Function toBeDefaultSortbyTTestSelector(ByVal selectorIx As Integer, ByVal small As Boolean) As Boolean
        If small Then
            Select Case selectorIx
                Case 12
                    Return True
            End Select
        Else
            Select Case selectorIx
                Case 1, 3, 4, 5, _
                    11, 12
                    Return True
            End Select
        End If
    End Function

    ''' <summary>
    ''' Builds the three-word default display string. A selector is marked T if it is the default
    ''' sort order, is always displayed, or is in the matching default list. With small set and
    ''' selector 7 neither the default nor always displayed, selector 7 gets T in the first word and
    ''' F in the other two.
    ''' </summary>
    Private Function selectorDisplaySettingsDefault(ByVal small As Boolean) As String
        Dim s As String = ""

        Dim ix As Integer
        For ix = 0 To p_maxSelectorIndex
            If ix = p_SORTBYDEFAULT Or selectorsGlobal(ix).alwaysDisplay Or toBeDefaultDisplayCorrSelector(ix, small) Then
                s &= "T"
            Else
                s &= "F"
            End If
        Next ix
        s &= "  "
        For ix = 0 To p_maxSelectorIndex
            If ix = p_SORTBYDEFAULT Or selectorsGlobal(ix).alwaysDisplay Or toBeDefaultDisplayTTestSelector(ix, small) Then
                s &= "T"
            Else
                s &= "F"
            End If
        Next ix
        s &= "  "
        For ix = 0 To p_maxSelectorIndex
            If ix = p_SORTBYDEFAULT Or selectorsGlobal(ix).alwaysDisplay Or toBeDefaultSortbyTTestSelector(ix, small) Then
                s &= "T"
            Else
                s &= "F"
            End If
        Next ix
        Return s

    End Function

    ''' <summary>
    ''' Both validators must pass before anything is applied. If either fails, the dialog stays open
    ''' with the bad box focused.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        If Not validateCorrStdDevSettings() Then
            Exit Sub
        End If
        If Not validateOffsetToAsDatedSettings() Then Exit Sub

        If applySettings() Then
            mdiDendro.refreshSamples(True, False)
            Dim form As formInfoClass = Nothing
            Dim total As Integer
            Dim ix As Integer
            Dim smplForm As frmSample
            mdiDendro.getCWindows(total)
            ' Walks every child window, counted by getCWindows. In sample windows it creates the
            ' arrays of each selector that was not displayed at load but now has a display box
            ' checked; selectors that were already displayed are skipped.
            Do While mdiDendro.nextCWindow(form, total)
                If form.isFrmSample Then
                    smplForm = form.frm
                    For ix = 0 To 12
                        If Not availableArrays(ix) Then
                            Dim tmp1 As Integer = If(displayCorrCheckboxes(ix) IsNot Nothing AndAlso displayCorrCheckboxes(ix).Checked, 1, 0)
                            Dim tmp2 As Integer = If(displayTTestCheckboxes(ix) IsNot Nothing AndAlso displayTTestCheckboxes(ix).Checked, 1, 0)
                            If (tmp1 Or tmp2) <> 0 Then
                                smplForm.myRingchain.selectors(ix).createArray(True)
                            End If
                        End If
                    Next
                End If
            Loop
            ' The dialog is closed before the sample windows are updated, so the update runs with
            ' the new globals and without this dialog open.
            Me.Close()
            mdiDendro.updateSampleWindows(sampleUpdateTypeT.eSU_SORTBYTTESTCHECKBOX)
        End If
    End Sub

    ''' <summary>
    ''' Records, per selector 0 to 12, whether either display checkbox is checked. Missing TTest
    ''' boxes count as unchecked.
    ''' </summary>
    Private Sub saveInfoOnAvailableArrays()
        ReDim Me.availableArrays(12)
        Dim ix As Integer
        For ix = 0 To 12
            Dim tmp1 As Integer = If(displayCorrCheckboxes(ix) IsNot Nothing AndAlso displayCorrCheckboxes(ix).Checked, 1, 0)
            Dim tmp2 As Integer = If(displayTTestCheckboxes(ix) IsNot Nothing AndAlso displayTTestCheckboxes(ix).Checked, 1, 0)
            If (tmp1 Or tmp2) <> 0 Then availableArrays(ix) = True
        Next
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        doCancel()
    End Sub

    Private Sub doCancel()
        cancelled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves the display checkboxes and their heading to 10 pixels right of the widest radio
    ''' button, then sizes the group to fit the heading.
    ''' </summary>
    Private Sub adjustSortbyBox()
        Dim ix As Integer

        Dim bredde As Integer = 0
        For ix = 0 To treelib.p_maxSelectorIndex
            If radioButtons(ix) IsNot Nothing Then
                bredde = Math.Max(bredde, radioButtons(ix).Width)
            End If
        Next ix
        Dim checkboxLeft As Integer = bredde + 10
        lblCheckToDisplay.Left = checkboxLeft

        For ix = 0 To treelib.p_maxSelectorIndex
            If displayCorrCheckboxes(ix) IsNot Nothing Then
                displayCorrCheckboxes(ix).Left = checkboxLeft
            End If
            If displayTTestCheckboxes(ix) IsNot Nothing Then
                displayTTestCheckboxes(ix).Left = checkboxLeft
            End If
        Next ix

        grpSortBy.Width = lblCheckToDisplay.Left + lblCheckToDisplay.Width + 5
    End Sub


    ''' <summary>
    ''' Builds the sort-by group the first time this form instance loads. On later loads the
    ''' controls already exist, so only the first radio's caption is refreshed and the columns are
    ''' realigned.
    ''' </summary>
    Private Sub makeSortbyBox()
        Static alreadoneSortBy As Boolean = False
        If alreadoneSortBy Then
            Dim shownIx As Integer = 0
            radioButtons(shownIx).Text = "by " & selectorsGlobal(shownIx).nameLong
            adjustSortbyBox()
            Exit Sub
        End If
        alreadoneSortBy = True

        Dim newRadio As RadioButton = Nothing
        Dim newCheckbox As CheckBox = Nothing
        Dim newTTestCheckbox As CheckBox = Nothing
        Dim breddeRadio As Integer = 0
        Dim topPos As Integer = lblCheckToDisplay.Top + lblCheckToDisplay.Height + 5

        Dim tops(treelib.p_maxSelectorIndex) As Integer

        ReDim radioButtons(treelib.p_maxSelectorIndex)
        ReDim sortByTTestCheckboxes(treelib.p_maxSelectorIndex)
        ReDim displayCorrCheckboxes(treelib.p_maxSelectorIndex)
        ReDim displayTTestCheckboxes(treelib.p_maxSelectorIndex)
        Dim ix As Integer
        Dim selectorIx As Integer
        Dim suffix As String = ""
        ' First pass, in display order: one radio button per selector, plus a Sort by TTest
        ' checkbox under it when the selector allows TTest sorting. Each radio's top is recorded
        ' by selector index for the second pass.
        For ix = 0 To treelib.p_maxSelectorIndex
            topPos += spaceAtThisPosition(ix)
            selectorIx = _toolAtThisPosition(ix)
            newRadio = New RadioButton
            radioButtons(selectorIx) = newRadio
            grpSortBy.Controls.Add(newRadio)
            If selectorsGlobal(selectorIx).obeysDetrend Then
                suffix = "  dT"
            Else
                suffix = ""
            End If
            With newRadio
                .Text = "by " & selectorsGlobal(selectorIx).nameLong & suffix
                .Left = 10
                .Top = topPos
                .AutoSize = True
            End With
            ' Controls are stored by selector index, while topPos runs in row order.
            tops(selectorIx) = topPos
            topPos += newRadio.Height + 2
            newRadio.Tag = selectorIx
            If selectorsGlobal(selectorIx).toolTipTxt <> "" Then
                ToolTip1.SetToolTip(newRadio, selectorsGlobal(selectorIx).toolTipTxt)
            End If


            breddeRadio = Math.Max(breddeRadio, newRadio.Left + newRadio.Width)
            If selectorsGlobal(selectorIx).maySortByTTest Then
                newTTestCheckbox = New CheckBox
                grpSortBy.Controls.Add(newTTestCheckbox)
                sortByTTestCheckboxes(selectorIx) = newTTestCheckbox
                With newTTestCheckbox
                    .Text = "Sort by TTest"
                    .AutoSize = True
                    .Top = topPos
                    .Left = 30
                    ' Selector 12's Sort by TTest row also carries the peak-cutoff panel to its
                    ' right.
                    If selectorIx = 12 Then
                        panCutoffPeaks.Top = topPos
                        panCutoffPeaks.Left = .Left + .Width
                    End If
                    topPos += .Height
                End With
                ' Sort-by-TTest boxes share the radio handler, so ticking one immediately re-runs
                ' the checkbox locking.
                AddHandler newTTestCheckbox.CheckedChanged, AddressOf rd_CheckedChanged
            End If
            topPos += 2
            AddHandler newRadio.CheckedChanged, AddressOf rd_CheckedChanged
        Next
        lblCheckToDisplay.Left = breddeRadio + 5
        ' Second pass: the display-Corr checkbox goes level with its radio, and its column starts
        ' right of the widest radio from the first pass.
        For ix = 0 To treelib.p_maxSelectorIndex
            selectorIx = _toolAtThisPosition(ix)

            newCheckbox = New CheckBox
            grpSortBy.Controls.Add(newCheckbox)
            displayCorrCheckboxes(selectorIx) = newCheckbox
            With newCheckbox
                .Top = tops(selectorIx) + 2
                .Left = breddeRadio + 5
                .Text = ""
                .AutoSize = True
                .Tag = selectorIx
                ' Always-displayed selectors get a checked box that the user cannot toggle.
                If selectorsGlobal(selectorIx).alwaysDisplay Then
                    .AutoCheck = False
                    .Checked = True
                End If
            End With

            ' A selector that may sort by TTest gets two labelled display boxes: Corr level with
            ' the radio, and TTest level with its Sort by TTest checkbox.
            If selectorsGlobal(selectorIx).maySortByTTest Then
                newCheckbox.Text = selectorsGlobal(selectorIx).displayTxt1
                newCheckbox = New CheckBox
                grpSortBy.Controls.Add(newCheckbox)
                displayTTestCheckboxes(selectorIx) = newCheckbox
                With newCheckbox
                    .Top = sortByTTestCheckboxes(selectorIx).Top
                    .Left = breddeRadio + 5
                    .Text = selectorsGlobal(selectorIx).displayTxt2
                    .AutoSize = True
                End With
            End If
        Next ix


        With lblObeysDetrend
            .Left = 10
            .Top = topPos + 5
            topPos += .Height + 5
        End With

        grpSortBy.Height = topPos + 10
        grpSortBy.Width = lblCheckToDisplay.Left + lblCheckToDisplay.Width + 10


        updateSortbyBox(sortBy, _selectorDisplaySettings)

    End Sub

    ''' <summary>
    ''' Applies a three-word display string and a sort order to the controls. The radio is checked
    ''' last, so that rd_CheckedChanged runs its locking logic against the checkbox states just set.
    ''' newSortBy must be a valid selector index.
    ''' </summary>
    Private Sub updateSortbyBox(ByVal newSortBy As sortByT, ByVal settings As String)

        Dim ix As Integer = 1
        Dim settings1 As String = getword(settings, ix)
        Dim settings2 As String = getword(settings, ix)
        Dim settings3 As String = getword(settings, ix)

        For ix = 0 To treelib.p_maxSelectorIndex
            displayCorrCheckboxes(ix).Checked = Mid(settings1, ix + 1, 1) = "T"
            If displayTTestCheckboxes(ix) IsNot Nothing Then displayTTestCheckboxes(ix).Checked = Mid(settings2, ix + 1, 1) = "T"
            If sortByTTestCheckboxes(ix) IsNot Nothing Then sortByTTestCheckboxes(ix).Checked = Mid(settings3, ix + 1, 1) = "T"
        Next
        radioButtons(CInt(newSortBy)).Checked = True

    End Sub

    ''' <summary>
    ''' Inverse of updateSortbyBox: reads every checkbox into a three-word string, treating missing
    ''' boxes as F, and takes the sort order from the checked radio. This form uses a single space
    ''' between words, while the defaults string uses two.
    ''' </summary>
    Private Sub pickupSortByBoxSettings()

        Dim ix As Integer
        Dim s1 As String = ""
        Dim s2 As String = ""
        Dim s3 As String = ""

        For ix = 0 To treelib.p_maxSelectorIndex
            s1 = s1 & IIf(displayCorrCheckboxes(ix) IsNot Nothing AndAlso displayCorrCheckboxes(ix).Checked, "T", "F").ToString
            s2 = s2 & IIf(displayTTestCheckboxes(ix) IsNot Nothing AndAlso displayTTestCheckboxes(ix).Checked, "T", "F").ToString
            s3 = s3 & IIf(sortByTTestCheckboxes(ix) IsNot Nothing AndAlso sortByTTestCheckboxes(ix).Checked, "T", "F").ToString
            If radioButtons(ix).Checked Then sortBy = CType(ix, sortByT)
        Next
        _selectorDisplaySettings = s1 & " " & s2 & " " & s3


    End Sub

    ''' <summary>
    ''' Handles both radios and sort-by-TTest checkboxes. The guard keeps the initial check made
    ''' during Load from warning or marking quality data obsolete.
    ''' </summary>
    Private Sub rd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If IAmLoaded And TypeOf sender Is RadioButton Then
            Dim rad As RadioButton = CType(sender, RadioButton)
            If rad.Checked Then
                mdiDendro.warnForInconsistentCollectionMeanValues()
                mdiDendro.markQualityDataAsObsolete()
            End If
        End If
        Dim ix As Integer
        ' The current sort-order selector must stay displayed, so its Corr box is forced on and
        ' locked. Its TTest box is also forced on and locked while it sorts by TTest. Every other
        ' selector's boxes are unlocked unless it is always displayed.
        For ix = 0 To treelib.p_maxSelectorIndex
            If radioButtons(ix).Checked Then
                displayCorrCheckboxes(ix).Checked = True
                displayCorrCheckboxes(ix).AutoCheck = False
                If displayTTestCheckboxes(ix) IsNot Nothing Then
                    With displayTTestCheckboxes(ix)
                        If sortByTTestCheckboxes(ix) IsNot Nothing AndAlso sortByTTestCheckboxes(ix).Checked Then
                            .Checked = True
                            .AutoCheck = False
                        Else
                            .AutoCheck = True
                        End If
                    End With
                End If
            Else

                displayCorrCheckboxes(ix).AutoCheck = Not selectorsGlobal(ix).alwaysDisplay
                If displayTTestCheckboxes(ix) IsNot Nothing Then
                    displayTTestCheckboxes(ix).AutoCheck = Not selectorsGlobal(ix).alwaysDisplay
                End If

            End If
        Next ix
    End Sub

    ''' <summary>
    ''' Toggles TTest sorting for the current sort order from outside the dialog. It rebuilds the
    ''' display string from the globals, saves, and refreshes the sample windows. If the value is
    ''' unchanged it returns at once, so nothing is saved or redrawn.
    ''' </summary>
    Public Sub setSortByTTest(ByVal byTTest As Boolean)

        If selectorsGlobal(p_sortBy).doSortByTTest = byTTest Then Exit Sub
        selectorsGlobal(p_sortBy).doSortByTTest = byTTest
        Me.importSelectorDisplaySettings()
        saveSettings()
        mdiDendro.updateSampleWindows(sampleUpdateTypeT.eSU_SORTBYTTESTCHECKBOX)

    End Sub


    ''' <summary>
    ''' Shows the full path of the parameter file and copies it to the clipboard only if the user
    ''' answers Yes.
    ''' </summary>
    Private Sub btnShowParamFilename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowParamFilename.Click
        Dim res As MsgBoxResult
        Dim param As String
        Dim txt As String
        param = paramFileAdmin.fullParamFilename
        txt = "Parameter file name:" & vbCrLf & param & vbCrLf & vbCrLf & "Copy parameter file name to clipboard?"
        res = MsgBox(txt, MsgBoxStyle.YesNo, "Parameter file name:")
        If res = MsgBoxResult.Yes Then
            My.Computer.Clipboard.SetText(param)
            MsgBox("Ok! Parameter file name stored on clipboard!")
        End If
    End Sub
End Class
