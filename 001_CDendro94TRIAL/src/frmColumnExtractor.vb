''' <summary>
''' Lets the user paste delimited text from the clipboard or a file, pick one column, and write its
''' values as a .wid file. extractColumntextToWidFiles shows the form modally and returns the names
''' of every file saved while it was open. Changing the text or the separator runs
''' updateColumnAndRowInfo, which rebuilds rowBuffer and maxColumnNumber. Reading a column fills
''' lineArrTxt and lineArrDbl, using 1-based row numbers as indexes, and records LowestValue.
''' Convert and save relies on those arrays, so a column must be read first. Each successful save
''' appends one name to createdWidFiles.
''' </summary>
Public Class frmColumnExtractor

    Dim outputWidFilename As String = ""
    ''' <summary>
    ''' Starts as an empty array. It holds one source line per element, so row number r is at index
    ''' r-1.
    ''' </summary>
    Dim rowBuffer(-1) As String
    Dim maxRowNumber As Integer = 0
    Dim maxColumnNumber As Integer = 0
    Dim lineArrTxt(-1) As String
    Dim lineArrDbl(-1) As Double
    Dim valueToAdd As Double = 0
    Dim tabstring As String = Chr(Keys.Tab).ToString
    Dim tabDelimiter As Boolean = False
    Dim commaDelimiter As Boolean = False
    Dim spaceDelimiter As Boolean = False
    Dim delimiter As String = ""
    ''' <summary>
    ''' Stays 99999 until a column is read, so the negative-value warning in cmdConvertAndSave
    ''' cannot fire before then.
    ''' </summary>
    Dim LowestValue As Double = 99999
    ''' <summary>
    ''' Remains Nothing until the first successful save, and then grows by one element per saved
    ''' file.
    ''' </summary>
    Dim createdWidFiles() As String = Nothing
    Dim inputFileName As String = ""

    Public Function extractColumntextToWidFiles() As String()

        On Error GoTo L0

        ' Syncs the delimiter flags and the delimiter string with the radio buttons before the
        ' form is shown, because column counting depends on them.
        setupRadioDelimiterButtons()

        ' The buttons stay disabled until the source box holds text. updateColumnAndRowInfo then
        ' enables them.
        EnableDisableCommandButtons(False)
        clearExtractedData()

        Me.outputWidFilename = ""

        Me.createdWidFiles = Nothing

        ' Blocks until the form closes. cmdConvertAndSave fills createdWidFiles during this time,
        ' so the return value is Nothing if nothing was saved.
        Me.ShowDialog()

        Return Me.createdWidFiles

L0:
        ' Reached only on an error, because the Return above prevents fall-through.
        If Err.Description <> "" Then MsgBox("Error in frmColumnExtractor:" & vbCrLf & Err.Description)
        Return Nothing

    End Function
    Private Sub clearExtractedData()
        Me.txtRowColInfo.Text = ""
        Me.txtCellValue.Text = ""
        Me.txtValueRange.Text = ""
    End Sub
    Private Sub EnableDisableCommandButtons(ByVal enable As Boolean)
        Me.cmdCheckNow.Enabled = enable
        Me.cmdReadInputColumn.Enabled = enable
        Me.cmdConvertAndSave.Enabled = enable
    End Sub
    Private Sub cmdPasteFromClipBoard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPasteFromClipBoard.Click

        On Error GoTo L0

        ' Clipboard data has no source file, so the "#C Column ... from" header line is omitted
        ' when writing.
        Me.inputFileName = ""

        EnableDisableCommandButtons(False)

        ' Setting the text raises TextChanged. That re-analyses the rows and enables the buttons
        ' if the text is non-empty.
        Me.txtSourceData.Text = Clipboard.GetText

' Errors here are silently ignored.
L0:

    End Sub
    Private Sub cmdPasteFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPasteFromFile.Click
        Me.inputFileName = OpenInputFileDialog()
        If inputFileName = "" Then Exit Sub

        If (Not lookfile(Me.inputFileName)) Then
            MsgBox("A file named" & vbCrLf & inputFileName & "does not exist!")
            Me.inputFileName = ""
            Exit Sub
        End If

        Dim wref As String = ""
        Dim infn As Integer
        Dim txt As String = ""

        infn = FreeFile()

        FileOpen(infn, inputFileName, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        ' Joins lines with CRLF and adds no trailing newline. Leading empty lines are dropped
        ' because no separator is added while wref is still empty. For example, lines "", "a", "b"
        ' give "a" & vbCrLf & "b".
        Do Until EOF(infn)
            txt = LineInput(infn)
            If wref <> "" Then wref = wref & vbCrLf
            wref = wref & txt
        Loop

        FileClose(infn)

        Me.txtSourceData.Text = wref

    End Sub
    Private Function OpenInputFileDialog() As String
        Dim OpenDialogBox As New OpenFileDialog
        Dim OutName As String = ""
        Dim dr As DialogResult

        On Error GoTo L0

        OpenDialogBox.Title = "Specify INPUT file with column data"

        dr = OpenDialogBox.ShowDialog()
        ' Only an OK result yields a name. Every other result returns "".
        If dr <> DialogResult.Cancel Then
            If dr = DialogResult.OK Then
                OutName = OpenDialogBox.FileName
            End If
        End If

L0:
        OpenDialogBox.Dispose()

        Return OutName

    End Function
    Private Sub txtSourceData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSourceData.TextChanged
        updateColumnAndRowInfo()
    End Sub
    Private Sub updateColumnAndRowInfo()
        Me.txtCellValue.Text = ""
        Me.txtValueRange.Text = ""
        makeRowBuffer_and_MaxColumnNumber()

        EnableDisableCommandButtons(Me.txtSourceData.Text <> "")
    End Sub
    Private Function _retrieveRowOrColumnNumber(ByVal txtBox As TextBox, ByVal lessThan As Integer, ByRef rowOrColNumber As Integer) As Boolean
        ' Static, so it is captured once from txtFirstDataRowNumber and used to restore whichever
        ' box is validated.
        Static defaultColor As System.Drawing.Color = Me.txtFirstDataRowNumber.BackColor

        ' Zeroed first, so a caller that gets False also gets 0.
        rowOrColNumber = 0

        Dim nstring As String = Trim(txtBox.Text)
        Dim Number As Integer = 1
        Dim hasError As Boolean = False
        If isDigits(nstring) Then
            Number = CInt(nstring)
            ' The accepted range is 1 to lessThan-1. With maxColumnNumber 5, lessThan is 6 and
            ' columns 1-5 pass. Row numbers are capped at 999 whatever the actual row count.
            If Number < 1 Or Number >= lessThan Then
                hasError = True
            End If
        Else
            hasError = True

        End If

        If hasError Then
            ' Invalid input is flagged by colour only. Callers simply abandon their action.
            txtBox.BackColor = Color.LightPink
            Return False
        End If

        rowOrColNumber = Number
        txtBox.BackColor = defaultColor
        Return True

    End Function
    Private Function retrieveFirstDataRowNumber(ByRef _firstDataRowNumber As Integer) As Boolean
        Return _retrieveRowOrColumnNumber(Me.txtFirstDataRowNumber, 1000, _firstDataRowNumber)
    End Function
    Private Function retrieveTestDataRowNumber(ByRef _testRowNumber As Integer) As Boolean
        Return _retrieveRowOrColumnNumber(Me.txtTestRowNumber, 1000, _testRowNumber)

    End Function
    Private Function retrieveColumnNumber(ByRef _testRowNumber As Integer) As Boolean
        ' Depends on maxColumnNumber being current. While it is 0, lessThan is 1, so every column
        ' number is rejected.
        Return _retrieveRowOrColumnNumber(Me.txtColumnNumber, Me.maxColumnNumber + 1, _testRowNumber)
    End Function
    Private Sub cmdFindColumnsAndRows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindColumnsAndRows.Click
        Me.txtCellValue.Text = ""
        Me.txtValueRange.Text = ""

        makeRowBuffer_and_MaxColumnNumber()
        EnableDisableCommandButtons(True)

    End Sub
    Private Sub makeRowBuffer_and_MaxColumnNumber()
        On Error GoTo L0
        If Me.txtSourceData.Text = "" Then Exit Sub

        ' The buffer is replaced before the first-data-row check. If that check fails, the info
        ' text and maxRowNumber keep their previous values.
        Me.rowBuffer = getRowsFromMultiRowString(Me.txtSourceData.Text)

        Me.maxColumnNumber = 0

        Dim firstDataRow As Integer = 0
        Dim row As Integer = 0

        If (Not retrieveFirstDataRowNumber(firstDataRow)) Then Exit Sub

        ' Only rows from the first data row onward count toward the column maximum, so header
        ' lines with other layouts are ignored. If the first data row exceeds the row count, the
        ' loop does not run.
        For row = firstDataRow To Me.rowBuffer.Length
            Me.maxColumnNumber = Math.Max(Me.maxColumnNumber, columnsInRow(Me.rowBuffer(row - 1)))
        Next

        Me.txtRowColInfo.Text = "RowNumber = 1 - " & rowBuffer.Length.ToString & Chr(13) & Chr(10) _
                                & "ColumnNumber = 1 - " & Me.maxColumnNumber.ToString

        Me.maxRowNumber = Me.rowBuffer.Length
        Exit Sub
L0:
        MsgBox("CDendro error in frmColumnExtractor:analyzeData: " & Err.Description)
    End Sub
    ''' <summary>
    ''' Returns the col-th field of a row, using the separator chosen by the radio buttons. If the
    ''' row runs out before field col is reached, empty is set and "" is returned. If no separator
    ''' button is checked, it returns "" without setting empty.
    ''' </summary>
    Private Function extractColumnWordFromRow(ByVal txt As String, ByVal col As Integer, ByRef empty As Boolean) As String
        empty = False
        Dim i As Integer

        Dim pos As Integer = 1
        Dim wrd As String = ""
        If Me.rdSeparatorSpace.Checked Then
            For i = 1 To col
                If pos > txt.Length Then
                    empty = True
                    Return ""
                Else
                    wrd = getword(txt, pos)
                End If
            Next
        ElseIf Me.rdSeparatorComma.Checked Or Me.rdSeparatorTab.Checked Then
            For i = 1 To col
                If pos > txt.Length Then
                    empty = True
                    Return ""
                Else
                    wrd = scanto(txt, pos, Me.delimiter)
                    ' Steps forward one character before the next field is read.
                    pos += 1
                End If
            Next
        End If
        Return wrd

    End Function
    Private Function columnsInRow(ByVal txt As String) As Integer
        ' Blank rows count as zero columns, so they never raise maxColumnNumber.
        If Trim(txt) = "" Then Return 0

        Dim ncols As Integer

        Dim wref As String = ""
        ncols = 0
        Dim pos As Integer = 1
        If spaceDelimiter Then
            ' Trailing spaces are trimmed so they cannot add a column. Only non-empty words are
            ' counted.
            txt = RTrim(txt)
            pos = 1
            Do While pos <= txt.Length
                wref = getword(txt, pos)
                If wref <> "" Then ncols += 1
            Loop
            Return ncols
        End If

        ' With no separator flag set, every row reports zero columns.
        If Not (tabDelimiter Or commaDelimiter) Then Return 0

        For pos = 1 To txt.Length
            wref = scanto(txt, pos, Me.delimiter)
            If Mid(txt, pos, 1) = delimiter Or wref <> "" Then
                ncols += 1
            End If
        Next

        Return ncols
    End Function
    Private Sub cmdReadInputColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReadInputColumn.Click
        Dim msg As String

        Me.txtValueRange.Text = ""

        Dim columnNumber As Integer = 1

        If Not retrieveColumnNumber(columnNumber) Then Exit Sub

        Dim firstDataRowNumber As Integer = 1

        If (Not retrieveFirstDataRowNumber(firstDataRowNumber)) Then Exit Sub

        ' Sized so that row numbers 1..maxRowNumber can be used directly as indexes. Index 0 and
        ' rows before the first data row stay unset.
        ReDim Me.lineArrTxt(Me.maxRowNumber)
        Dim empty As Boolean = False
        Dim nempty As Integer = 0
        Dim ncounted As Integer = 0
        Dim row As Integer = 0
        For row = firstDataRowNumber To Me.maxRowNumber
            empty = False
            ncounted += 1
            Me.lineArrTxt(row) = extractColumnWordFromRow(Me.rowBuffer(row - 1), columnNumber, empty)
            If empty Then nempty += 1
        Next

        If nempty > 0 Then
            msg = nempty.ToString & " column values out of " & ncounted.ToString & " were empty!" & vbCrLf & _
                  "Check your column separator setting!" & vbCrLf & _
                  "Continue anyhow?"
            ' Cancelling here leaves lineArrDbl and LowestValue from any previous read untouched.
            If MsgBox(msg, vbOKCancel) = vbCancel Then Exit Sub
        End If

        ReDim Me.lineArrDbl(Me.maxRowNumber)
        Dim converted As Integer = 0
        For row = firstDataRowNumber To Me.maxRowNumber
            ' Cells that are not numeric, such as a header word, become 0. That 0 then takes part
            ' in the low/high range and is written to the file.
            If isIntOrFloatPosOrNeg(Me.lineArrTxt(row)) Then
                Me.lineArrDbl(row) = CDbl(Me.lineArrTxt(row))
                converted += 1
            Else
                Me.lineArrDbl(row) = 0
            End If
        Next

        getAndShowLowHighValues()

        msg = ncounted.ToString & " value strings read." & vbCrLf & converted.ToString & " values converted."
        ' Up to 20 unconverted cells pass without a separator warning.
        If (ncounted - converted) > 20 Then
            msg = msg & vbCrLf & "Check your column separator settings!"
        End If
        MsgBox(msg)

    End Sub
    Private Sub getAndShowLowHighValues()
        Dim firstDataRowNumber As Integer
        ' This local shadows the field. The bounds start at ±99999, so if every value exceeds
        ' 99999 the shown low is 99999. The field is copied at the end for the negative check.
        Dim LowestValue As Double = 99999
        Dim HighestValue As Double = -99999
        Dim row As Integer
        firstDataRowNumber = 1


        If (Not retrieveFirstDataRowNumber(firstDataRowNumber)) Then Exit Sub

        For row = firstDataRowNumber To Me.maxRowNumber
            LowestValue = Math.Min(LowestValue, Me.lineArrDbl(row))
            HighestValue = Math.Max(HighestValue, Me.lineArrDbl(row))
        Next

        Me.txtValueRange.Text = CRound(LowestValue, 2) & " ... " & CRound(HighestValue, 2)
        Me.LowestValue = LowestValue
    End Sub
    Private Sub cmdCheckNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheckNow.Click
        On Error GoTo L0

        Dim rownumber As Integer = 0
        Dim empty As Boolean = False


        If Not retrieveTestDataRowNumber(rownumber) Then Exit Sub

        Dim colindex As Integer = 1
        If Not retrieveColumnNumber(colindex) Then Exit Sub

        ' Row numbers up to 999 pass validation, so they are checked here against the actual row
        ' count.
        If rownumber <= Me.maxRowNumber And colindex <= Me.maxColumnNumber Then
            Me.txtCellValue.Text = extractColumnWordFromRow(Me.rowBuffer(rownumber - 1), colindex, empty)
            If empty Then
                MsgBox("Empty column! ... Check your column separator settings!")
            End If
        Else
            Me.txtCellValue.Text = ""
        End If

