''' <summary>
''' Converts delimited tabular text, pasted from the clipboard or read from a text file, into
''' Heidelberg-format tree-ring series, one series per data column. The analyze button must run
''' before any copy or convert button: it reads the delimiter and layout options into ctrl, splits
''' the text into txtLine, and counts the columns. It then marks which columns hold data in
''' columnHasData and builds one identity per column in columnId. Later handlers rely on these four
''' shared pieces of state. Every cell lookup goes through stringOfColumn, which re-scans the row's
''' text each time it is called.
''' </summary>
Public Class frmTabReader
    ''' <summary>
    ''' Source text split into rows; index 0 is the first text row, which holds identities when
    ''' chkId_InTopRow is checked.
    ''' </summary>
    Dim txtLine() As String = New String(0) {}
    ''' <summary>
    ''' Identity per column index, sized to maxTxtColumnIx + 1 by makeIdentities; entries for
    ''' columns without data, or for the year column, stay Nothing.
    ''' </summary>
    Dim columnId() As String
    ''' <summary>
    ''' True for each data column that has at least one non-empty cell below any identity row; the
    ''' year column's entry is never set and stays False.
    ''' </summary>
    Dim columnHasData() As Boolean
    Dim ctrl As New ctrlInfo

    ''' <summary>
    ''' Layout settings shared by all parsing methods: updateControlInfo fills the delimiter, flags
    ''' and minimum indices, and updateDataInfo fills the maximum indices.
    ''' </summary>
    Class ctrlInfo
        Friend delimiter As String
        Friend find_IdInTopRow As Boolean
        Friend find_YearInLeftColumn As Boolean

        ''' <summary>
        ''' 1 when row 0 holds identities, so data scans skip it; otherwise 0.
        ''' </summary>
        Friend minTxtRowIx As Integer
        Friend maxTxtRowIx As Integer
        ''' <summary>
        ''' 1 when column 0 holds years, so that column is never treated as a series; otherwise 0.
        ''' </summary>
        Friend minTxtDataColumnIx As Integer
        ''' <summary>
        ''' Highest delimiter count found on any row, which equals the last column index: a row
        ''' "1950&lt;tab&gt;12&lt;tab&gt;15" gives 2.
        ''' </summary>
        Friend maxTxtColumnIx As Integer
    End Class

    ''' <summary>
    ''' Clears the text boxes before showing the form modally, so a new import starts with empty
    ''' fields.
    ''' </summary>
    Public Sub importData()
        emptyFields()
        Me.ShowDialog()
    End Sub

    Private Sub emptyFields()
        txtSourceData.Text = ""
        txtRowIndex.Text = ""
        txtColumnIndex.Text = ""
        txtValue.Text = ""
        txtInfo.Text = ""
    End Sub

    ''' <summary>
    ''' Tab is the default delimiter; the text box is read only when the "other" option is chosen.
    ''' </summary>
    Private Sub updateControlInfo()
        On Error GoTo L0


        With ctrl
            .delimiter = vbTab
            If Me.rdOtherDelimeter.Checked Then
                ' cmdConvertNow rejects a blank delimiter box before this runs, so here a space is
                ' chosen by typing "<space>"; the box is rewritten to that token so the choice
                ' stays visible.
                If Trim(txtDelimiter.Text) = "" Or txtDelimiter.Text = " " Or LCase(txtDelimiter.Text) = "<space>" Then
                    txtDelimiter.Text = "<space>"
                    .delimiter = " "
                ElseIf Trim(txtDelimiter.Text) = vbTab Or LCase(txtDelimiter.Text) = "<tab>" Then
                    txtDelimiter.Text = "<tab>"
                    .delimiter = vbTab
                Else
                    ' A delimiter longer than one character is allowed; the scanning code steps
                    ' past it using its full length.
                    .delimiter = Trim(txtDelimiter.Text)
                End If
            End If

            .find_IdInTopRow = chkId_InTopRow.Checked
            .find_YearInLeftColumn = chkEndYearInCol0.Checked

            .minTxtRowIx = IIf(.find_IdInTopRow, 1, 0)
            .minTxtDataColumnIx = IIf(.find_YearInLeftColumn, 1, 0)

        End With

