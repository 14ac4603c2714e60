''' <summary>
''' Turns tabular text, pasted from the clipboard or read from a .txt file, into Heidelberg (.fh)
''' series blocks, one block per data column. The Analyze button must run first: it reads the
''' delimiter and options into ctrl, splits the text into txtLine, sets the row and column bounds,
''' marks which columns hold data and builds columnId. The check, copy and export buttons then read
''' that shared state, and every cell lookup goes through stringOfColumn. Closing the form clears
''' the arrays, so a later importData starts from empty data.
''' </summary>
Public Class frmTabReader2

    ''' <summary>
    ''' Indexed by text row, including the id row when there is one; it is replaced on each Analyze
    ''' and read by every cell lookup.
    ''' </summary>
    Private txtLine(0) As String 'The Clipboard text divided into separate rows
    ''' <summary>
    ''' Sized to maxTxtColumnIx + 1 by makeIdentities and indexed by column, so the year column
    ''' keeps an empty id.
    ''' </summary>
    Private columnId() As String     'The control items of each column after testing indentities in first txtLine row, 
    'A collumnId(i) = "" tells that a collumn number i hold data to be translated to id...
    Private columnHasData() As Boolean  'Tells wether the column given by index, holds any data to be adjusted
    Private ctrl As New ctrlInfo    'The control center collecting proerties (to be) found by this module.

    ''' <summary>
    ''' Shared settings and bounds. updateControlInfo fills the option fields, and updateDataInfo
    ''' fills the maximum indices from the split text.
    ''' </summary>
    Public Class ctrlInfo
        Friend delimiter As String  'The character used to show splitt-point between columns in input textLines
        Friend find_IdInTopRow As Boolean 'Tells whether the program is supposed to find identities in the top row 
        Friend find_YearInLeftColumn As Boolean  'Tells whether the program is supposed to year number in the left most column  
        'Min and Max Text-document index of data (0-based)
        Friend minTxtRowIx, maxTxtRowIx As Integer         'The text rows to scan for data (after the top-rwo if id is here)
        ''' <summary>
        ''' maxTxtColumnIx is the largest delimiter count found in any row, which is also the last
        ''' 0-based column index: 3 delimiters give columns 0 to 3.
        ''' </summary>
        Friend minTxtDataColumnIx, maxTxtColumnIx As Integer 'The column to adjust to an id, scan data, and to be tranfered. 
    End Class

    ''' <summary>
    ''' Only the text boxes are cleared here; the arrays and ctrl keep whatever the last Analyze or
    ''' Close left.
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
    ''' Tab is the delimiter unless "other" is chosen. A space or tab can be typed as
    ''' "&lt;space&gt;" or "&lt;tab&gt;", and the box is rewritten to that form. Any other trimmed
    ''' text, even several characters, becomes the delimiter, and column scanning steps past its
    ''' full length.
    ''' </summary>
    Private Sub updateControlInfo()
        On Error GoTo err_
        With ctrl
            'Load Default values, to be changed if the uncommon case
            .delimiter = vbTab
            If rdOtherDelimeter.Checked Then
                If Trim(txtDelimiter.Text) = "" Or txtDelimiter.Text = " " Or LCase(txtDelimiter.Text) = "<space>" Then
                    txtDelimiter.Text = "<space>"
                    .delimiter = " "
                ElseIf Trim(txtDelimiter.Text) = vbTab Or LCase(txtDelimiter.Text) = "<tab>" Then
                    txtDelimiter.Text = "<tab>"
                    .delimiter = vbTab
                Else
                    .delimiter = Trim(txtDelimiter.Text)
                End If
            End If
            .find_IdInTopRow = chkId_InTopRow.Checked
            .find_YearInLeftColumn = chkEndYearInCol0.Checked
            'Default settings, pending on whether ids are given or not in top: 
            .minTxtRowIx = IIf(.find_IdInTopRow, 1, 0)
            .minTxtDataColumnIx = IIf(.find_YearInLeftColumn, 1, 0)
        End With
