' A modal options dialog that collects thresholds (correlation, t-values, overlap, chi2, block
' sizes) and mode switches, validates them, stores them in private fields and hands them out
' through getter functions. A caller runs getOptions, which fills the controls with setValues
' (defaults only on the first call) and shows the form modally. OK runs niceValues and, if nothing
' had to be corrected, copies the controls into the fields and closes with result True; Cancel
' closes with result False and leaves the fields unchanged. Afterwards the caller reads the
' accepted values through the getters. Edits to the block length and distance boxes also write the
' shared dBlockLng/dBlockDist at once, and Load registers the instance in the shared isFrmAddSpec.
Option Strict Off
Option Explicit On
Friend Class frmAddSpec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Defaults loaded by setValues(True); niceValues also falls back to several of them when a box
    ''' does not hold a number.
    ''' </summary>
    Private Const defAtLeastCorr As Double = 0.35
    Private Const defAtLeastTTest As Single = 7
    Private Const defAtLeastMeanTTest As Single = 6
    Private Const defAtLeastTDiffToNextBest As Double = 2.0#

    ''' <summary>
    ''' niceValues raises any overlap below 8 to 8 and sets no upper limit.
    ''' </summary>
    Private Const defOverlap As Short = 70
    Private Const defAtLeastChi2 As Double = 4.0#

    Private Const defBlockMatchingLength As Integer = 100
    Private Const defBlockMatchingLag As Integer = 20

    ''' <summary>
    ''' cmdOK_Click sets this from the radio buttons; any choice other than the first two radios
    ''' maps to expanding the old side.
    ''' </summary>
    Private isFindSampleMode As addBestModeT = addBestModeT.eADDBESTMATCH

    ''' <summary>
    ''' These fields hold the last accepted values. Only setValues(True) and cmdOK_Click write them,
    ''' so a cancelled dialog keeps the previous set.
    ''' </summary>
    Private isAtLeastCorr As Single
    Private isAtLeastTTest As Single
    Private isAtLeastMeanTTest As Single
    Private isMinTDiffToNextBest As Double

    Private isOverlapLimit As Short
    Private isAtLeastChi2 As Double

    Private isWithBlockMatching As Boolean = False
    Private isBlockMatchingLength As Integer
    Private isBlockMatchingLag As Integer

    Private isWithBlockChecking As Boolean = False
    Private isBlockLowCorr As Single = 0.5
    ''' <summary>
    ''' Starts from the shared dBlockLng, which txtBlockLength_TextChanged overwrites on every non-zero
    ''' edit, so a new instance starts with the last non-zero length typed.
    ''' </summary>
    Private isBlockLength As Integer = dBlockLng
    ''' <summary>
    ''' Like isBlockLength, this starts from a shared value (dBlockDist) that
    ''' txtBlockDist_TextChanged overwrites on every non-zero edit.
    ''' </summary>
    Private isBlockDist As Integer = dBlockDist

    Private isExtendedMsg As Boolean = False
    Private isAddAsCheckedSample As Boolean = True

    Private isDisregardAddingBestFirst As Boolean = False

    ''' <summary>
    ''' False until the first getOptions call, so only that call loads the defaults; later calls
    ''' redisplay the stored values.
    ''' </summary>
    Private used As Boolean
    ''' <summary>
    ''' getOptions resets this to False, and only a fully validated OK press sets it to True.
    ''' </summary>
    Private result As Boolean
    Private _checkAlsoToMeanOfSlidingFrames As Boolean
    Private acceptZeroesInsideSamples As Boolean
    Private isStopBeforeAdding As Boolean
    ''' <summary>
    ''' True only when an OK press turns chkStop on while the stored setting was off; the caller can
    ''' use it to detect that stopping was just switched on.
    ''' </summary>
    Public incrementalModeJustEntered As Boolean

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        doCancel()
    End Sub

    Private Sub doCancel()
        result = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when no box needed a correction. Wrong text is rewritten in place, so the
    ''' user sees the fixed value and a second OK press is accepted. Example: txtBestCorr "0.1"
    ''' becomes "0.2", the function returns False, cmdOK_Click beeps, and pressing OK again passes.
    ''' </summary>
    Private Function niceValues() As Boolean
        Dim corrected, errFound As Boolean
        Dim tmpVal As Single

        If isDigit(txtBestCorr.Text) Then
            tmpVal = CValSng(txtBestCorr.Text)
            If tmpVal < 0.2 Then tmpVal = 0.2 : corrected = True
            If tmpVal > 0.9 Then tmpVal = 0.9 : corrected = True
            If corrected Then txtBestCorr.Text = CStr(tmpVal)
        Else
            tmpVal = defAtLeastCorr
            corrected = True
        End If
        txtBestCorr.Text = CStr(tmpVal)

        If aNumber(txtBestTTest.Text) Then
            tmpVal = CValSng(txtBestTTest.Text)
            If tmpVal < 1.7 Then tmpVal = 1.7 : corrected = True
            If tmpVal > 60 Then tmpVal = 60 : corrected = True
            If corrected Then txtBestTTest.Text = CStr(tmpVal)
        Else
            tmpVal = defAtLeastTTest
            corrected = True
        End If
        txtBestTTest.Text = CStr(tmpVal)

        If aNumber(txtBestMeanTTest.Text) Then
            tmpVal = CValSng(txtBestMeanTTest.Text)
            If tmpVal < 1.7 Then tmpVal = 1.7 : corrected = True
            If tmpVal > 60 Then tmpVal = 60 : corrected = True
            If corrected Then txtBestMeanTTest.Text = CStr(tmpVal)
        Else
            tmpVal = defAtLeastMeanTTest
            corrected = True
        End If
        txtBestMeanTTest.Text = CStr(tmpVal)

        If aNumber(txtMinTDiffToNext.Text) Then
            tmpVal = CValSng(txtMinTDiffToNext.Text)
            If tmpVal < 0 Then tmpVal = 0 : corrected = True
            If tmpVal > 20 Then tmpVal = 20 : corrected = True
            If corrected Then txtMinTDiffToNext.Text = CStr(tmpVal)
        Else
            tmpVal = defAtLeastTDiffToNextBest
            corrected = True
        End If
        txtMinTDiffToNext.Text = CStr(tmpVal)

        ' The first four fields share one corrected flag, stored here in errFound; the flag is
        ' then reset for the remaining groups and the two are combined at the end.
        errFound = corrected
        corrected = False

        Dim tmpShrtVal As Short
        If isDigit(txtOverlap.Text) Then
            tmpShrtVal = CShort(txtOverlap.Text)
            If tmpShrtVal < 8 Then tmpShrtVal = 8 : corrected = True
            If corrected Then txtOverlap.Text = CStr(tmpShrtVal)
        Else
            tmpShrtVal = defOverlap
            corrected = True
        End If
        txtOverlap.Text = CStr(tmpShrtVal)

        Dim OK As Boolean, tmpChi2 As Object
        ' A non-numeric chi2 is replaced by 4 (rounded to one decimal), and numeric values are
        ' clamped to 0..50. tmpChi2 is an Object, so the comparisons are late-bound under Option
        ' Strict Off.
        If Not aNumber(txtChi2.Text) Then
            txtChi2.Text = CRound(4, 1)
            corrected = True
        Else
            tmpChi2 = CVal(txtChi2.Text)

            If tmpChi2 > 50 Then
                ' more than 50 is really impossible to reach...
                txtChi2.Text = "50"
                corrected = True
            ElseIf tmpChi2 < 0 Then
                txtChi2.Text = "0.0"
                corrected = True
            End If
        End If

        Dim matchBlockLength, matchBlockLag As Integer
        ' The blockwise-matching boxes are checked only while that option is on: the length must
        ' be at least 80 and the lag at least 5, and non-digit text is replaced by the defaults
        ' 100 and 20.
        If chkBlockwiseMatching.Checked Then
            OK = isDigits(txtBlockwiseLength.Text)
            If Not OK Then
                txtBlockwiseLength.Text = CStr(defBlockMatchingLength)
                corrected = True
            Else
                matchBlockLength = CInt(txtBlockwiseLength.Text)
                If matchBlockLength < 80 Then
                    txtBlockwiseLength.Text = "80"
                    corrected = True
                End If
            End If

            OK = isDigits(txtBlockwiseLag.Text)
            If Not OK Then
                txtBlockwiseLag.Text = CStr(defBlockMatchingLag)
                corrected = True
            Else
                matchBlockLag = CInt(txtBlockwiseLag.Text)
                If matchBlockLag < 5 Then
                    txtBlockwiseLag.Text = "5"
                    corrected = True
                End If
            End If
        End If

        ' With block checking on, the correlation limit is clamped to -1..0.95, and a zero or
        ' non-digit length or distance is replaced by the shared dBlockLng/dBlockDist.
        If chkWithBlockChecking.Checked Then
            If Not aNumber(txtBlockCorrLimit.Text) Then
                txtBlockCorrLimit.Text = "0.5"
                corrected = True
            Else
                tmpChi2 = CVal(txtBlockCorrLimit.Text)

                If tmpChi2 > 0.95 Then
                    ' more than 0.95 is really impossible to reach...
                    txtBlockCorrLimit.Text = "0.95"
                    corrected = True
                ElseIf tmpChi2 < -1 Then
                    txtBlockCorrLimit.Text = "-1.0"
                    corrected = True
                End If
            End If

            OK = isDigits(txtBlockLength.Text)
            ' OrElse ensures CInt runs only when the text passed isDigits.
            If Not OK OrElse CInt(txtBlockLength.Text) = 0 Then
                txtBlockLength.Text = CStr(dBlockLng)
                corrected = True
            End If

            OK = isDigits(txtBlockDist.Text)
            If Not OK OrElse CInt(txtBlockDist.Text) = 0 Then
                txtBlockDist.Text = CStr(dBlockDist)
                corrected = True
            End If
        End If

        errFound = errFound Or corrected
        niceValues = Not errFound
    End Function

    ''' <summary>
    ''' Validation comes first: on any correction the dialog stays open with the corrected text
    ''' visible, and nothing is stored.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If Not niceValues() Then
            BeepNow()
            Exit Sub
        End If

        If rdFindBest.Checked Then
            isFindSampleMode = addBestModeT.eADDBESTMATCH
        ElseIf rdExpandYoungSide.Checked Then
            isFindSampleMode = addBestModeT.eADDBEST_EXPANDYOUNGSIDE
        Else
            isFindSampleMode = addBestModeT.eADDBEST_EXPANDOLDSIDE
        End If

        _checkAlsoToMeanOfSlidingFrames = chkAlsoTowardsMeanOfSF.Checked
        acceptZeroesInsideSamples = chkAcceptZeroes.Checked
        ' Must run before the next line overwrites isStopBeforeAdding, because it compares the
        ' previous setting with the new one.
        incrementalModeJustEntered = (Not isStopBeforeAdding) And chkStop.Checked
        isStopBeforeAdding = chkStop.Checked

        isAtLeastCorr = CValSng(txtBestCorr.Text)
        isAtLeastTTest = CValSng(txtBestTTest.Text)
        isAtLeastMeanTTest = CValSng(txtBestMeanTTest.Text)

        isMinTDiffToNextBest = CValSng(txtMinTDiffToNext.Text)

        isOverlapLimit = CShort(txtOverlap.Text)

        isAtLeastChi2 = CVal(txtChi2.Text)

        isWithBlockMatching = chkBlockwiseMatching.Checked
        ' These copies are guarded because the boxes are validated only when blockwise matching is
        ' on; non-digit text keeps the previous field value.
        If isDigits(txtBlockwiseLength.Text) Then isBlockMatchingLength = CInt(txtBlockwiseLength.Text)
        If isDigits(txtBlockwiseLag.Text) Then isBlockMatchingLag = CInt(txtBlockwiseLag.Text)

        isWithBlockChecking = chkWithBlockChecking.Checked
        isBlockLowCorr = CValSng(txtBlockCorrLimit.Text)
        If isDigits(txtBlockLength.Text) Then isBlockLength = CInt(txtBlockLength.Text)
        If isDigits(txtBlockDist.Text) Then isBlockDist = CInt(txtBlockDist.Text)

        isExtendedMsg = chkExtendedMg.Checked
        isAddAsCheckedSample = chkAddAsCheckedSample.Checked

        isDisregardAddingBestFirst = chkDisregardAddingBestFirst.Checked

        ' Close on a modal form ends ShowDialog only after this handler returns, so result is
        ' already True when getOptions reads it.
        Me.Close()

        result = True
    End Sub

    ''' <summary>
    ''' With setDefault False, this only copies the stored fields into the controls, so reopening
    ''' shows the last accepted values. The defaults do not touch isBlockLowCorr, isBlockLength or
    ''' isBlockDist, and txtStopAfterIdent is never set here.
    ''' </summary>
    Private Sub setValues(ByRef setDefault As Boolean)
        If setDefault Then
            isFindSampleMode = addBestModeT.eADDBESTMATCH
            isAtLeastCorr = defAtLeastCorr
            isAtLeastTTest = defAtLeastTTest
            isAtLeastMeanTTest = defAtLeastMeanTTest
            isMinTDiffToNextBest = defAtLeastTDiffToNextBest

            isOverlapLimit = defOverlap
            isAtLeastChi2 = defAtLeastChi2

            _checkAlsoToMeanOfSlidingFrames = True
            acceptZeroesInsideSamples = False

            isWithBlockMatching = False
            isBlockMatchingLength = defBlockMatchingLength
            isBlockMatchingLag = defBlockMatchingLag

            isWithBlockChecking = False

            isStopBeforeAdding = True
            isExtendedMsg = False
            isAddAsCheckedSample = True
            isDisregardAddingBestFirst = False
        End If

        If isFindSampleMode = addBestModeT.eADDBESTMATCH Then
            rdFindBest.Checked = True
        ElseIf isFindSampleMode = addBestModeT.eADDBEST_EXPANDYOUNGSIDE Then
            rdExpandYoungSide.Checked = True
        Else
            rdExpandOldSide.Checked = True
        End If

        txtBestCorr.Text = CStr(isAtLeastCorr)
        txtBestTTest.Text = CStr(isAtLeastTTest)
        txtBestMeanTTest.Text = CStr(isAtLeastMeanTTest)

        txtMinTDiffToNext.Text = CRound(isMinTDiffToNextBest, 1)

        txtOverlap.Text = CStr(isOverlapLimit)

        txtChi2.Text = CRound(isAtLeastChi2, 1)

        chkAlsoTowardsMeanOfSF.Checked = _checkAlsoToMeanOfSlidingFrames
        chkAcceptZeroes.Checked = acceptZeroesInsideSamples

        chkBlockwiseMatching.Checked = isWithBlockMatching
        txtBlockwiseLength.Text = isBlockMatchingLength.ToString
        txtBlockwiseLag.Text = isBlockMatchingLag.ToString

        ' IIf returns a boxed CheckState, converted to Boolean under Option Strict Off: Checked
        ' (1) gives True and Unchecked (0) gives False.
        chkStop.Checked = IIf(isStopBeforeAdding, CheckState.Checked, CheckState.Unchecked)
        chkWithBlockChecking.Checked = isWithBlockChecking

        txtBlockCorrLimit.Text = CRound(isBlockLowCorr, 2)
        txtBlockLength.Text = isBlockLength.ToString
        txtBlockDist.Text = isBlockDist.ToString

        chkExtendedMg.Checked = isExtendedMsg
        chkAddAsCheckedSample.Checked = isAddAsCheckedSample

        chkDisregardAddingBestFirst.Checked = isDisregardAddingBestFirst
    End Sub

    ''' <summary>
    ''' Resets result, loads the controls (defaults on the first use only), then blocks in
    ''' ShowDialog until OK or Cancel closes the form.
    ''' </summary>
    Public Function getOptions() As Boolean
        result = False : setValues(Not used) : used = True

        Me.ShowDialog()
        getOptions = result
    End Function

    Public Function findWhichSample() As addBestModeT
        findWhichSample = isFindSampleMode
    End Function

    Public Function checkAlsoToMeanOfSlidingFrames() As Boolean
        checkAlsoToMeanOfSlidingFrames = _checkAlsoToMeanOfSlidingFrames
    End Function

    Public Function withZeroesInsideSamples() As Boolean
        withZeroesInsideSamples = acceptZeroesInsideSamples
    End Function

    Public Function stopBeforeAdding() As Boolean
        stopBeforeAdding = isStopBeforeAdding
    End Function

    Public Function atLeastCorr() As Single
        atLeastCorr = isAtLeastCorr
    End Function

    Public Function atLeastTTest() As Single
        atLeastTTest = isAtLeastTTest
    End Function

    Public Function atLeastMeanTTest() As Single
        atLeastMeanTTest = isAtLeastMeanTTest
    End Function

    Public Function minTDiffToNextBest() As Double
        minTDiffToNextBest = isMinTDiffToNextBest
    End Function

    Public Function OverlapAtLeast() As Short
        OverlapAtLeast = isOverlapLimit
    End Function

    Public Function atLeastChi2() As Double
        atLeastChi2 = isAtLeastChi2
    End Function


    ''' <summary>
    ''' Reads the text box directly, trimmed and upper-cased, so it is not tied to OK. Only
    ''' cmdSetDefault clears it.
    ''' </summary>
    Public Function stopAfterAddingIdent() As String
        stopAfterAddingIdent = UCase(Trim(txtStopAfterIdent.Text))
    End Function

    ''' <summary>
    ''' Returns the block-checking switch and passes the limit, length, distance and
    ''' extended-message flag back through the ByRef arguments.
    ''' </summary>
    Public Function extMsgAndBlockChecking(ByRef lowCorrCoefLimit As Single, _
                                  ByRef blockLength As Integer, _
                                         ByRef blockDist As Integer, _
                                           ByRef extendedMsg As Boolean) As Boolean

        lowCorrCoefLimit = isBlockLowCorr
        blockLength = isBlockLength
        blockDist = isBlockDist

        extendedMsg = isExtendedMsg
        extMsgAndBlockChecking = isWithBlockChecking
    End Function

    ''' <summary>
    ''' The result comes from the checkbox itself rather than isWithBlockMatching, so it reflects
    ''' the box's current state. The length and lag come from the stored fields, and any runtime
    ''' error returns False.
    ''' </summary>
    Public Function withBlockMatching(ByRef _blockMatchingLength As Integer, ByRef _blockMatchingLag As Integer) As Boolean
        On Error GoTo L0

        _blockMatchingLength = isBlockMatchingLength
        _blockMatchingLag = isBlockMatchingLag

        Return chkBlockwiseMatching.Checked