L0:
    End Sub
    Private Sub cmdConvertAndSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConvertAndSave.Click
        If Me.txtValueToAdd.Text = "" Then
            ' An empty box is treated as adding nothing, and the "0" is written back into the box.
            Me.txtValueToAdd.Text = "0"
        ElseIf Not isIntOrFloatPosOrNeg(Me.txtValueToAdd.Text) Then
            MsgBox("Value to add is not specified. Select 0 if not required.")
            Exit Sub
        End If

        Me.valueToAdd = CDbl(Me.txtValueToAdd.Text)

        ' The scale factor is not applied in this check. For example, a lowest value of 12.3 with
        ' -20 added gives -7.7, and the user is asked whether to continue.
        If (Me.LowestValue + Me.valueToAdd) < 0 Then
            If MsgBox("The lowest value within your .wid file will anyhow be negative (" & CRound(Me.LowestValue + Me.valueToAdd, 2) & ")!" & vbCrLf & _
                      "Continue?", vbOKCancel) = vbCancel Then Exit Sub
        End If

        Dim endyear As Integer = 0

        If Me.txtEndYear.Text <> "" Then
            If (Not isInteger(Me.txtEndYear.Text, endyear)) Then
                MsgBox("The EndYear should either be empty or a year number.")
                Exit Sub
            End If
        End If

        Dim scalefactor As Double = 1

        If Me.txtScaleFactor.Text <> "" Then
            If isIntOrFloatPosOrNeg(Me.txtScaleFactor.Text) Then
                ' Scale factor defaults to 1 when the box is empty.
                scalefactor = CVal(Me.txtScaleFactor.Text)
            Else
                MsgBox("Scaling factor not properly specified. Default is ""1"".")
                Exit Sub
            End If
        End If

        ' outputWidFilename is filled through ByRef only on success. A cancelled save dialog
        ' returns False and nothing is recorded.
        If writeColumnValues(Me.valueToAdd, scalefactor, Me.outputWidFilename) Then
            Dim nCreated As Integer = 0
            If Me.createdWidFiles IsNot Nothing Then nCreated = Me.createdWidFiles.Length
            nCreated += 1
            ' Grows the list by one while keeping earlier names, so several files can be saved in
            ' one session.
            ReDim Preserve Me.createdWidFiles(nCreated - 1)
            Me.createdWidFiles(nCreated - 1) = Me.outputWidFilename

            Dim msg As String = "A .wid file has been written to" & vbCrLf & outputWidFilename & vbCrLf & vbCrLf & _
                                "Close this window now?"

            If MsgBox(msg, vbYesNo) = vbYes Then Me.Close()
        End If
    End Sub
    Private Function getOutputFileName() As String
        Dim SaveDialogBox As New SaveFileDialog
        Dim OutName As String = ""
        Dim dr As DialogResult

        On Error GoTo L0

        SaveDialogBox.Title = "Specify OUTPUT .wid file for extracted column"

        dr = SaveDialogBox.ShowDialog()
        If dr <> DialogResult.Cancel Then
            If dr = DialogResult.OK Then
                OutName = SaveDialogBox.FileName
            End If
        End If