err_:
    End Sub

    Private Sub updateDataInfo()
        On Error GoTo err_
        With ctrl
            ' Must be set before countColumns, which loops up to ctrl.maxTxtRowIx.
            ' findEmptyColumns then needs both bounds.
            .maxTxtRowIx = txtLine.Length - 1
            .maxTxtColumnIx = countColumns()
        End With
        findEmptyColumns()
err_:
    End Sub

    ''' <summary>
    ''' Counts delimiter occurrences in each row and keeps the maximum, so short or empty rows do
    ''' not lower the column range. For example, "1850&lt;tab&gt;12&lt;tab&gt;&lt;tab&gt;7" holds 3
    ''' tabs and gives 3.
    ''' </summary>
    Private Function countColumns() As Integer
        On Error GoTo err_
        'Assuming line delimiters set to true. 
        Dim countColIx As Integer = 0
        Dim colIx As Integer
        Dim col_i As Integer
        Dim c_Ix As Integer
        For t As Integer = 0 To ctrl.maxTxtRowIx
            c_Ix = 1
            colIx = 0
            While c_Ix <= txtLine(t).Length
                col_i = InStr(c_Ix, txtLine(t), ctrl.delimiter, CompareMethod.Binary)
                If col_i > 0 Then
                    colIx += 1
                    c_Ix = col_i + ctrl.delimiter.Length
                Else
                    ' No further delimiter was found, so the scan jumps past the end of the row
                    ' and the While loop ends.
                    c_Ix = txtLine(t).Length + 1
                End If
            End While
            countColIx = Math.Max(countColIx, colIx)
        Next
        Return countColIx
err_:
    End Function

    ''' <summary>
    ''' Returns the text of one cell. It returns "" for a row index out of range, an empty row, or a
    ''' row with too few delimiters.
    ''' </summary>
    Private Function stringOfColumn(ByVal rowIx As Integer, ByVal columnIx As Integer) As String
        On Error GoTo err_
        Dim index As Integer
        Dim col_i As Integer
        stringOfColumn = ""
        If rowIx >= 0 And rowIx < txtLine.Length Then
            If txtLine(rowIx) <> "" Then
                With ctrl
                    Dim backup As String = txtLine(rowIx)
                    index = 1
                    ' Walks from delimiter to delimiter; only steps before the wanted column move
                    ' index. On the last step, col_i is the delimiter that ends the wanted cell,
                    ' or 0 when the cell is the last in the row. With "a;bb;c" and column 1, index
                    ' becomes 3 and col_i 5, which yields "bb".
                    For colNo As Integer = 0 To columnIx
                        col_i = InStr(index, txtLine(rowIx), .delimiter, CompareMethod.Text)
                        If colNo < columnIx And col_i = 0 Then Exit Function
                        If colNo < columnIx And col_i > 0 Then index = col_i + .delimiter.Length
                    Next
                End With
                ' Only the last cell of a row is trimmed. Inner cells are returned as they stand,
                ' and two adjacent delimiters give "".
                If col_i = 0 Then
                    stringOfColumn = Trim(Mid(txtLine(rowIx), index))
                Else
                    stringOfColumn = Mid(txtLine(rowIx), index, col_i - index)
                End If
            End If
        End If
err_:
    End Function

    ''' <summary>
    ''' Returns True only when every data column has a non-empty id and the ids rise strictly from
    ''' left to right, ignoring case. Each pair of data columns is compared, so a duplicate id
    ''' counts as unsorted. An error lands at err_ and returns the default False.
    ''' </summary>
    Private Function ColumnIdentities_AreSorted() As Boolean
        'Notice: The identities default is set in the top line, relative the first existing column 
        ' where data is found, default in lower raw, 1 column further to the left.
        On Error GoTo err_
        With ctrl
            For col1 As Integer = .minTxtDataColumnIx To .maxTxtColumnIx - 1
                If columnHasData(col1) Then
                    If columnId(col1) = "" Then
                        Return False
                    End If
                    For col2 As Integer = col1 + 1 To .maxTxtColumnIx
                        If columnHasData(col2) Then
                            If UCase(columnId(col1)) >= UCase(columnId(col2)) Then
                                Return False
                            End If
                        End If
                    Next
                End If
            Next 'Both with and without id in top line
        End With
        Return True