L0:
        Return False
    End Function
    Public Function withBlockChecking() As Boolean
        withBlockChecking = isWithBlockChecking
    End Function

    Public Function addAsCheckedSample() As Boolean
        addAsCheckedSample = isAddAsCheckedSample
    End Function

    Public Function disregardAddingBestFirst() As Boolean
        disregardAddingBestFirst = isDisregardAddingBestFirst
    End Function

    ''' <summary>
    ''' Besides resetting the option fields, this clears the stop-after identifier, which setValues
    ''' leaves alone.
    ''' </summary>
    Private Sub cmdSetDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetDefault.Click
        setValues(True)
        txtStopAfterIdent.Text = ""
    End Sub

    Private Sub chkWithBlockChecking_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWithBlockChecking.CheckedChanged
        grpBlockCheckConditions.Enabled = chkWithBlockChecking.Checked
    End Sub

    ''' <summary>
    ''' Each non-zero digit string is written straight to the shared dBlockLng, so typing "120" sets
    ''' it to 1, 12 and then 120, even if the dialog is later cancelled. Setting the text to "0"
    ''' raises this handler again; "0" passes isDigits and is not stored.
    ''' </summary>
    Private Sub txtBlockLength_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBlockLength.TextChanged
        On Error GoTo BadValues
        If txtBlockLength.Text <> "" Then
            If Not isDigits(txtBlockLength.Text) Then txtBlockLength.Text = "0" : BeepNow() : Exit Sub

            If CInt(txtBlockLength.Text) <> 0 Then dBlockLng = CInt(txtBlockLength.Text)
        End If
        Exit Sub
BadValues:
        txtBlockLength.Text = "0" : BeepNow()
    End Sub

    ''' <summary>
    ''' Works like the block-length handler, but for the shared dBlockDist.
    ''' </summary>
    Private Sub txtBlockDist_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBlockDist.TextChanged
        On Error GoTo BadValues
        If txtBlockDist.Text <> "" Then
            If Not isDigits(txtBlockDist.Text) Then txtBlockDist.Text = "0" : BeepNow() : Exit Sub

            If CInt(txtBlockDist.Text) <> 0 Then dBlockDist = CInt(txtBlockDist.Text)
        End If
        Exit Sub