L0:
    End Sub

    ''' <summary>
    ''' Must run after txtLine is filled and after updateControlInfo, because the column count
    ''' depends on the chosen delimiter. findEmptyColumns depends on both maximum indices, so it
    ''' runs last.
    ''' </summary>
    Private Sub updateDataInfo()
        On Error GoTo L0
        With ctrl
            .maxTxtRowIx = txtLine.Length - 1
            .maxTxtColumnIx = countColumns()
        End With

        findEmptyColumns()
        Exit Sub
L0:
    End Sub
    ''' <summary>
    ''' Counts the delimiters on each row and returns the largest count, which is the highest column
    ''' index. A row with no delimiter counts as 0, meaning a single column.
    ''' </summary>
    Private Function countColumns() As Integer
        On Error GoTo L0
        Dim i As Integer, lineColCount As Integer, delimitorPos As Integer
        Dim maxColCount As Integer = 0

        For RowIx As Integer = 0 To ctrl.maxTxtRowIx
            i = 1
            lineColCount = 0
            Do While i <= txtLine(RowIx).Length
                delimitorPos = InStr(i, txtLine(RowIx), ctrl.delimiter)

                If delimitorPos > 0 Then
                    lineColCount = lineColCount + 1
                    ' Stepping past the whole delimiter keeps a multi-character delimiter from
                    ' being counted again at its second character.
                    i = delimitorPos + ctrl.delimiter.Length
                Else
                    i = txtLine(RowIx).Length + 1
                End If
            Loop

            maxColCount = Math.Max(maxColCount, lineColCount)
        Next RowIx
        Return maxColCount
L0:
    End Function

    ''' <summary>
    ''' Uses a 1-based position i and skips one delimiter for each column before columnIx. For
    ''' "a&lt;tab&gt;b&lt;tab&gt;c" and column 1, the first delimiter sits at position 2, so i
    ''' becomes 3; the next delimiter sits at 4, so Mid(line, 3, 1) gives "b". An out-of-range row,
    ''' an empty line, or too few delimiters all give "".
    ''' </summary>
    Private Function stringOfColumn(ByVal rowIx As Integer, ByVal columnIx As Integer) As String
        Dim i As Integer, delimitorPos As Integer

        On Error GoTo L0
        stringOfColumn = ""

        If rowIx >= 0 And rowIx < txtLine.Length Then
            If txtLine(rowIx) <> "" Then

                Dim rowString As String = txtLine(rowIx)

                i = 1
                For colIx As Integer = 0 To columnIx
                    delimitorPos = InStr(i, txtLine(rowIx), ctrl.delimiter, CompareMethod.Text)
                    If colIx < columnIx Then
                        If delimitorPos > 0 Then
                            i = delimitorPos + ctrl.delimiter.Length
                        Else
                            Exit Function
                        End If
                    End If
                Next
                ' No delimiter after the start means this is the row's last field, so the rest of
                ' the line is taken and trimmed. Inner fields are returned untrimmed.
                If delimitorPos = 0 Then
                    stringOfColumn = Trim(Mid(txtLine(rowIx), i))
                Else
                    stringOfColumn = Mid(txtLine(rowIx), i, (delimitorPos - i))
                End If
            End If
        End If

        Exit Function
L0:

    End Function

    ''' <summary>
    ''' Returns True only if every data column has a non-empty identity and each one is strictly
    ''' greater, ignoring case, than the identity of every later data column. A duplicate identity
    ''' therefore counts as unsorted.
    ''' </summary>
    Private Function ColumnIdentities_AreSorted() As Boolean
        On Error GoTo L0

        For i As Integer = ctrl.minTxtDataColumnIx To ctrl.maxTxtColumnIx - 1
            If columnHasData(i) Then
                If columnId(i) = "" Then
                    ColumnIdentities_AreSorted = False
                    Exit Function
                End If
                For j As Integer = i + 1 To ctrl.maxTxtColumnIx
                    If columnHasData(j) Then
                        If UCase(columnId(i)) >= UCase(columnId(j)) Then
                            ColumnIdentities_AreSorted = False
                            Exit Function
                        End If
                    End If
                Next j
            End If
        Next
        ColumnIdentities_AreSorted = True
        Exit Function