err_:
    End Function

    ''' <summary>
    ''' Needs columnHasData from updateDataInfo. Top-row ids are read from row 0 for data columns
    ''' only.
    ''' </summary>
    Private Function makeIdentities() As Boolean
        'If names in top line, are not sorted, and "keep identitiy order is checked, there will be added a short prefix.
        ' This saves the program, if sample time series with equal id is belonging to different drill cores.
        On Error GoTo err_
        ReDim columnId(ctrl.maxTxtColumnIx)
        Dim c_i As Integer
        With ctrl
            If .find_IdInTopRow Then
                For c_i = .minTxtDataColumnIx To .maxTxtColumnIx
                    If columnHasData(c_i) Then
                        columnId(c_i) = stringOfColumn(0, c_i)
                    End If
                Next
            End If
            ' Prefixes are added when there are no top-row ids, or when the ids are unsorted and
            ' the keep-order box is checked. The prefix follows column order, so ids "X" and "A"
            ' in columns 1 and 2 become "BX" and "CA", which sort as the columns do. The result is
            ' cut to heidelbergMaxIdLength characters.
            If Not .find_IdInTopRow OrElse (Not ColumnIdentities_AreSorted() And chkKeepIdentityOrder.Checked) Then
                For c_i = .minTxtDataColumnIx To .maxTxtColumnIx
                    If columnHasData(c_i) Then
                        columnId(c_i) = Mid(extraId(ctrl.maxTxtColumnIx, c_i) & columnId(c_i), 1, heidelbergMaxIdLength)
                    End If
                Next
            Else
                ' Ids stay as read from the top row; only an empty first data column id is given
                ' "A".
                If columnId(.minTxtDataColumnIx) = "" Then columnId(.minTxtDataColumnIx) = "A"
            End If
        End With
        Return True
err_:
    End Function

    ''' <summary>
    ''' Builds a prefix that sorts in column order. With fewer than 26 columns, it is one letter for
    ''' the index (0 gives "A", 1 gives "B"). With more columns, indices under 26 get "0" plus a
    ''' letter, and higher indices get two letters: 26 gives "AA" and 27 gives "AB". "0" sorts
    ''' before every letter.
    ''' </summary>
    Private Function extraId(ByVal maxIndex As Integer, ByVal thisIndex As Integer) As String
        On Error GoTo err_
        Dim dx As Integer
        Dim mx As Integer
        Dim c0 As Integer = 26
        If maxIndex < c0 And thisIndex < c0 Then
            Return Chr(AscW("A"c) + thisIndex).ToString
        ElseIf thisIndex < c0 And thisIndex <= maxIndex Then
            Return "0" & Chr(AscW("A"c) + thisIndex).ToString
        Else
            ' Integer division. mx counts whole blocks of 26, and the first letter is mx - 1 so
            ' that 26 starts at "A".
            mx = thisIndex \ c0  'av typen INT
            dx = thisIndex - mx * c0
            Return Chr(AscW("A"c) + mx - 1).ToString & Chr(AscW("A"c) + dx).ToString
        End If
err_:
    End Function

    Private Sub findEmptyColumns()
        On Error GoTo err_
        ReDim columnHasData(ctrl.maxTxtColumnIx)
        ' A column counts as holding data when any data row has a non-empty cell in it. Rows below
        ' minTxtRowIx, such as the id row, are not looked at.
        For c_i As Integer = ctrl.minTxtDataColumnIx To ctrl.maxTxtColumnIx
            Dim yesData As Boolean = False
            For t As Integer = ctrl.minTxtRowIx To ctrl.maxTxtRowIx
                If stringOfColumn(t, c_i) <> "" Then
                    yesData = True
                    Exit For
                End If
            Next
            columnHasData(c_i) = yesData
        Next
