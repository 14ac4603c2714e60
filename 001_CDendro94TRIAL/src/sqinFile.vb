' Loads a whole text file into a 1-based line array and then serves it through a row cursor,
' offering sequential reads, random access and look-ahead that leaves the cursor in place. fopen
' must succeed before any read; it chooses the FileSystemObject reader or the plain VB file reader
' by a settings flag. Both readers count the lines in a first pass, size the array, read the lines
' in a second pass, optionally strip trailing white space, and reset the cursor to 0. rowNo holds
' the number of the last line returned, and eofSQ, readLine and currentLineNo compare it with
' rows.
Imports Scripting
Friend Class sqinFile
    '
    Dim txtLine() As String
    '
    Dim rows As Integer
    '
    Dim rowNo As Integer
    '
    Public Function fopen(ByRef Filename As String, Optional ByRef filterTrail As Boolean = False) As Boolean
        '
        If parameters.p_enableEnhancedReading Then
            fopen = fopenEnhanced(Filename, filterTrail)
        Else
            fopen = fopenSimple(Filename, filterTrail)
        End If
        '
    End Function
    ''' <summary>
    ''' Returns True when at least one line was read, and a missing file only shows a message. A
    ''' file counted as one line through the TextStream is reread with FileOpen/LineInput, whose
    ''' count replaces the first one.
    ''' </summary>
    Public Function fopenEnhanced(ByRef Filename As String, Optional ByRef filterTrail As Boolean = False) As Boolean
        '
        Dim fhd As FileSystemObject
        '
        Dim ts As TextStream
        Dim ix As Integer
        Dim testLine As String
        Dim fhn As Short
        '
        On Error GoTo err_
        fhd = New Scripting.FileSystemObject
        If lookfile(Filename) = False Then
            MsgBox("The file " & Filename & " does not exist any longer at that path!" &
            "You might have deleted it or moved it elsewhere!", MsgBoxStyle.OkOnly)
            Exit Function
        End If
        ts = fhd.OpenTextFile(Filename, IOMode.ForReading, False, Tristate.TristateUseDefault)
        If ts Is Nothing Then GoTo err_
        rows = 0
        '
        Do Until ts.AtEndOfStream
            '
            ts.ReadLine()
            rows = rows + 1
            '
        Loop
        '
        ts.Close()
        ts = Nothing
        '
        If rows > 0 Then
            '
            If rows > 1 Then
                '
                ReDim txtLine(rows)
                ts = fhd.OpenTextFile(Filename, IOMode.ForReading, False, Tristate.TristateUseDefault)
                If ts Is Nothing Then GoTo err_
                ' If the file got shorter between the passes, rows drops to the number of lines
                ' actually read.
                For ix = 1 To rows
                    If Not ts.AtEndOfStream Then
                        txtLine(ix) = ts.ReadLine
                        If filterTrail Then txtLine(ix) = removeTrailingWhiteSpace(txtLine(ix))
                    Else
                        rows = ix - 1
                        Exit For
                    End If
                Next
                ts.Close()
                ts = Nothing
                '
            Else
                '
                fhn = FreeFile()
                '
                On Error GoTo fopenErr_
                FileOpen(fhn, Filename, OpenMode.Input)
                rows = 0
                '
                Do Until EOF(fhn)
                    testLine = LineInput(fhn)
                    rows += 1
                Loop
                FileClose(fhn)
                '
                If rows > 0 Then
                    '
                    ReDim txtLine(rows)
                    FileOpen(fhn, Filename, OpenMode.Input)
                    ix = 0
                    Do Until EOF(fhn)
                        ix += 1
                        txtLine(ix) = LineInput(fhn)
                        If filterTrail Then txtLine(ix) = removeTrailingWhiteSpace(txtLine(ix))
                    Loop
                    FileClose(fhn)
                    '
                End If
                '
            End If
            '
        End If
        '
        rowNo = 0
        fopenEnhanced = rows > 0
        '
        Exit Function
        '
fopenErr_:
        MsgBox("fOpen error: " & Err.Description, MsgBoxStyle.OkOnly)
        '
err_:
        '
        If Not ts Is Nothing Then ts.Close()
        ts = Nothing
        fhd = Nothing
        FileClose(fhn)
        MsgBox("fopenEnhanced could not open or read " & Filename & vbNewLine & vbNewLine &
        "If this problem is persistent, you may consider to uncheck the " & vbNewLine &
        "Settings/Technical settings/Enable enhanced reading mechanisms for .rwl files checkbox" & vbNewLine &
        "and then try again!", MsgBoxStyle.OkOnly)
        Exit Function
        '
    End Function
    ''' <summary>
    ''' Counts and then reads with FileOpen/LineInput. It returns True only for files of more than
    ''' one line, so a one-line file fails here while fopenEnhanced accepts it.
    ''' </summary>
    Public Function fopenSimple(ByRef Filename As String, Optional ByRef filterTrail As Boolean = False) As Boolean
        '
        Dim fhn As Integer
        Dim ix As Integer
        Dim testLine As String
        '
        On Error GoTo err_
        If lookfile(Filename) = False Then
            MsgBox(Filename & " does not exist!")
            Exit Function
        End If
        fhn = FreeFile()
        FileOpen(fhn, Filename, OpenMode.Input)
        rows = 0
        '
        Do Until EOF(fhn)
            testLine = LineInput(fhn)
            rows += 1
        Loop
        FileClose(fhn)
        '
        If rows > 1 Then
            '
            ReDim txtLine(rows)
            fhn = FreeFile()
            FileOpen(fhn, Filename, OpenMode.Input)
            ix = 0
            Do Until EOF(fhn)
                ix += 1
                txtLine(ix) = LineInput(fhn)
                If filterTrail Then txtLine(ix) = removeTrailingWhiteSpace(txtLine(ix))
                ' Stops at the counted length if the file grew between the passes, keeping ix
                ' inside txtLine.
                If ix = rows Then Exit Do
            Loop
            FileClose(fhn)
            '
        End If
        '
        rowNo = 0
        fopenSimple = rows > 1
        '
        Exit Function
        '
err_:
        FileClose(fhn)
        MsgBox("fopenSimple could not open or read " & Filename)

        Exit Function
        '
    End Function
    Public Sub Rewind()
        rowNo = 0
    End Sub
    Public Function eofSQ() As Boolean
        '
        eofSQ = rowNo >= rows
        '
    End Function
    ''' <summary>
    ''' Advances the cursor and returns that line, or an empty string once every line has been read.
    ''' Blank lines also come back empty, so use eofSQ to tell the two apart.
    ''' </summary>
    Public Function readLine() As String
        '
        readLine = ""
        If Not rowNo >= rows Then
            rowNo += 1
            readLine = txtLine(rowNo)
        End If
        '
    End Function
    ''' <summary>
    ''' Returns a stored line by number and leaves the cursor alone; numbers above rows give an
    ''' empty string.
    ''' </summary>
    Public Function readAtLine(ByVal rowNumber As Integer) As String
        '
        If rowNumber <= rows Then
            readAtLine = txtLine(rowNumber)
        Else
            readAtLine = ""
        End If
        '
    End Function
    Public Function currentLineNo() As Integer
        '
        If rowNo <= rows Then currentLineNo = rowNo
        '
    End Function
    ''' <summary>
    ''' Scans forward from the line after the cursor for the first line whose characters 9 to 12
    ''' pass aNumber, leaving the cursor in place; returns an empty string if no line does.
    ''' </summary>
    Public Function peekNextDataLine() As String
        Dim ok As Boolean
        Dim ix As Integer
        peekNextDataLine = ""
        ix = rowNo + 1
        Do Until ok Or ix > rows
            '
            If aNumber(Mid(txtLine(ix), 9, 4)) Then
                peekNextDataLine = txtLine(ix)
                ok = True
            Else
                ix += 1
            End If
        Loop
    End Function
    ''' <summary>
    ''' Returns the line peekforward rows after the cursor and leaves the cursor in place. The
    ''' result is empty when the cursor is at the end, when the target lies past rows, or when the
    ''' lookup raises an error.
    ''' </summary>
    Public Function peekNextLine(ByRef peekforward As Integer) As String
        peekNextLine = ""
        On Error GoTo err_
        If Not rowNo >= rows And rowNo + peekforward <= rows Then
            peekNextLine = txtLine(rowNo + peekforward)
        End If
        '
err_:
        '
        Exit Function
        '
    End Function
    Public Function lines() As Integer
        '
        lines = rows
        '
    End Function
    Private Sub Class_Terminate_Renamed()
        '
        ReDim txtLine(0)
        '
    End Sub
End Class