L0:

    End Function


    ''' <summary>
    ''' Requires columnHasData from findEmptyColumns. Identities come from row 0 when that option is
    ''' set; generated letter codes are used when there is no identity row, or when the row's
    ''' identities are unsorted and the keep-order box is checked.
    ''' </summary>
    Private Function makeIdentities() As Boolean
        On Error GoTo L0
        ReDim columnId(ctrl.maxTxtColumnIx)

        If ctrl.find_IdInTopRow Then
            For i As Integer = ctrl.minTxtDataColumnIx To ctrl.maxTxtColumnIx
                If columnHasData(i) Then
                    columnId(i) = stringOfColumn(0, i)
                End If
            Next
        End If

        If Not ctrl.find_IdInTopRow OrElse (Not ColumnIdentities_AreSorted() And chkKeepIdentityOrder.Checked) Then
            For i As Integer = ctrl.minTxtDataColumnIx To ctrl.maxTxtColumnIx
                If columnHasData(i) Then
                    ' The generated prefix keeps identities ascending in column order. Any
                    ' identity text read from row 0 follows the prefix, and the result is cut to
                    ' heidelbergMaxIdLength characters.
                    columnId(i) = Mid(extraId(ctrl.maxTxtColumnIx, i) & columnId(i), 1, heidelbergMaxIdLength)
                End If
            Next i
        Else
            ' Only the first data column gets the fallback "A" when its top-row cell is empty.
            If columnId(ctrl.minTxtDataColumnIx) = "" Then
                columnId(ctrl.minTxtDataColumnIx) = "A"
            End If
        End If
        Return True
L0:

    End Function

    ''' <summary>
    ''' Gives letter codes from the column index: with fewer than 26 columns, index 0 gives "A" and
    ''' index 2 gives "C". With more columns, indices below 26 get a "0" prefix, such as "0C", and
    ''' higher indices get two letters. Because "0" sorts before "A", every code still sorts in
    ''' column order.
    ''' </summary>
    Private Function extraId(ByVal maxIndex As Integer, ByVal thisIndex As Integer) As String
        On Error GoTo L0
        Dim firstChar As Integer
        Dim secondChar As Integer

        If maxIndex < 26 And thisIndex < 26 Then
            Return Chr(65 + thisIndex).ToString
        ElseIf thisIndex < 26 And thisIndex <= maxIndex Then
            Return "0" & Chr(65 + thisIndex).ToString
        End If
        ' For index 27, firstChar = 1 and secondChar = 1, which gives "A" & "B" = "AB"; index 26
        ' gives "AA".
        firstChar = thisIndex \ 26
        secondChar = thisIndex - firstChar * 26
        Return Chr(65 + firstChar - 1).ToString & Chr(65 + secondChar).ToString
L0:

    End Function

    ''' <summary>
    ''' Scans each data column from the first non-identity row and stops at its first non-empty
    ''' cell.
    ''' </summary>
    Private Sub findEmptyColumns()
        On Error GoTo L0
        Dim foundData As Boolean

        ReDim columnHasData(ctrl.maxTxtColumnIx)
        For i As Integer = ctrl.minTxtDataColumnIx To ctrl.maxTxtColumnIx
            foundData = False
            For Rowix As Integer = ctrl.minTxtRowIx To ctrl.maxTxtRowIx
                If stringOfColumn(Rowix, i) <> "" Then
                    foundData = True
                    Exit For
                End If
            Next
            columnHasData(i) = foundData
        Next
        Exit Sub
L0:

    End Sub

    ''' <summary>
    ''' Reads the year from column 0 when that option is set. A leading minus sign is stripped only
    ''' for the digit test, so CInt still receives the signed text.
    ''' </summary>
    Private Function yearOfLastRow(ByVal rowIx As Integer) As Integer

        On Error GoTo L0
        If ctrl.find_YearInLeftColumn Then

            Dim lastYearString As String = stringOfColumn(rowIx, 0)
            Dim lastYearString2 As String = lastYearString

            If (Mid(lastYearString2, 1, 1)) = "-" Then
                lastYearString2 = Mid(lastYearString2, 2)
            End If

            If isDigits(lastYearString2) Then

                yearOfLastRow = CInt(lastYearString)
                Exit Function
            End If

        End If
        ' With no usable year, the last text row is given year 5000 and earlier rows count down
        ' from it. For example, maxTxtRowIx 100 and rowIx 95 give 4995.
        yearOfLastRow = 5000 - ctrl.maxTxtRowIx + rowIx
        Exit Function
L0:
    End Function

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        On Error GoTo L0
        Me.Close()
        ' Clearing the shared arrays after closing means a reopened dialog has no leftover data
        ' until the text is analyzed again.
        txtSourceData.Text = ""
        txtLine = New String() {}
        columnId = New String() {}
        columnHasData = New Boolean() {}
        Exit Sub
L0:

    End Sub

    Private Sub cmdCheckNow_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheckNow.Click
        On Error GoTo L0
        Dim rowIx As Integer = -1
        Dim columnIx As Integer = -1
        If isDigits(txtRowIndex.Text) Then
            ' Both indices are converted implicitly from the text boxes, then checked against the
            ' bounds from the last analysis before the cell is read.
            rowIx = txtRowIndex.Text
        End If
        If isDigits(txtColumnIndex.Text) Then
            columnIx = txtColumnIndex.Text
        End If

        If rowIx >= 0 And columnIx >= 0 And rowIx <= ctrl.maxTxtRowIx And columnIx <= ctrl.maxTxtColumnIx Then
            txtValue.Text = stringOfColumn(rowIx, columnIx)
        Else
            txtValue.Text = ""
        End If
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Joins the file's lines with CrLf. Reaching L0 on success leaves Err.Number at 0, so the file
    ''' is closed on both the normal path and the error path, but the message appears only on
    ''' failure.
    ''' </summary>
    Private Function fileContent(ByVal fileName As String) As String
        On Error GoTo L0
        Dim FileNum As Integer = FreeFile()
        Dim tmp As String = ""

        FileOpen(FileNum, fileName, OpenMode.Input)
        If Not EOF(FileNum) Then
            tmp = LineInput(FileNum)
        End If

        While Not EOF(FileNum)
            tmp = tmp & vbCrLf & LineInput(FileNum)
        End While
        fileContent = tmp