err_:
    End Sub

    ''' <summary>
    ''' Returns the year of a text row. The year column is used when its cell is digits with an
    ''' optional leading minus, so negative years pass. Otherwise the years are made up so that the
    ''' last text row is 5000 and each earlier row is one year less: with maxTxtRowIx 120, row 100
    ''' gives 4980.
    ''' </summary>
    Private Function yearOfLastRow(ByVal rowIx As Integer) As Integer
        On Error GoTo err_
        If ctrl.find_YearInLeftColumn Then
            Dim sx As String = stringOfColumn(rowIx, 0)
            Dim ss As String = sx
            If Mid(ss, 1, 1) = "-" Then ss = Mid(ss, 2)
            If isDigits(ss) Then
                Return CInt(sx)
            End If
        End If
        Return 5000 - ctrl.maxTxtRowIx + rowIx
err_:
    End Function

    ''' <summary>
    ''' The arrays are reset to zero length after closing, so stale data cannot be exported when
    ''' importData shows the form again.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        On Error GoTo err_
        Me.Close()
        txtSourceData.Text = ""
        ReDim txtLine(-1) 'Divided into separate rows
        ReDim columnId(-1)
        ReDim columnHasData(-1)
err_:
    End Sub

    Private Sub cmdCheckNow_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheckNow.Click
        On Error GoTo err_
        Dim rowIx As Integer = -1
        Dim columnIx As Integer = -1

        ' A row or column stays at -1 unless the box holds digits, and the bound check below then
        ' leaves the value box empty.
        If isDigits(txtRowIndex.Text) Then
            rowIx = CInt(txtRowIndex.Text)
        End If
        If isDigits(txtColumnIndex.Text) Then
            columnIx = CInt(txtColumnIndex.Text)
        End If
        If rowIx >= 0 And columnIx >= 0 And rowIx <= ctrl.maxTxtRowIx And columnIx <= ctrl.maxTxtColumnIx Then
            txtValue.Text = stringOfColumn(rowIx, columnIx)
        Else
            txtValue.Text = ""
        End If
err_:
    End Sub

    ''' <summary>
    ''' Joins all lines with CrLf and adds no trailing newline. Normal completion also reaches err_,
    ''' where Err.Number is 0, so the file is closed on both paths and a message is shown only on
    ''' failure.
    ''' </summary>
    Private Function fileContent(ByVal fileName As String) As String
        On Error GoTo err_
        Dim FileNo As Integer = FreeFile()
        Dim DataString As String = ""
        FileOpen(FileNo, fileName, OpenMode.Input)
        If Not EOF(FileNo) Then DataString = LineInput(FileNo)
        Do While Not EOF(FileNo)
            DataString = DataString & vbCrLf & LineInput(FileNo)
        Loop
        fileContent = DataString