L0:
        SaveDialogBox.Dispose()

        Return OutName

    End Function
    Private Function writeColumnValues(ByVal valuetoadd As Double, ByVal scaleFactor As Double, ByRef widFileName As String) As Boolean

        On Error GoTo L0

        ' Cleared first so a failed write leaves the caller with "".
        widFileName = ""

        Dim endYearAtLastRow As Boolean = Me.rdEndYearAtLastRow.Checked
        Dim column As Integer = 1
        If Not retrieveColumnNumber(column) Then Return False

        Dim firstDataRowNumber As Integer = 1
        If Not retrieveFirstDataRowNumber(firstDataRowNumber) Then Return False

        Dim row, dataIndex As Integer

        Dim outfilename As String = getOutputFileName()
        If outfilename = "" Then Return False

        Dim outf As Integer = FreeFile()

        FileOpen(outf, outfilename, OpenMode.Output)

        ' Optional "#C" header lines come before the values. The end-year text is written as
        ' typed.
        If Me.txtEndYear.Text <> "" Then
            PrintLine(outf, "#C DATED " & Me.txtEndYear.Text)
        End If

        If Me.inputFileName <> "" Then
            PrintLine(outf, "#C Column " & column & " from " & Me.inputFileName)
        End If

        If valuetoadd <> 0 Then
            PrintLine(outf, "#C The value " & CRound(valuetoadd, 2) & " has been added to each original column value.")
        End If

        Dim newvalue As Double
        Dim newvaluestring As String
        dataIndex = 0

        Dim i As Integer = 0
        ' Writes one value per data row. With the end year at the last row, values go out in
        ' reverse. For example, with first data row 2 and 5 rows, the order is 2,3,4,5 going
        ' forward or 5,4,3,2 in reverse.
        For row = firstDataRowNumber To Me.maxRowNumber
            If endYearAtLastRow Then
                i = Me.maxRowNumber - dataIndex
            Else
                i = firstDataRowNumber + dataIndex
            End If

            ' The value is added before scaling. For example, 1.234 with 1 added and a scale
            ' factor of 100 gives 223.4, rounded to 2 places.
            newvalue = scaleFactor * (Me.lineArrDbl(i) + valuetoadd)
            newvaluestring = CRound(newvalue, 2)
            PrintLine(outf, newvaluestring)
            dataIndex += 1
        Next

        FileClose(outf)

        widFileName = outfilename

        Return True

