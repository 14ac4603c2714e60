' A modal options dialog for a matrix of correlation results, covering offsets, correlation
' coefficients, T-test values, overlap and years. A caller runs _getOptions, which snapshots the
' current settings, loads them into the controls, shows the dialog and returns whether OK was
' accepted. OK validates the text boxes, copies control states into the private fields, and writes
' two T-level thresholds to shared variables; Cancel restores the snapshot. Afterwards the caller
' reads the choices through the underscore-prefixed accessor functions and yearLimits, and can
' describe the chosen columns with _groupsAre.
Option Strict Off
Option Explicit On
Friend Class frmCCToTarget
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set True only by an OK where every check passed; _getOptions returns it after ShowDialog, so
    ''' closing the window any other way yields False.
    ''' </summary>
    Dim result As Boolean
    ''' <summary>
    ''' Live settings read by the accessors; these defaults apply until the first accepted OK.
    ''' </summary>
    Private showBestOffsets As Boolean = True
    Private sortByCurrentOrder As Boolean = True
    Private sortByHighTTest As Boolean = False
    Private sortByHighCorrC As Boolean = False
    Private minOverlapForDisplay As Integer = 20
    Private framedMatrixFormat As Boolean = True
    Private useChocolateColor As Boolean = True
    Private showOffset As Boolean = False
    Private showCorrCoeff As Boolean = True
    Private showTTest As Boolean = True
    Private showOverlap As Boolean = True
    Private showBNDiff As Boolean = False
    Private showYear As Boolean = True
    ''' <summary>
    ''' -9999 and 9999 act as open bounds; a high end of 9999 is replaced in _getOptions before
    ''' display.
    ''' </summary>
    Public lowEndYear As Integer = -9999
    Public highEndYear As Integer = 9999
    ''' <summary>
    ''' Snapshot written by saveOldSettings at the start of each _getOptions and copied back only by
    ''' Cancel, so the initial values here are overwritten before they are used.
    ''' </summary>
    Dim old_showBestOffsets As Boolean = False
    Dim old_sortByCurrentOrder As Boolean = True
    Dim old_sortByHighTTest As Boolean = False
    Dim old_sortByHighCorrC As Boolean = False
    Dim old_minOverlapForDisplay As Integer = 20
    Dim old_framedMatrixFormat As Boolean
    Dim old_useChocolateColor As Boolean
    Dim old_showOffset As Boolean = False
    Dim old_showCorrCoeff As Boolean = True
    Dim old_showTTest As Boolean = True
    Dim old_showOverlap As Boolean = True
    Dim old_showBNDiff As Boolean = False
    Dim old_showYear As Boolean = True
    Dim old_lowEndYear As Integer = -9999
    Dim old_highEndYear As Integer = 9999

    'OK-button.
    Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
        ' ok collects failures without stopping, so every bad field is reset and beeped in a
        ' single click; the dialog only closes when all checks pass.
        Dim ok As Boolean = True
        Dim mediumLevel As Double
        Dim lowLevel As Double
        Dim digits As Object
        ' Example: "5" passes isDigits but is below 8, so the box becomes "8" and the dialog stays
        ' open; "25" is stored as minOverlapForDisplay.
        digits = txtMinOverlap.Text
        If Not isDigits(digits) Then
            BeepNow()
            txtMinOverlap.Text = "20"
            ok = False
        ElseIf CInt(digits) < 8 Then
            BeepNow()
            txtMinOverlap.Text = "8"
            ok = False
        Else
            minOverlapForDisplay = CInt(digits)
        End If
        'v. 9.4 Mar.2017.
        Dim testLowEndYear, testhighEndYear As Integer
        testLowEndYear = 0
        testhighEndYear = 0
        Dim lowOK As Boolean
        lowOK = False
        If Not isInteger(txtLowEndYear.Text, testLowEndYear) Then
            BeepNow()
            txtLowEndYear.Text = CStr(-9999)
            ok = False
        Else
            lowEndYear = CInt(txtLowEndYear.Text)
        End If
        If Not isInteger(txtHighEndYear.Text, testhighEndYear) Then
            BeepNow()
            txtHighEndYear.Text = CStr(9999)
            ok = False
        Else
            highEndYear = CInt(txtHighEndYear.Text)
        End If

        ' These copies run whether or not earlier checks failed, so a rejected OK still changes
        ' the fields; Cancel undoes that through the snapshot.
        showBestOffsets = rdShowCorr_of_BestOffset.Checked

        sortByCurrentOrder = rdSortByCurrentOrder.Checked
        sortByHighCorrC = rdSortColumnsByBestCorrCValue.Checked
        sortByHighTTest = rdSortColumnsByBestTValue.Checked

        framedMatrixFormat = chkFramedMatrix.Checked
        useChocolateColor = chkUseChocolateColor.Checked

        showOffset = chkShowOffset.Checked
        showCorrCoeff = chkShowCorr.Checked
        showTTest = chkShowTTest.Checked
        showOverlap = chkShowOverlap.Checked
        showBNDiff = chkShowBNDiff.Checked
        showYear = chkShowYear.Checked

        ' Medium level is accepted within 2 to 12. For example, 13 becomes "12" and 1.5 becomes
        ' "2", so a second OK accepts the clamped value. Only an in-range value reaches the shared
        ' p_required_Single_T_For_report.
        If Not isIntOrFloat(txtMediumTLevel.Text) Then
            BeepNow()
            txtMediumTLevel.Text = CRound(5.5, 1)
            ok = False
        Else
            mediumLevel = CVal(txtMediumTLevel.Text)
            If mediumLevel > 12 Then
                txtMediumTLevel.Text = "12"
                BeepNow()
                ok = False
            ElseIf mediumLevel < 2 Then
                txtMediumTLevel.Text = "2"
                BeepNow()
                ok = False
            Else
                p_required_Single_T_For_report = mediumLevel
            End If
        End If
        ' Low level is accepted within 2 to 10 and goes to p_required_T_For_report; nothing here
        ' compares it with the medium level.
        If Not isIntOrFloat(txtLowTLevel.Text) Then
            BeepNow()
            txtLowTLevel.Text = CRound(4.0, 1)
            ok = False
        Else
            lowLevel = CVal(txtLowTLevel.Text)
            If lowLevel > 10 Then
                txtLowTLevel.Text = "10"
                BeepNow()
                ok = False
            ElseIf lowLevel < 2 Then
                txtLowTLevel.Text = "2"
                BeepNow()
                ok = False
            Else
                p_required_T_For_report = lowLevel
            End If
        End If
        ' Close only on full success; otherwise the corrected boxes stay visible for another try.
        If ok Then
            result = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Copies all fifteen settings fields. The two shared T-level values are not part of the
    ''' snapshot, so Cancel does not revert them.
    ''' </summary>
    Private Sub saveOldSettings()
        old_showBestOffsets = showBestOffsets
        old_sortByCurrentOrder = sortByCurrentOrder
        old_sortByHighTTest = sortByHighTTest
        old_sortByHighCorrC = sortByHighCorrC
        old_minOverlapForDisplay = minOverlapForDisplay
        old_framedMatrixFormat = framedMatrixFormat
        old_useChocolateColor = useChocolateColor
        old_showOffset = showOffset
        old_showCorrCoeff = showCorrCoeff
        old_showTTest = showTTest
        old_showOverlap = showOverlap
        old_showBNDiff = showBNDiff
        old_showYear = showYear
        old_lowEndYear = lowEndYear
        old_highEndYear = highEndYear
    End Sub

    Private Sub restoreOldSettings()
        showBestOffsets = old_showBestOffsets
        sortByCurrentOrder = old_sortByCurrentOrder
        sortByHighTTest = old_sortByHighTTest
        sortByHighCorrC = old_sortByHighCorrC
        minOverlapForDisplay = old_minOverlapForDisplay
        framedMatrixFormat = old_framedMatrixFormat
        useChocolateColor = old_useChocolateColor
        showOffset = old_showOffset
        showCorrCoeff = old_showCorrCoeff
        showTTest = old_showTTest
        showOverlap = old_showOverlap
        showBNDiff = old_showBNDiff
        showYear = old_showYear
        lowEndYear = old_lowEndYear
        highEndYear = old_highEndYear
    End Sub
    Public Function _showBestOffsets() As Boolean
        _showBestOffsets = showBestOffsets
    End Function
    ''' <summary>
    ''' Complement of showBestOffsets, so the two offset radio buttons are driven from one Boolean.
    ''' </summary>
    Public Function _showCurrentOffsets() As Boolean
        _showCurrentOffsets = Not showBestOffsets
    End Function

    Public Function _sortByCurrentOrder() As Boolean
        _sortByCurrentOrder = sortByCurrentOrder
    End Function
    Public Function _sortByTTest() As Boolean
        _sortByTTest = sortByHighTTest
    End Function
    Public Function _sortByCorrCoeff() As Boolean
        _sortByCorrCoeff = sortByHighCorrC
    End Function

    Public Function _minOverlapForDisplay() As Integer
        _minOverlapForDisplay = minOverlapForDisplay
    End Function
    Public Function _framedMatrixFormat() As Boolean
        _framedMatrixFormat = framedMatrixFormat
    End Function
    Public Function _useChocolateColor() As Boolean
        _useChocolateColor = useChocolateColor
    End Function

    Public Function _showOffset() As Boolean
        Dim dummy As Boolean
        dummy = showOffset
        _showOffset = dummy
    End Function
    Public Function _showCorr() As Boolean
        Dim dummy As Boolean
        dummy = showCorrCoeff
        _showCorr = dummy
    End Function
    Public Function _showTTest() As Boolean
        Dim dummy As Boolean
        dummy = showTTest
        _showTTest = dummy
    End Function
    Public Function _showOverlap() As Boolean
        Dim dummy As Boolean
        dummy = showOverlap
        _showOverlap = dummy
    End Function
    ''' <summary>
    ''' True only when best offsets are shown as well, matching chkShowBNDiff being hidden in
    ''' current-offset mode.
    ''' </summary>
    Public Function _showBNDiff() As Boolean
        Dim dummy As Boolean
        dummy = showBestOffsets And showBNDiff
        _showBNDiff = dummy
    End Function
    Public Function _showYear() As Boolean
        Dim dummy As Boolean
        dummy = showYear
        _showYear = dummy
    End Function

    Private Sub rdShowCorr_of_BestOffset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdShowCorr_of_BestOffset.CheckedChanged
        syncForVisibility()
    End Sub
    'Cancel-button.
    Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
        ' Restoring the snapshot reverts any fields changed by an earlier rejected OK in this
        ' session.
        result = False
        restoreOldSettings()
        Me.Close()
    End Sub

    Public Function _getOptions() As Boolean
        ' The snapshot must come before the controls are loaded. The high-end replacement below
        ' happens after it, so Cancel brings back 9999.
        saveOldSettings()
        ' Setting these radio buttons fires their CheckedChanged handlers, which already call
        ' syncForVisibility.
        rdShowCorr_of_CurrentOffset.Checked = _showCurrentOffsets()
        rdShowCorr_of_BestOffset.Checked = _showBestOffsets()
        rdSortByCurrentOrder.Checked = sortByCurrentOrder
        rdSortColumnsByBestTValue.Checked = sortByHighTTest
        rdSortColumnsByBestCorrCValue.Checked = sortByHighCorrC

        chkFramedMatrix.Checked = framedMatrixFormat
        chkUseChocolateColor.Checked = useChocolateColor
        updateEnableStatusOfChocolateSelector()

        chkShowOffset.Checked = showOffset
        chkShowCorr.Checked = showCorrCoeff
        chkShowTTest.Checked = showTTest
        chkShowOverlap.Checked = showOverlap
        chkShowBNDiff.Checked = showBNDiff
        chkShowYear.Checked = showYear
        txtMinOverlap.Text = minOverlapForDisplay.ToString
        txtLowEndYear.Text = lowEndYear.ToString
        ' A stored 9999 becomes the first four characters of todayDateTimeSec(), parsed as an
        ' integer.
        If highEndYear = 9999 Then
            highEndYear = CInt(Mid(todayDateTimeSec(), 1, 4))
        End If
        txtHighEndYear.Text = highEndYear.ToString
        ' Reset before showing so that closing without a successful OK returns False.
        result = False
        ' A final sync once every control is loaded keeps enablement and visibility consistent
        ' with the full state.
        syncForVisibility()
        ShowDialog()
        _getOptions = result
    End Function

    ''' <summary>
    ''' groupCount only decides whether a comma separator is needed. Example: with correlation and
    ''' overlap on, in best-offset mode and the others off, this builds "Groups are: &lt;Best
    ''' corrCoeff value, Overlap&gt;" before filterTextForHTML.
    ''' </summary>
    Public Function _groupsAre() As String
        Dim reply As String
        Dim groupCount As Short
        reply = "Groups are: <"
        groupCount = 0

        If showOffset Then
            reply = reply & "Offset rel. target member at row"
            groupCount = groupCount + 1
        End If
        If showCorrCoeff Then
            If groupCount > 0 Then
                reply = reply & ", "
            End If
            ' The label depends on the offset mode, because correlation and T-test columns show
            ' either the value at the current offset or the best value.
            If _showCurrentOffsets() Then
                reply = reply & "CorrCoeff at current offset"
            Else
                reply = reply & "Best corrCoeff value"
            End If
            groupCount = groupCount + 1
        End If
        If showTTest Then
            If groupCount > 0 Then
                reply = reply & ", "
            End If
            If _showCurrentOffsets() Then
                reply = reply & "T-test value at current offset"
            Else
                reply = reply & "Best T-test value"
            End If
            groupCount = groupCount + 1
        End If
        If showOverlap Then
            If groupCount > 0 Then
                reply = reply & ", "
            End If
            reply = reply & "Overlap"
            groupCount = groupCount + 1
        End If
        ' Uses the accessor rather than the field, so the difference column is listed only in
        ' best-offset mode.
        If _showBNDiff() Then
            If groupCount > 0 Then
                reply = reply & ", "
            End If
            reply = reply & "Difference between Best and Next best correlation value"
            groupCount = groupCount + 1
        End If
        If showYear Then
            If groupCount > 0 Then
                reply = reply & ", "
            End If
            reply = reply & "Year"
            groupCount = groupCount + 1
        End If
        reply = reply & ">"
        _groupsAre = filterTextForHTML(reply)
    End Function

    ''' <summary>
    ''' Year limits and the best-versus-next-best checkbox apply only in best-offset mode, while the
    ''' minimum-overlap box appears only in current-offset mode. The year group needs both
    ''' best-offset mode and its checkbox. showBNDiffAllowed is computed but not used.
    ''' </summary>
    Private Sub syncForVisibility()
        Dim showBNDiffAllowed As Boolean
        showBNDiffAllowed = rdSortColumnsByBestTValue.Checked
        chkSetYearsToLimit.Enabled = (rdShowCorr_of_BestOffset.Checked)
        grpYearLimits.Enabled = (rdShowCorr_of_BestOffset.Checked And chkSetYearsToLimit.Checked)
        chkShowBNDiff.Visible = rdShowCorr_of_BestOffset.Checked
        lblMinOverlap.Visible = rdShowCorr_of_CurrentOffset.Checked
        txtMinOverlap.Visible = rdShowCorr_of_CurrentOffset.Checked
    End Sub

    Private Sub rdShowCC_of_CurrentOffset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdShowCorr_of_CurrentOffset.CheckedChanged
        syncForVisibility()
    End Sub

    Private Sub chkFramedMatrix_CheckedChanged(ByVal sender As System.Object,
                                               ByVal e As System.EventArgs) _
           Handles chkFramedMatrix.CheckedChanged
        updateEnableStatusOfChocolateSelector()
    End Sub
    Private Sub updateEnableStatusOfChocolateSelector()
        chkUseChocolateColor.Enabled = chkFramedMatrix.Checked
    End Sub

    ''' <summary>
    ''' Also handles EnabledChanged, so when syncForVisibility disables the checkbox, the year group
    ''' is disabled too even if the box stays checked.
    ''' </summary>
    Private Sub chkSetYearsToLimit_CheckedChanged(ByVal sender As System.Object,
                                                  ByVal e As System.EventArgs) _
            Handles chkSetYearsToLimit.CheckedChanged,
                    chkSetYearsToLimit.EnabledChanged
        grpYearLimits.Enabled = chkSetYearsToLimit.Checked And chkSetYearsToLimit.Enabled
    End Sub
    ''' <summary>
    ''' Reads the control directly rather than a saved field, so this choice is not part of the
    ''' snapshot and Cancel leaves it as set.
    ''' </summary>
    Public Function yearLimits() As Boolean
        yearLimits = chkSetYearsToLimit.Checked And chkSetYearsToLimit.Enabled
    End Function

    ''' <summary>
    ''' Only the two T-level boxes are reset; nothing is stored until OK validates them.
    ''' </summary>
    Private Sub cmdDefaults_Click(ByVal sender As System.Object,
                                  ByVal e As System.EventArgs) _
            Handles cmdDefaults.Click
        txtMediumTLevel.Text = CRound(5.5, 1)
        txtLowTLevel.Text = CRound(4.0, 1)
    End Sub

    Private Sub chkExcludeLowTMaxMembers_CheckedChanged(ByVal sender As System.Object,
                                                        ByVal e As System.EventArgs) _
        Handles chkExcludeLowTMaxMembers.CheckedChanged
        ' The dependent checkbox is cleared on every toggle, so it starts unchecked whenever it
        ' reappears.
        chkUncheckExcludedMembers.Visible = chkExcludeLowTMaxMembers.Checked
        chkUncheckExcludedMembers.Checked = False
    End Sub

End Class