err_:
        If Err.Number <> 0 Then MsgBox("Could not read " & fileName & ":" & vbCrLf & Err.Description)
        FileClose(FileNo)
    End Function

    Private Function readSourceFromTextbox() As Boolean
        txtLine = getRowsFromMultiRowString(txtSourceData.Text)
    End Function

    ''' <summary>
    ''' The returned array is indexed by text row and sized maxTxtRowIx + 1, so entries below
    ''' minTxtRowIx stay Nothing. Nothing is returned when every data cell in the column is empty,
    ''' including columns beyond the last index.
    ''' </summary>
    Private Function get_aColumn(ByVal columnIndex As Integer) As String()
        On Error GoTo err_
        Dim s As String
        Dim dataColumn(ctrl.maxTxtRowIx) As String 'workroom
        Dim sthere As Boolean = False 'Checking that not all input is an empty string
        For i As Integer = ctrl.minTxtRowIx To ctrl.maxTxtRowIx
            s = stringOfColumn(i, columnIndex)
            dataColumn(i) = s
            If s <> "" Then sthere = True
        Next
        If sthere Then
            Return dataColumn
        Else
            'If the column binside the data colection is empty. 
            Return Nothing
        End If
err_:
    End Function

    ''' <summary>
    ''' Builds one .fh block: a header, then lines of 10 fields, each 6 characters wide. cancelled
    ''' reports a stop. bigValueWarning is ByRef, so the over-999 question is asked once per run
    ''' when the caller passes the same variable for every column.
    ''' </summary>
    Private Function makeHeidelbergDataOf_aColumn(ByVal columnIx As Integer, ByRef cancelled As Boolean, ByRef bigValueWarning As Boolean) As String
        'This function can only convert values between 0.00 and 999.99, it will cancel otherwise!!
        On Error GoTo err_
        cancelled = False 'If big wsalues gives warning not to procede
        Dim iValue As Double 'Double to catch error on too high index
        Dim iValue2 As Integer
        Dim dataColumnInStr() As String = get_aColumn(columnIx) 'workroom
        Dim applyToColumnResult As String
        Dim header As String
        Dim yearOfLastRow As Integer
        Dim topRowNo As Integer = ctrl.maxTxtRowIx
        ' topRowNo is the highest row index holding data, which is taken as the latest year;
        ' bottomRowNo, found below, is the lowest. Blank cells inside that span still count in
        ' Length.
        For ix As Integer = ctrl.maxTxtRowIx To ctrl.minTxtRowIx Step -1
            If stringOfColumn(ix, columnIx) <> "" Then
                topRowNo = ix
                Exit For
            End If
        Next
        Dim bottomRowNo As Integer = ctrl.minTxtRowIx
        For ix As Integer = ctrl.minTxtRowIx To ctrl.maxTxtRowIx
            If stringOfColumn(ix, columnIx) <> "" Then
                bottomRowNo = ix
                Exit For
            End If
        Next
        yearOfLastRow = Me.yearOfLastRow(topRowNo)
        Dim totalLength As Integer = topRowNo - bottomRowNo + 1
        header = "HEADER:" & vbCrLf & "KeyCode=" & columnId(columnIx) & vbCrLf & _
                "DateEnd=" & yearOfLastRow.ToString & vbCrLf & _
                "Length=" & totalLength.ToString & vbCrLf & _
                "DATA:Tree" & vbCrLf
        applyToColumnResult = "" 'Innholdet i fh-filen for ei søyle 
        Dim printedDataNo As Integer = 0
        Dim index As Integer = bottomRowNo
        Dim SCALEFACTOR As Double
        ' Each cell is multiplied by the scale factor, which falls back to 1 when the box is not a
        ' number.
        If isIntOrFloat(txtScaleFactor.Text) Then
            SCALEFACTOR = CVal(txtScaleFactor.Text)
        Else
            SCALEFACTOR = 1
        End If
        ' Each pass writes one line of 10 fields. Non-numeric cells inside the span are written as
        ' a 0 field. Once the span is used up, the rest of the last line is filled with 0 fields,
        ' so 23 values give 3 lines, the last holding 3 values and 7 zeros.
        Do While printedDataNo < totalLength
            Dim Line20 As String = ""
            Dim k2 As Integer = 0
            Dim columsInRow As String
            Do
                If index <= topRowNo Then
                    columsInRow = dataColumnInStr(index)
                    If aNumber(columsInRow) Then
                        iValue = CVal(columsInRow) * SCALEFACTOR
                        If iValue > 99999 Then '>999 kan skrives med iValue... Men det fordrar scaling
                            MsgBox("Scaling error!? Values higher than 99999 cannot be written in this format!" & vbCrLf & "Operation cancelled!")
                            cancelled = True
                            Return ""
                        End If
                        If iValue > 999 And Not bigValueWarning Then
                            If MsgBoxResult.Cancel = MsgBox("Warning: Some values are higher than 999 after scaling!" & vbCrLf & "Continue?", MsgBoxStyle.OkCancel) Then
                                cancelled = True
                                Return ""
                            Else
                                bigValueWarning = True
                            End If
                        End If
                        ' CInt rounds the scaled value to the nearest integer, with halves going
                        ' to the even number, before it is right-aligned in a 6-character field.
                        iValue2 = CInt(iValue)
                        Line20 = Line20 & frontFill(iValue2.ToString, 6, " "c)
                    Else
                        Line20 = Line20 & Space(5) & "0"
                    End If
                    index += 1 '!!!Index!!!
                    printedDataNo += 1
                Else
                    Line20 = Line20 & Space(5) & "0"
                End If
                k2 += 1
            Loop Until k2 >= 10
            If applyToColumnResult <> "" Then applyToColumnResult = applyToColumnResult & vbCrLf
            applyToColumnResult = applyToColumnResult & Line20
        Loop
        Return header & applyToColumnResult