L0:
        ' outf is 0 only if the error came before FreeFile. The function then ends with its
        ' default False.
        If outf <> 0 Then FileClose(outf)
        MsgBox("Error description: " & Err.Description)
    End Function
    Private Sub rdSeparator_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdSeparatorComma.CheckedChanged, rdSeparatorTab.CheckedChanged, rdSeparatorSpace.CheckedChanged

        ' Unchecking a button also raises the event, so only the newly checked button acts. This
        ' keeps the row/column info from being recomputed twice per switch.
        If CType(sender, RadioButton).Checked Then
            tabDelimiter = Me.rdSeparatorTab.Checked
            commaDelimiter = Me.rdSeparatorComma.Checked
            spaceDelimiter = Me.rdSeparatorSpace.Checked

            setupRadioDelimiterButtons()
        End If


    End Sub
    Private Sub setupRadioDelimiterButtons()
        tabDelimiter = Me.rdSeparatorTab.Checked
        commaDelimiter = Me.rdSeparatorComma.Checked
        spaceDelimiter = Me.rdSeparatorSpace.Checked

        ' If no button is checked, delimiter keeps its previous value.
        If tabDelimiter Then
            delimiter = tabstring
        ElseIf commaDelimiter Then
            delimiter = ","
        ElseIf spaceDelimiter Then
            delimiter = " "
        End If
        ' Column counts depend on the separator, so the row/column info is rebuilt after every
        ' change.
        updateColumnAndRowInfo()
    End Sub
    Private Sub frmColumnExtractor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' GroupBoxB is pinned to the right edge and GroupBoxA sits to its left at the bottom. The
        ' source box fills the remaining space.
        Me.GroupBoxB.Left = Me.Width - Me.GroupBoxB.Width - 30

        Me.GroupBoxA.Left = Me.GroupBoxB.Left - Me.GroupBoxA.Width - 20
        Me.GroupBoxA.Top = Me.ClientSize.Height - Me.GroupBoxA.Height - 20

        Me.txtSourceData.Width = Me.ClientSize.Width - Me.txtSourceData.Left - Me.GroupBoxB.Width - 20
        Me.txtSourceData.Height = Me.ClientSize.Height - Me.txtSourceData.Top - Me.GroupBoxA.Height - 40
    End Sub

End Class