L0:
        If Err.Number <> 0 Then MsgBox("Could not read " & fileName & ":" & vbCrLf & Err.Description)
        FileClose(FileNum)

    End Function

    Private Function readSourceFromTextbox() As Boolean
        txtLine = getRowsFromMultiRowString(txtSourceData.Text)
    End Function


    ''' <summary>
    ''' The array spans every text row, but only rows from minTxtRowIx onward are filled, so an
    ''' identity row stays Nothing. Returns Nothing when every filled cell is empty.
    ''' </summary>
    Private Function get_aColumn(ByVal columnIndex As Integer) As String()
        On Error GoTo L0
        Dim strColumn As String
        Dim aColumn() As String = New String(ctrl.maxTxtRowIx) {}
        Dim found As Boolean = False


        For rowix As Integer = ctrl.minTxtRowIx To ctrl.maxTxtRowIx
            strColumn = stringOfColumn(rowix, columnIndex)
            aColumn(rowix) = strColumn

            If strColumn <> "" Then
                found = True
            End If
        Next

        If found Then
            Return aColumn
        End If
        Return Nothing
L0:
    End Function

    ''' <summary>
    ''' Builds one series: the trimmed range runs from the first to the last non-empty cell, and
    ''' blank cells inside it count toward Length. bigValueWarning is passed ByRef so the warning
    ''' about values over 999 is asked at most once across several columns.
    ''' </summary>
    Private Function makeHeidelbergDataOf_aColumn(ByVal columnIx As Integer, ByRef cancelled As Boolean, ByRef bigValueWarning As Boolean) As String
        On Error GoTo L0
        cancelled = False
        Dim stringValue As String
        Dim scaledValue As Double
        Dim scaleFactor As Double
        Dim intValue As Integer
        Dim aColumn() As String = get_aColumn(columnIx)

        Dim lastDataRowIx As Integer = ctrl.maxTxtRowIx
        For i As Integer = ctrl.maxTxtRowIx To ctrl.minTxtRowIx Step -1
            If stringOfColumn(i, columnIx) <> "" Then
                lastDataRowIx = i
                Exit For
            End If
        Next

        Dim firstDataRowIx As Integer = ctrl.minTxtRowIx
        For i As Integer = firstDataRowIx To ctrl.maxTxtRowIx
            If stringOfColumn(i, columnIx) <> "" Then
                firstDataRowIx = i
                Exit For
            End If
        Next

        ' DateEnd is taken from the last data row, so leading and trailing blank rows do not shift
        ' the dating.
        Dim endYear As Integer = yearOfLastRow(lastDataRowIx)
        Dim dataLength As Integer = lastDataRowIx - firstDataRowIx + 1

        Dim headerString As String = "HEADER:" & vbCrLf & "KeyCode=" & columnId(columnIx) & vbCrLf & _
                                        "DateEnd=" & endYear.ToString & vbCrLf & "Length=" & dataLength.ToString & _
                                        vbCrLf & "DATA:Tree" & vbCrLf
        Dim valuesString As String = ""
        Dim valueIx As Integer = 0
        Dim rowIx As Integer = firstDataRowIx

        ' A scale factor that does not parse as a number falls back to 1, which leaves values
        ' unchanged.
        If isIntOrFloat(txtScaleFactor.Text) Then
            scaleFactor = CVal(txtScaleFactor.Text)
        Else
            scaleFactor = 1
        End If

        Do While valueIx < dataLength
            Dim oneRowString As String = ""
            ' Each output line holds ten fields, each 6 characters wide. With 23 values, three
            ' lines are written, and the last line gets 7 "     0" padding fields after its 3
            ' values.
            For subrowIx As Integer = 0 To 9
                If rowIx <= lastDataRowIx Then

                    stringValue = aColumn(rowIx)
                    If aNumber(stringValue) Then
                        scaledValue = CVal(stringValue) * scaleFactor

                        If scaledValue > 99999 Then
                            MsgBox("Scaling error!? Values higher than 99999 cannot be written in this format!" & vbCrLf & "Operation cancelled!")
                            cancelled = True
                            Return ""
                        End If

                        If scaledValue > 999 And Not bigValueWarning Then
                            If vbCancel = MsgBox("Warning: Some values are higher than 999 after scaling!" & vbCrLf & "Continue?", vbOKCancel) Then
                                cancelled = True
                                Return ""
                            End If
                            bigValueWarning = True
                        End If

                        ' CInt rounds the scaled value to the nearest integer, with ties going to
                        ' the even number.
                        intValue = CInt(scaledValue)

                        oneRowString = oneRowString & frontFill(intValue.ToString, 6, " "c)
                    Else
                        ' A cell that is not numeric, including a blank cell inside the range, is
                        ' written as 0 but still takes up one year position.
                        oneRowString = oneRowString & Space(5) & "0"
                    End If
                    rowIx += 1
                    valueIx += 1

                Else
                    oneRowString = oneRowString & Space(5) & "0"
                End If

            Next

            If valuesString <> "" Then
                valuesString = valuesString & vbCrLf
            End If
            valuesString = valuesString & oneRowString
        Loop

        Return headerString & valuesString
L0:
    End Function

    ''' <summary>
    ''' Copies the column identity followed by one line per text row. The identity row, which
    ''' get_aColumn leaves unfilled, shows up as an empty line.
    ''' </summary>
    Private Sub cmdCopyColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyColumn.Click
        On Error GoTo L0

        Dim columnIx As Integer = -1

        Dim aColumn() As String = Nothing

        Dim aColumnString As String

        If isDigits(txtColumnIndex.Text) Then
            columnIx = txtColumnIndex.Text
        End If

        If columnIx >= 0 Then
            aColumn = get_aColumn(columnIx)

            If aColumn Is Nothing Then
                MsgBox("No column!")
            Else
                aColumnString = columnId(columnIx)
                For i As Integer = 0 To aColumn.Length - 1
                    aColumnString = aColumnString & vbCrLf & aColumn(i)
                Next i
                My.Computer.Clipboard.SetText(aColumnString)
            End If
        End If

        Exit Sub
L0:
    End Sub

    Private Sub cmdCopyColTo_hd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyColTo_hd.Click
        On Error GoTo L0
        Dim columnIx As Integer = -1
        Dim cancelled As Boolean = False
        Dim bigValueWarning As Boolean = False
        If isDigits(txtColumnIndex.Text) Then
            columnIx = txtColumnIndex.Text
        End If

        ' Columns below the first data column are rejected, so the year column cannot be exported
        ' as a series.
        If columnIx >= ctrl.minTxtDataColumnIx Then
            Dim aColumnString As String = makeHeidelbergDataOf_aColumn(columnIx, cancelled, bigValueWarning)
            My.Computer.Clipboard.SetText(aColumnString)
            MsgBox(aColumnString.Length.ToString & " characters copied to Clipboard!")
        Else
            MsgBox("Bad column number!")
        End If

        Exit Sub
L0:
    End Sub

    Private Sub cmdPasteFromClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPasteFromClipBoard.Click
        On Error GoTo L0
        emptyFields()

        txtSourceData.Text = Clipboard.GetText()
        Exit Sub
L0:
    End Sub

    Private Sub cmdRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRead.Click
        On Error GoTo L0

        Dim fileNameString As String = get_txt_Input_filename()
        If fileNameString = "" Then
            Exit Sub
        End If

        emptyFields()


        txtSourceData.Text = fileContent(fileNameString)
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' The order is required: the options must be in ctrl before rows are split and counted, and
    ''' column data flags must exist before identities are made.
    ''' </summary>
    Private Sub cmdConvertNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnalyzeData.Click
        On Error GoTo L0
        If Me.rdOtherDelimeter.Checked And Trim(txtDelimiter.Text) = "" Then
            MsgBox("You have to specify a delimiter first!")
            Exit Sub
        End If

        If Trim(txtSourceData.Text) = "" Then
            MsgBox("There is no data in the textbox!")
            Exit Sub
        End If

        updateControlInfo()
        txtLine = getRowsFromMultiRowString(txtSourceData.Text)
        updateDataInfo()
        makeIdentities()

        If ctrl.maxTxtColumnIx >= 0 Then
            txtInfo.Text = "Max row index: " & ctrl.maxTxtRowIx & vbCrLf & _
                           "Max column index: " & ctrl.maxTxtColumnIx.ToString
        End If
        Exit Sub
L0:
    End Sub

    Private Sub rdOtherDelimeter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdOtherDelimeter.CheckedChanged
        On Error GoTo L0
        txtDelimiter.Enabled = Me.rdOtherDelimeter.Checked
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Every data column is converted before the save dialog opens, so a cancel on any column's
    ''' value check writes nothing. Series are separated by a blank line, because one CrLf is
    ''' appended at conversion and another at concatenation.
    ''' </summary>
    Private Sub cmdConvertAllToHdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConvertAllToHdFile.Click
        On Error GoTo L0


        Dim dataString As String = ""
        Dim aOneColumnString As String
        Dim cancelled As Boolean = False
        Dim bigValueWarning As Boolean = False


        For columnIx As Integer = ctrl.minTxtDataColumnIx To ctrl.maxTxtColumnIx
            If columnHasData(columnIx) Then
                cancelled = False
                aOneColumnString = makeHeidelbergDataOf_aColumn(columnIx, cancelled, bigValueWarning) & vbCrLf
                If cancelled Then
                    Exit Sub
                End If
                dataString = dataString & aOneColumnString & vbCrLf
            End If
        Next

        Dim fileNameString As String = get_fh_Output_filename()
        If fileNameString = "" Then
            Exit Sub
        End If
        Dim FileNum As Integer = FreeFile()

        FileOpen(FileNum, fileNameString, OpenMode.Output)
        PrintLine(FileNum, dataString)
        FileClose(FileNum)

        MsgBox(dataString.Length.ToString & _
               " characters have been written to " & fileNameString)
        Exit Sub