BadValues:
        txtBlockDist.Text = "0" : BeepNow()
    End Sub


    ''' <summary>
    ''' Tooltips stay visible for 20 seconds. The instance is published in the shared isFrmAddSpec
    ''' on every load.
    ''' </summary>
    Private Sub frmAddSpec_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolTip1.AutoPopDelay = 20000

        isFrmAddSpec = Me
    End Sub

    ''' <summary>
    ''' The group for finishing automatic adding is shown only while stopping before each add is
    ''' off; the colour marks which mode is active.
    ''' </summary>
    Private Sub chkStop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStop.CheckedChanged
        grpFinishAutoAdd.Visible = Not chkStop.Checked
        If chkStop.Checked Then
            chkStop.BackColor = System.Drawing.Color.LightPink
        Else
            chkStop.BackColor = System.Drawing.Color.LawnGreen
        End If
    End Sub

    ''' <summary>
    ''' The mean-of-sliding-frames t-value box can be edited only while that comparison is switched
    ''' on.
    ''' </summary>
    Private Sub chkAlsoTowardsMeanOfSF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAlsoTowardsMeanOfSF.CheckedChanged
        txtBestMeanTTest.Enabled = chkAlsoTowardsMeanOfSF.Checked
    End Sub

    ''' <summary>
    ''' The length and lag boxes can be edited only while blockwise matching is checked, which
    ''' matches the only case in which niceValues validates them.
    ''' </summary>
    Private Sub chkBlockwiseMatching_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBlockwiseMatching.CheckedChanged
        Dim Checked As Boolean
        Checked = chkBlockwiseMatching.Checked


        txtBlockwiseLength.Enabled = Checked
        txtBlockwiseLag.Enabled = Checked
    End Sub
End Class