err_:
    End Function

    ''' <summary>
    ''' Copies the column id followed by one line per text row. When ids are in the top row, row 0
    ''' is an empty Nothing entry, so an empty line follows the id.
    ''' </summary>
    Private Sub cmdCopyColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyColumn.Click
        On Error GoTo err_
        Dim aColumn() As String = Nothing
        Dim colIx As Integer = -1
        If isDigits(txtColumnIndex.Text) Then
            colIx = CInt(txtColumnIndex.Text)
        End If
        If colIx >= 0 Then
            aColumn = get_aColumn(colIx)
            If aColumn Is Nothing Then
                MsgBox("No column!")
            Else
                Const t_ As String = vbCrLf
                Dim ss As String = columnId(colIx)
                For i As Integer = 0 To aColumn.Length - 1
                    ss = ss & t_ & aColumn(i)
                Next
                My.Computer.Clipboard.SetText(ss)
            End If
        End If
err_:
    End Sub


    Private Sub cmdCopyColTo_hd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyColTo_hd.Click
        On Error GoTo err_
        Dim ColIx As Integer = -1
        Dim aHdColumn As String
        Dim unusedCancel As Boolean = False
        Dim unusedWarn As Boolean = False
        If isDigits(txtColumnIndex.Text) Then
            ColIx = CInt(txtColumnIndex.Text)
        End If
        ' Columns left of the first data column, such as the year column, are refused. The flags
        ' are local, so the over-999 question is asked on every copy.
        If ColIx >= ctrl.minTxtDataColumnIx Then
            aHdColumn = makeHeidelbergDataOf_aColumn(ColIx, unusedCancel, unusedWarn)
            My.Computer.Clipboard.SetText(aHdColumn)
            MsgBox(aHdColumn.Length.ToString & " characters copied to Clipboard!")
        Else
            MsgBox("Bad column number!")
        End If
