' Modal options dialog for a correlation matrix report. Callers invoke _getOptions, which
' snapshots the current settings, copies them into the controls, shows the form and returns True
' only when OK closed it. While the dialog is open, the sort and offset radio handlers run
' syncForVisibility, which writes the sort choices straight into the fields and hides controls
' that do not apply. cmdOK validates the overlap and matrix-cell threshold text, copies the
' controls back into the fields and keeps the form open on bad input; cmdCancel rolls the fields
' back from the snapshot. Afterwards the report code reads the choices through the
' underscore-prefixed functions, several of which return False for a dependent option when its
' parent option is off.
Option Strict Off
Option Explicit On

Friend Class frmCCSpec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Return value for _getOptions: reset to False before the dialog is shown and set True only by
    ''' an OK that passes validation.
    ''' </summary>
    Dim result As Boolean

    ' what to show
    Dim showCurrentOffsets As Boolean = True
    Dim showBestOffsets As Boolean = False
    Dim sortByCurrentOrder As Boolean = True
    Dim sortByNBest As Boolean = False
    Dim NBestForSort As Integer = 3
    Dim sortByTTestSelected As Boolean = True
    Dim sortByCountTGEX As Boolean = False
    Dim includeSortKey As Boolean = False
    Dim minOverlapForDisplay As Integer = 20
    Dim framedMatrixFormat As Boolean = True
    Dim useChocolateColor As Boolean = True

    ' which labels
    Dim showOffset As Boolean = False
    Dim showCorrCoeff As Boolean = True
    Dim showTTest As Boolean = True
    Dim showOverlap As Boolean = True
    Dim showBNDiff As Boolean = False
    Dim showRestOfCollection As Boolean = True

    ' matrix cell data
    Dim minCCForInclude As Double = 0.5
    Dim minTTForInclude As Double = 7
    Dim printMatrixCells As Boolean = False


    Private Sub frmCCSpec_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rdShowCC_of_CurrentOffset.Checked = showCurrentOffsets
        rdShowCC_of_BestOffset.Checked = showBestOffsets
        rdSortByCurrentOrder.Checked = sortByCurrentOrder
        rdSortByNBestMatchings.Checked = sortByNBest
        rdSortByCountTGEX.Checked = sortByCountTGEX

        ' The count-sort radio label carries the current global threshold, formatted through
        ' CRound with one decimal.
        rdSortByCountTGEX.Text = "Sort by number of matches with T>=" & CRound(parameters.p_CountOnlyMatchesGEX, 1)

        ' Matches the visibility of the threshold inputs to the checkbox state the form starts
        ' with.
        chkPrintMatrixCellsShow(chkPrintMatrixCells.Checked)

        txtChkPrintCC.Text = CRound(minCCForInclude, 2)
        txtChkPrintTT.Text = CRound(minTTForInclude, 1)
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim OK_pressed As Boolean = True
        Dim s_ As String
        Dim isNumber As Boolean
        Dim v1_ As Double


        ' check overlap
        Dim ov As Object
        ' Text that is not digits is replaced by the default 20, and values below 8 are raised to
        ' 8, e.g. "5" becomes "8". In both cases the form stays open so the user sees the
        ' corrected value.
        ov = Me.txtMinOverlap.Text
        If Not isDigits(ov) Then
            BeepNow()
            txtMinOverlap.Text = "20"
            OK_pressed = False
        ElseIf CInt(ov) < 8 Then
            BeepNow()
            txtMinOverlap.Text = "8"
            OK_pressed = False
        Else
            minOverlapForDisplay = CInt(ov)
        End If

        ' take show elements
        showCurrentOffsets = rdShowCC_of_CurrentOffset.Checked
        showBestOffsets = rdShowCC_of_BestOffset.Checked

        sortByCurrentOrder = rdSortByCurrentOrder.Checked
        sortByNBest = rdSortByNBestMatchings.Checked
        ' The count is read back from the label that _getOptions, cmdUp and cmdDown write.
        NBestForSort = CInt(lblSortByN.Text)
        sortByTTestSelected = chkSortByTTest.Checked
        sortByCountTGEX = rdSortByCountTGEX.Checked

        includeSortKey = chkIncludeSortkey.Checked
        framedMatrixFormat = chkFramedMatrix.Checked
        useChocolateColor = chkUseChocolateColor.Checked
        showOffset = chkShowOffset.Checked

        showCorrCoeff = chkShowCorr.Checked
        showTTest = chkShowTTest.Checked
        showOverlap = chkShowOverlap.Checked
        showBNDiff = chkShowBNDiff.Checked

        showRestOfCollection = chkRestOfCollection.Checked

        ' check matrix cells data
        If chkPrintMatrixCells.Checked Then
            ' isNumber ends up True when a value fails. The correlation text must parse and lie
            ' within -1..1, so "1.5" sets it and resets the box to 0.5. The T-test text is checked
            ' only if the correlation text passed, so at most one box is reset per click.
            s_ = txtChkPrintCC.Text
            isNumber = False
            If isIntOrFloatPosOrNeg(s_) Then
                v1_ = CVal(s_)
                If v1_ < -1 Or v1_ > 1 Then
                    isNumber = True
                End If
            Else
                isNumber = True
            End If
            If isNumber Then
                Me.txtChkPrintCC.Text = "0.5"
            End If

            If isNumber = False Then
                s_ = txtChkPrintTT.Text
                isNumber = Not isIntOrFloatPosOrNeg(s_)
                If isNumber Then
                    Me.txtChkPrintTT.Text = "7"
                End If
            End If

            If isNumber Then
                BeepNow()
                OK_pressed = False
            End If

        End If


        ' The threshold text is parsed only here, after both checks passed or with the print
        ' option off.
        If OK_pressed Then
            minCCForInclude = CVal(txtChkPrintCC.Text)
            minTTForInclude = CVal(txtChkPrintTT.Text)
            printMatrixCells = chkPrintMatrixCells.Checked


            result = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Snapshot of the display and sort fields (not the matrix-cell thresholds), taken by
    ''' _getOptions before the dialog opens.
    ''' </summary>
    Private Sub saveOldSettings()
        old_showCurrentOffsets = showCurrentOffsets
        old_showBestOffsets = showBestOffsets
        old_sortByCurrentOrder = sortByCurrentOrder
        old_sortByNBest = sortByNBest
        old_NBestForSort = NBestForSort
        old_sortByTTestSelected = sortByTTestSelected
        old_sortByCountTGEX = sortByCountTGEX
        old_includeSortKey = includeSortKey
        old_minOverlapForDisplay = minOverlapForDisplay
        old_framedMatrixFormat = framedMatrixFormat
        old_useChocolateColor = useChocolateColor

        old_showOffset = showOffset
        old_showCorrCoeff = showCorrCoeff
        old_showTTest = showTTest
        old_showOverlap = showOverlap
        old_showBNDiff = showBNDiff

        old_showRestOfCollection = showRestOfCollection
    End Sub

    ''' <summary>
    ''' Undoes whatever syncForVisibility and a failed OK wrote into the fields while the dialog was
    ''' open.
    ''' </summary>
    Private Sub restoreOldSettings()
        showCurrentOffsets = old_showCurrentOffsets
        showBestOffsets = old_showBestOffsets
        sortByCurrentOrder = old_sortByCurrentOrder
        sortByNBest = old_sortByNBest
        NBestForSort = old_NBestForSort
        sortByTTestSelected = old_sortByTTestSelected
        sortByCountTGEX = old_sortByCountTGEX
        includeSortKey = old_includeSortKey
        minOverlapForDisplay = old_minOverlapForDisplay
        framedMatrixFormat = old_framedMatrixFormat
        useChocolateColor = old_useChocolateColor

        showOffset = old_showOffset
        showCorrCoeff = old_showCorrCoeff
        showTTest = old_showTTest
        showOverlap = old_showOverlap
        showBNDiff = old_showBNDiff

        showRestOfCollection = old_showRestOfCollection
    End Sub


    Public Function _showCurrentOffsets() As Boolean
        _showCurrentOffsets = showCurrentOffsets
    End Function

    Public Function _showBestOffset() As Boolean
        _showBestOffset = showBestOffsets
    End Function

    Public Function _sortByCurrentOrder() As Boolean
        _sortByCurrentOrder = sortByCurrentOrder
    End Function
    Public Function _sortByNBest() As Boolean
        _sortByNBest = sortByNBest
    End Function
    ''' <summary>
    ''' 0 means no N-best sorting. With current-order sorting selected this returns 0 even if the
    ''' stored count is, say, 3.
    ''' </summary>
    Public Function _NBestForSort() As Integer
        If sortByCurrentOrder Then
            _NBestForSort = 0
        Else
            _NBestForSort = NBestForSort
        End If
    End Function
    ''' <summary>
    ''' _sortByTTest and _sortByCorrCoeff never both return True, and both are False unless N-best
    ''' sorting is on. The checkbox picks which one applies.
    ''' </summary>
    Public Function _sortByTTest() As Boolean
        _sortByTTest = _sortByNBest() And sortByTTestSelected
    End Function
    Public Function _sortByCorrCoeff() As Boolean
        _sortByCorrCoeff = (_sortByNBest() And Not sortByTTestSelected)
    End Function
    Public Function _sortByCountTGEX() As Boolean
        _sortByCountTGEX = sortByCountTGEX
    End Function
    ''' <summary>
    ''' The sort-key column is reported only for the two sort modes that have a key.
    ''' </summary>
    Public Function _includeSortKey() As Boolean
        _includeSortKey = (sortByNBest Or sortByCountTGEX) And includeSortKey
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
        _showOffset = showOffset
    End Function
    Public Function _showCorr() As Boolean
        _showCorr = showCorrCoeff
    End Function
    Public Function _showTTest() As Boolean
        _showTTest = showTTest
    End Function
    Public Function _showOverlap() As Boolean
        _showOverlap = showOverlap
    End Function
    ''' <summary>
    ''' The best/next-best difference is only reported with best-offset values, so this is False
    ''' whenever current offsets are shown.
    ''' </summary>
    Public Function _showBNDiff() As Boolean
        _showBNDiff = (showBestOffsets And showBNDiff)
    End Function
    Public Function _showRestOfCollection() As Boolean
        _showRestOfCollection = showRestOfCollection
    End Function

    Public Function _printMatrixCells() As Boolean
        _printMatrixCells = printMatrixCells
    End Function

    Public Function _minCCForInclude() As Double
        _minCCForInclude = minCCForInclude
    End Function

    Public Function _minTTForInclude() As Double
        _minTTForInclude = minTTForInclude
    End Function

    Private Sub rdShowCC_of_BestOffset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdShowCC_of_BestOffset.CheckedChanged
        syncForVisibility()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        result = False

        restoreOldSettings()
        Me.Close()
    End Sub


    ''' <summary>
    ''' Snapshot storage filled by saveOldSettings. When the dialog is opened through _getOptions,
    ''' these initial values are overwritten before restoreOldSettings can read them.
    ''' </summary>
    Dim old_showCurrentOffsets As Boolean = False
    Dim old_showBestOffsets As Boolean = False
    Dim old_sortByCurrentOrder As Boolean = False
    Dim old_sortByNBest As Boolean = False
    Dim old_NBestForSort As Integer = 3
    Dim old_sortByTTestSelected As Boolean = True
    Dim old_sortByCountTGEX As Boolean = True
    Dim old_includeSortKey As Boolean = False
    Dim old_minOverlapForDisplay As Integer = 20
    Dim old_framedMatrixFormat As Boolean
    Dim old_useChocolateColor As Boolean

    Dim old_showOffset As Boolean = False
    Dim old_showCorrCoeff As Boolean = True
    Dim old_showTTest As Boolean = True
    Dim old_showOverlap As Boolean = True
    Dim old_showBNDiff As Boolean = False
    Dim old_showRestOfCollection As Boolean = True

    ''' <summary>
    ''' Setting the controls before ShowDialog fires their CheckedChanged handlers right away.
    ''' syncForVisibility is then called once more, so visibility matches the final combination.
    ''' Closing the form other than by OK leaves result False.
    ''' </summary>
    Public Function _getOptions() As Boolean
        saveOldSettings()

        rdShowCC_of_CurrentOffset.Checked = _showCurrentOffsets()
        rdShowCC_of_BestOffset.Checked = showBestOffsets
        rdSortByCurrentOrder.Checked = sortByCurrentOrder
        rdSortByNBestMatchings.Checked = sortByNBest

        lblSortByN.Text = NBestForSort.ToString
        chkSortByTTest.Checked = sortByTTestSelected
        chkIncludeSortkey.Checked = includeSortKey
        txtMinOverlap.Text = minOverlapForDisplay.ToString

        chkFramedMatrix.Checked = framedMatrixFormat
        chkUseChocolateColor.Checked = useChocolateColor

        updateEnableStatusOfChocolateSelector()

        chkShowOffset.Checked = showOffset
        chkShowCorr.Checked = showCorrCoeff
        chkShowTTest.Checked = showTTest
        chkShowOverlap.Checked = showOverlap
        chkShowBNDiff.Checked = showBNDiff

        chkRestOfCollection.Checked = showRestOfCollection

        result = False
        syncForVisibility()

        Me.ShowDialog()
        _getOptions = result
    End Function

    ''' <summary>
    ''' Builds a legend of the values shown in each matrix cell, in display order. For example, with
    ''' correlation and overlap on and current offsets shown, it gives "Groups are: &lt;CorrCoeff at
    ''' current offset, Overlap&gt;". tex2 counts the items already written, so a separator goes
    ''' only before the second and later ones. The finished text passes through filterTextForHTML
    ''' before it is returned.
    ''' </summary>
    Public Function _groupsAre() As String
        Dim tex2 As Short
        _groupsAre = "Groups are: <"
        tex2 = 0

        If showOffset Then
            _groupsAre = _groupsAre & "Offset rel. member at row"
            tex2 = tex2 + 1
        End If
        If showCorrCoeff Then
            If tex2 > 0 Then
                _groupsAre = _groupsAre & ", "
            End If
            If _showCurrentOffsets() Then
                _groupsAre = _groupsAre & "CorrCoeff at current offset"
            Else
                _groupsAre = _groupsAre & "Best corrCoeff value"
            End If
            tex2 = tex2 + 1
        End If
        If showTTest Then
            If tex2 > 0 Then
                _groupsAre = _groupsAre & ", "
            End If
            If _showCurrentOffsets() Then
                _groupsAre = _groupsAre & "T-test value at current offset"
            Else
                _groupsAre = _groupsAre & "Best T-test value"
            End If
            tex2 = tex2 + 1
        End If
        If showOverlap Then
            If tex2 > 0 Then
                _groupsAre = _groupsAre & ", "
            End If
            _groupsAre = _groupsAre & "Overlap"
            tex2 = tex2 + 1
        End If
        If _showBNDiff() Then
            If tex2 > 0 Then
                _groupsAre = _groupsAre & ", "
            End If
            _groupsAre = _groupsAre & "Difference between Best and Next best correlation value"
        End If
        _groupsAre = _groupsAre & ">"

        _groupsAre = filterTextForHTML(_groupsAre)
    End Function
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click

        ' Caps the N-best count at 10, while cmdDown keeps it at least 1. Each change is shown at
        ' once in the label that cmdOK reads.
        If NBestForSort < 10 Then
            NBestForSort = NBestForSort + 1
        End If

        display_sortByN()

    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        If NBestForSort > 1 Then
            NBestForSort = NBestForSort - 1
        End If

        display_sortByN()

    End Sub

    Private Sub display_sortByN()
        lblSortByN.Text = NBestForSort.ToString
    End Sub

    Private Sub rdSortByNBestMatchings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdSortByNBestMatchings.CheckedChanged, rdSortByCurrentOrder.CheckedChanged
        syncForVisibility()
    End Sub

    ''' <summary>
    ''' Writes the sort radio states into the fields immediately, before OK, which is why Cancel
    ''' needs the snapshot. Dependent controls are hidden rather than disabled: the N-best controls
    ''' need N-best sorting, the sort-key box needs a keyed sort mode, the best/next difference
    ''' needs best offsets, and the minimum overlap applies only to current offsets.
    ''' </summary>
    Private Sub syncForVisibility()
        ' sync status of radioButtons for matrix slect and sorting
        sortByCurrentOrder = rdSortByCurrentOrder.Checked
        sortByNBest = rdSortByNBestMatchings.Checked

        sortByCountTGEX = rdSortByCountTGEX.Checked


        ' show//hide components that depend on radiobutton values
        lblSortByN.Visible = sortByNBest
        cmdDown.Visible = sortByNBest
        cmdUp.Visible = sortByNBest
        chkSortByTTest.Visible = sortByNBest
        chkIncludeSortkey.Visible = sortByNBest Or sortByCountTGEX

        chkShowBNDiff.Visible = Me.rdShowCC_of_BestOffset.Checked
        lblMinOverlap.Visible = Me.rdShowCC_of_CurrentOffset.Checked
        Me.txtMinOverlap.Visible = Me.rdShowCC_of_CurrentOffset.Checked
    End Sub

    Private Sub rdShowCC_of_CurrentOffset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdShowCC_of_CurrentOffset.CheckedChanged
        syncForVisibility()
    End Sub

    Private Sub chkFramedMatrix_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFramedMatrix.CheckedChanged
        updateEnableStatusOfChocolateSelector()
    End Sub

    Private Sub updateEnableStatusOfChocolateSelector()
        ' The colour option applies only to the framed format, so it is greyed out otherwise and
        ' keeps its checked state.
        chkUseChocolateColor.Enabled = chkFramedMatrix.Checked
    End Sub

    Private Sub rdSortByCountTGEX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdSortByCountTGEX.CheckedChanged
        ' Selecting count sorting presets the sort-key option on and the rest-of-collection option
        ' off. The user can still change both before OK.
        If rdSortByCountTGEX.Checked Then
            chkIncludeSortkey.Checked = True ' activate
            chkRestOfCollection.Checked = False ' deactivate
        End If
    End Sub

    Private Sub chkPrintMatrixCells_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrintMatrixCells.CheckedChanged
        chkPrintMatrixCellsShow(chkPrintMatrixCells.Checked)

    End Sub
    ''' <summary>
    ''' Shows or hides both threshold labels and text boxes together with the print-cells option.
    ''' </summary>
    Private Sub chkPrintMatrixCellsShow(ByVal doShow As Boolean)
        lblChkPrint1.Visible = doShow
        txtChkPrintCC.Visible = doShow
        lblChkPrint2.Visible = doShow
        txtChkPrintTT.Visible = doShow
    End Sub

End Class
