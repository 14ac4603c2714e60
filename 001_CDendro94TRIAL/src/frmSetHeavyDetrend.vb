Public Class frmSetHeavyDetrend

    ''' <summary>
    ''' True only between Load and FormClosed. Callers use it to avoid reopening the form.
    ''' </summary>
    Public IAmLoaded As Boolean = False

    Private cancelled As Boolean
    Private leftPos As Integer, topPos As Integer
    ''' <summary>
    ''' False until the first close, so the first open is placed relative to the main window and
    ''' later opens reuse the last position.
    ''' </summary>
    Private posSaved As Boolean = False

    Public loadedFromMenu As Boolean = False

    Private Sub frmSetHeavyDetrend_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''' when window is being closed, save position (when opened again, will be at ''''
        '''' same position as before). Also, set IAmLoaded back to false.               ''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        leftPos = Me.Left
        topPos = Me.Top
        posSaved = True

        ' now Im not loaded any more
        IAmLoaded = False
        loadedFromMenu = False
    End Sub

    Private Sub frmSetHeavyDetrend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''' when window is being loaded, fill all fields with data from RAM ''''
        '''' When window is created, put in center of active window position ''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        cancelled = False

        ' fill the fields
        updFields()

        If posSaved = True Then
            Me.Top = topPos
            Me.Left = leftPos
        Else
            ' Centred vertically and placed at one third horizontally, never above or left of the
            ' origin. For example, a 900 pixel wide main window and a 348 pixel form give Left =
            ' (900 - 348) / 3 = 184.
            Me.Top = CInt(Math.Max((mdiDendro.Height - Me.Height) / 2, 0))
            Me.Left = CInt(Math.Max((mdiDendro.Width - Me.Width) / 3, 0))
        End If

        ' set the main window to be the owner window
        Me.Owner = mdiDendro

        ' now Im loaded
        IAmLoaded = True

    End Sub

    Public Sub setHeavyDetrendParametersFromMenu()

        ' A second call while open would run saveAsOld again and overwrite the values that Restore
        ' and Cancel return to.
        If IAmLoaded = True Then Return
        ' if form is already loaded, do nothing

        ' save old values to permit restoring parameters
        p_heavyDetrendParameters.saveAsOld()

        loadedFromMenu = True

        ' show the window
        Me.Show()
    End Sub

    Public Sub setHeavyDetrendParametersFromCurveDetrending()

        ' Close runs FormClosed, which clears IAmLoaded and loadedFromMenu, so the check below no
        ' longer returns early.
        If loadedFromMenu = True Then Close()

        If IAmLoaded = True Then Return
        ' if form is already loaded, do nothing

        ' save old values to permit restoring parameters
        p_heavyDetrendParameters.saveAsOld()

        ' show the window
        Me.Show()
    End Sub


    Private Sub cmdSetDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetDefault.Click
        ' Defaults take effect at once, and Restore or Cancel still return to the values saved
        ' when the window was shown.
        p_heavyDetrendParameters.setDefault()
        updFields()
        doRefresh()
    End Sub

    Public Sub pickupParameters()
        ' Note: this should never happen, since heavy detrend parameters are
        ' always stored in RAM memory
        Dim pVal As String
        ' An empty string means no stored parameters, and the values already in
        ' p_heavyDetrendParameters are kept.
        pVal = getParameter(pNameT.eHEAVYDETRENDPARAMETERS)
        ' check if heavy detrend parameters exist. If not, use defaults
        If pVal <> "" Then p_heavyDetrendParameters.decodeHeavyDetrendSettings(pVal)
    End Sub

    Public Sub set_Defaults()
        p_heavyDetrendParameters.setDefault()
    End Sub

    Private Sub updFields()
        ' If a line fails, the remaining fields keep their previous text.
        On Error GoTo L0
        With p_heavyDetrendParameters
            txtHeavyDetrendFrameLength.Text = .frameLength.ToString
            txtHeavyDetrendMinFrameLength.Text = .frameMinimumLength.ToString
            txtHeavyDetrendStartDepreciation.Text = CRound(.depreciateStartFactor, 2)
            txtHeavyDetrendDepreciation.Text = CRound(.depreciateFactor, 2)
            chkHeavyDetrendIncludeCurrent.Checked = .includeMiddlePoint
        End With
L0:
    End Sub

    Private Sub saveSettings()
        ' store parameters in RAM string which will be written to disk when exiting
        ' the program. forceCopy is always set to TRUE: "forcing" is saved.
        setParameter(pNameT.eHEAVYDETRENDPARAMETERS, p_heavyDetrendParameters.encodeHeavyDetrendSettings, True)
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        doRefresh()
    End Sub

    Private Sub doRefresh()
        ' refresh (recompute) all series and display again
        mdiDendro.refreshDetrending()
        mdiDendro.refreshSamples()
    End Sub
    Private Sub cmdRestore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRestore.Click

        ' Goes back to the values saved by saveAsOld when the window was shown, not to the
        ' defaults.
        p_heavyDetrendParameters.restoreOld()
        updFields()
        doRefresh()

    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' save parameters to permanent settings (disk)
        saveSettings()

        ' refresh data series
        mdiDendro.refreshDetrending()

        doRefresh()

        ' close the window
        Close()

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        cancelled = True

        ' restore old parameters
        p_heavyDetrendParameters.restoreOld()
        doRefresh()

        ' close the window
        Close()

    End Sub

    Private Function inputFieldsOK() As Boolean
        Dim tmp As String

        tmp = txtHeavyDetrendFrameLength.Text
        isDigits(tmp)

        tmp = txtHeavyDetrendMinFrameLength.Text

    End Function

    Private Sub txtHeavyDetrendMinFrameLength_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHeavyDetrendMinFrameLength.Validating
        ' test the valitidiy of the inserted value of minimum lenght of the frame for heavy detrending

        Dim retVal As Integer
        ' Starting from e.Cancel keeps a cancel already set by an earlier handler, so this handler
        ' can only add a rejection, never clear one.
        Dim outOfLimit As Boolean = e.Cancel
        Dim str As String

        str = txtHeavyDetrendMinFrameLength.Text
        If isDigits(str) Then
            retVal = CInt(str)
            ' check of the input value
            If retVal < 1 Then
                ' Zero or negative entries become 1.
                retVal = 1 ' i.e. not less it wouldn't be heavy detrend
                outOfLimit = True
            End If
            ' The limit is the frame length already stored in the parameters, not the text in the
            ' other box. Lowering the frame length afterwards does not recheck this minimum.
            If retVal > p_heavyDetrendParameters.frameLength Then
                retVal = p_heavyDetrendParameters.frameLength
                outOfLimit = True
            End If
        Else
            ' Non-numeric input resets to 10, the same as the designer's initial text.
            retVal = 10
            outOfLimit = True
        End If

        ' On a rejected value the corrected text is shown but not stored, and focus stays here.
        ' The next validation reads the corrected text and stores it.
        If outOfLimit = True Then
            txtHeavyDetrendMinFrameLength.Text = retVal.ToString
            BeepNow()
            e.Cancel = outOfLimit
        Else
            ' update the value (otherwise no variable change)
            p_heavyDetrendParameters.frameMinimumLength = retVal
        End If

    End Sub

    Private Sub txtHeavyDetrendFrameLength_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHeavyDetrendFrameLength.Validating
        ' test the valitidiy of the inserted value of standard lenght of the frame for heavy detrending

        Dim retVal As Integer
        Dim outOfLimit As Boolean = e.Cancel
        Dim str As String

        str = txtHeavyDetrendFrameLength.Text
        If isDigits(str) Then
            retVal = CInt(str)
            ' check of the input value
            If retVal < 1 Then
                retVal = 1 ' i.e. not less it wouldn't be heavy detrend
                outOfLimit = True
            End If
            ' force frameLength to be odd
            If evenValue(retVal) Then
                retVal += 1
                outOfLimit = True
            End If
        Else
            ' Non-numeric input resets to 15, the same as the designer's initial text.
            retVal = 15
            outOfLimit = True
        End If

        If outOfLimit = True Then
            txtHeavyDetrendFrameLength.Text = retVal.ToString
            e.Cancel = outOfLimit
            BeepNow()
        Else
            ' update the value (otherwise no variable change)
            p_heavyDetrendParameters.frameLength = retVal
        End If

    End Sub

    Private Sub txtHeavyDetrendStartDepreciation_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHeavyDetrendStartDepreciation.Validating
        ' test the valitidiy of the inserted value of starting value of depreciation factor for heavy detrending

        ' apart from numeric test, input range of depreciation: [10% - 200%]

        Dim outOfLimit As Boolean = e.Cancel
        Dim retVal As Double
        Dim str As String

        str = txtHeavyDetrendStartDepreciation.Text
        If isIntOrFloat(str) Then
            retVal = CVal(str)
            ' check of the input value
            If retVal > 2.0 Then
                retVal = 2.0
                outOfLimit = True
            End If
            If retVal < 0.1 Then
                retVal = 0.1
                outOfLimit = True
            End If
        Else
            ' Non-numeric input resets to 0.9, the same as the designer's initial text.
            retVal = 0.9
            outOfLimit = True
        End If

        If outOfLimit = True Then
            txtHeavyDetrendStartDepreciation.Text = CRound(retVal, 2)
            e.Cancel = outOfLimit
            BeepNow()
        Else
            ' update the value (otherwise no variable change)
            p_heavyDetrendParameters.depreciateStartFactor = retVal
        End If

    End Sub

    Private Sub txtHeavyDetrendDepreciation_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHeavyDetrendDepreciation.Validating
        ' test the valitidiy of the inserted value of depreciation factor for heavy detrending

        ' input range of depreciation: [10% - 100%]

        Dim outOfLimit As Boolean = e.Cancel
        Dim str As String
        Dim retVal As Double

        str = txtHeavyDetrendDepreciation.Text
        If isIntOrFloat(str) Then
            retVal = CVal(str)
            ' check of the input value
            If retVal > 1.0 Then
                retVal = 1.0
                outOfLimit = True
            End If
            If retVal < 0.1 Then
                retVal = 0.1
                outOfLimit = True
            End If
        Else
            retVal = 0.9
            outOfLimit = True
        End If

        If outOfLimit = True Then
            txtHeavyDetrendDepreciation.Text = CRound(retVal, 2)
            e.Cancel = outOfLimit
            BeepNow()
        Else
            ' update the value (otherwise no variable change)
            p_heavyDetrendParameters.depreciateFactor = retVal
        End If

    End Sub

    Private Sub chkHeavyDetrendIncludeCurrent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHeavyDetrendIncludeCurrent.CheckedChanged
        ' Setting Checked in InitializeComponent and in updFields raises this event before Load
        ' finishes. The guard keeps those settings from writing into the parameters.
        If IAmLoaded Then p_heavyDetrendParameters.includeMiddlePoint = chkHeavyDetrendIncludeCurrent.Checked
    End Sub

    Private Sub txtHeavyDetrendDepreciation_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHeavyDetrendStartDepreciation.KeyPress, txtHeavyDetrendDepreciation.KeyPress, txtHeavyDetrendMinFrameLength.KeyPress, txtHeavyDetrendFrameLength.KeyPress
        ' transform an Enter into a Tab
        If Asc(e.KeyChar) = Keys.Enter Then
            ' Clearing the key and marking it handled stops the Enter from reaching the box. The
            ' Tab then moves focus, which raises the Validating event of the box being left.
            e.KeyChar = Chr(0)
            e.Handled = True
            SendKeys.Send("{tab}")
        End If
    End Sub
End Class