L0:
        MsgBox("Nothing was written: " & Err.Description)
        FileClose(FileNum)
    End Sub

    ''' <summary>
    ''' Opens in the stored standard folder and saves the chosen file name back under the same
    ''' parameter. The dialog is disposed on both the success path and the error path.
    ''' </summary>
    Private Function get_fh_Output_filename() As String
        On Error GoTo L0
        get_fh_Output_filename = ""
        Dim tmp As String = ""

        Dim dlgSaveFile As New SaveFileDialog
        dlgSaveFile.InitialDirectory = getParameter(pNameT.STDPATHP)
        dlgSaveFile.FileName = "Imported_tabular_data.fh"
        dlgSaveFile.Filter = "Heidelberg files (*.fh)|*.fh"
        dlgSaveFile.FilterIndex = 1
        dlgSaveFile.OverwritePrompt = True

        If dlgSaveFile.ShowDialog() = DialogResult.OK Then
            tmp = dlgSaveFile.FileName
            If tmp <> "" Then
                setParameter(pNameT.STDPATHP, tmp, True)
            End If
        End If
L0:
        get_fh_Output_filename = tmp
        dlgSaveFile.Dispose()

    End Function
    ''' <summary>
    ''' Uses the same stored folder as the save dialog, but does not update it.
    ''' </summary>
    Private Function get_txt_Input_filename() As String
        On Error GoTo L0
        get_txt_Input_filename = ""
        Dim tmp As String = ""

        Dim dlgOpenFile As New OpenFileDialog
        dlgOpenFile.InitialDirectory = getParameter(pNameT.STDPATHP)
        dlgOpenFile.Filter = "Text file in tabular format (*.txt)|*.txt"
        dlgOpenFile.FilterIndex = 1

        If dlgOpenFile.ShowDialog() = DialogResult.OK Then
            tmp = dlgOpenFile.FileName
        End If
L0:
        get_txt_Input_filename = tmp
        dlgOpenFile.Dispose()
    End Function

    ''' <summary>
    ''' Keeping the identity order only matters when identities are read from the top row, so the
    ''' checkbox is enabled only then, matching the test in makeIdentities.
    ''' </summary>
    Private Sub chkId_InTopRow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkId_InTopRow.CheckedChanged
        Me.chkKeepIdentityOrder.Enabled = Me.chkId_InTopRow.Checked
    End Sub
End Class