err_:
    End Sub

    ''' <summary>
    ''' Only replaces the text; Analyze has to be run again before the bounds and ids match it.
    ''' </summary>
    Private Sub cmdPasteFromClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPasteFromClipBoard.Click
        On Error GoTo err_
        emptyFields()
        txtSourceData.Text = Clipboard.GetText()
err_:
    End Sub

    Private Sub cmdRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRead.Click
        On Error GoTo err_
        Dim filename As String = get_txt_Input_filename()
        If filename = "" Then Exit Sub
        emptyFields()
        txtSourceData.Text = fileContent(filename)
err_:
    End Sub

    ''' <summary>
    ''' The order matters: the delimiter must be set before the text is split and counted.
    ''' updateDataInfo sizes columnHasData, which makeIdentities and the export read.
    ''' </summary>
    Private Sub cmdConvertNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnalyzeData.Click
        On Error GoTo err_
        If rdOtherDelimeter.Checked And Trim(txtDelimiter.Text) = "" Then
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
            Me.txtInfo.Text = "Row index: 0 - " & ctrl.maxTxtRowIx & vbCrLf & "Column index: 0 - " & ctrl.maxTxtColumnIx.ToString
        End If
err_:
    End Sub

    Private Sub rdOtherDelimeter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdOtherDelimeter.CheckedChanged
        On Error GoTo err_
        txtDelimiter.Enabled = rdOtherDelimeter.Checked
err_:
    End Sub

    ''' <summary>
    ''' Builds every data column's block in memory before asking for a file name, so a cancel on any
    ''' column leaves with nothing written. Each block ends with two CrLf, which leaves a blank line
    ''' between blocks.
    ''' </summary>
    Private Sub cmdConvertAllToHdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConvertAllToHdFile.Click
        On Error GoTo err_
        Dim wholeHeidelbergFileContent As String = ""
        Dim bigValueWarning As Boolean = False
        Dim fileName As String
        Dim FileNo As Integer
        For colIx As Integer = ctrl.minTxtDataColumnIx To ctrl.maxTxtColumnIx
            If columnHasData(colIx) Then
                Dim cancelOnThisColumn As Boolean = False
                Dim columnHeidelbergFileContent As String = makeHeidelbergDataOf_aColumn(colIx, cancelOnThisColumn, bigValueWarning) & vbCrLf
                If cancelOnThisColumn Then Exit Sub
                wholeHeidelbergFileContent = wholeHeidelbergFileContent & columnHeidelbergFileContent & vbCrLf
            End If
        Next
        fileName = get_fh_Output_filename()
        If fileName = "" Then Exit Sub

        FileNo = FreeFile()
        FileOpen(FileNo, fileName, OpenMode.Output)
        PrintLine(FileNo, wholeHeidelbergFileContent)
' Normal completion also falls through to here, so the file is closed both after success and
' after an error, and the message tells which of the two happened.
err_:
        Dim failed As Boolean = (Err.Number <> 0)
        Dim failText As String = Err.Description
        FileClose(FileNo)
        If failed Then
            MsgBox("The data could not be written to " & fileName & ":" & vbCrLf & failText)
        Else
            MsgBox(wholeHeidelbergFileContent.Length.ToString & " characters have been written to " & fileName)
        End If
    End Sub

    ''' <summary>
    ''' Starts in the stored standard path and saves the chosen file path back under the same
    ''' parameter. The open dialog reads that parameter too. The dialog is disposed after err_,
    ''' which is reached on both paths.
    ''' </summary>
    Private Function get_fh_Output_filename() As String
        On Error GoTo err_
        Dim result As String = ""
        Dim SaveFileDialog1 As SaveFileDialog = New SaveFileDialog()
        SaveFileDialog1.InitialDirectory = getParameter(pNameT.STDPATHP)
        SaveFileDialog1.FileName = "Imported_tabular_data.fh"
        SaveFileDialog1.Filter = "Heidelberg files (*.fh)|*.fh"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.OverwritePrompt = True
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            result = SaveFileDialog1.FileName
            If result <> "" Then
                setParameter(pNameT.STDPATHP, result, True)
            End If
        End If
err_:
        get_fh_Output_filename = result
        SaveFileDialog1.Dispose()
    End Function

    ''' <summary>
    ''' Unlike the save dialog, it does not store the chosen path; an empty result makes cmdRead
    ''' leave the text box untouched.
    ''' </summary>
    Private Function get_txt_Input_filename() As String
        On Error GoTo err_
        Dim result As String = ""
        Dim OpenFileDialog1 As OpenFileDialog = New OpenFileDialog()
        OpenFileDialog1.InitialDirectory = getParameter(pNameT.STDPATHP)
        OpenFileDialog1.Filter = "Text file in tabular format (*.txt)|*.txt"
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            result = OpenFileDialog1.FileName
        End If
err_:
        get_txt_Input_filename = result
        OpenFileDialog1.Dispose()
    End Function

    ''' <summary>
    ''' Keep-order only matters when ids come from the top row, because makeIdentities reads it only
    ''' in that case.
    ''' </summary>
    Private Sub chkId_InTopRow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkId_InTopRow.CheckedChanged
        chkKeepIdentityOrder.Enabled = chkId_InTopRow.Checked
    End Sub
End Class
