''' <summary>
''' A modal dialog asks for a patch region by its top row identity (a letter A to L or "GS"), its
''' number of rows, its leftmost column number and its number of columns, and turns them into
''' zero-based inclusive row and column bounds. A caller runs getIT8AreaParameters, which shows the
''' dialog and waits. cmdOK_Click validates the input, stores the bounds in the private fields and
''' sets result before closing. The caller's ByRef variables are overwritten only when result ends
''' up True.
''' </summary>
Public Class frmGetIT8Area
    Dim result As Boolean = False
    Dim _startRowIx, _endRowIx As Integer
    Dim _startColIx, _endColIx As Integer
    Public Function getIT8AreaParameters(ByRef startRowIx As Integer, ByRef endRowIx As Integer, ByRef startColIx As Integer, ByRef endColIx As Integer) As Boolean
        ' Resetting here stops an earlier successful OK on the same form instance from counting as
        ' success this time.
        result = False
        Me.ShowDialog()
        If result = True Then
            startRowIx = _startRowIx
            endRowIx = _endRowIx
            startColIx = _startColIx
            endColIx = _endColIx
        End If
        Return result
    End Function

    Private Function isLetterAToL(ByVal id As String) As Boolean
        If id.Length = 1 Then
            ' 76 is Asc("L"), so only "A" (11) through "L" (0) fall in 0..11; for example "C"
            ' gives 9.
            Dim id_ As Integer = 76 - Asc(id)
            Return id_ >= 0 And id_ <= 11
        End If
        Return False
    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim showRowMessage As Boolean = False
        Dim showColMessage As Boolean = False
        Dim showColIndexMessage As Boolean = False
        Dim showNumColMessage As Boolean = False
        Dim topID As String = UCase(txtRowId.Text)

        ':::: validate user input
        If topID <> "GS" And Not isLetterAToL(topID) Then
            showRowMessage = True
        Else
            Dim startCol_s, numberOfRows_s, numberOfCols_s As String
            Dim numberOfRows_i, minStartCol, maxStartCol As Integer
            If topID = "GS" Then
                ':::: handle Gray scale-----------------
                _startRowIx = 12
                numberOfRows_i = 12
                minStartCol = 0
                maxStartCol = 23
            Else
                ':::: handle RGB---------------------
                _startRowIx = Asc(topID) - Asc("A")
                numberOfRows_i = 11
                minStartCol = 1
                maxStartCol = 22
            End If
            'handles RGB and GS below here ::::
            numberOfRows_s = txtRows.Text
            showColMessage = Not isDigits(numberOfRows_s)
            If Not showColMessage Then
                ' For example, start row C (2) with 3 rows gives end row 4. Zero rows makes the
                ' end smaller than the start, and the end may not pass 11 for RGB or 12 for GS.
                _endRowIx = _startRowIx + CInt(numberOfRows_s) - 1
                showColMessage = (_endRowIx < _startRowIx Or _endRowIx > numberOfRows_i)
            End If
            If showColMessage Then GoTo ShowMessages

            startCol_s = txtTLColNumber.Text
            showColIndexMessage = Not isDigits(startCol_s)
            If Not showColIndexMessage Then
                _startColIx = CInt(startCol_s)
                showColIndexMessage = (_startColIx < minStartCol Or _startColIx > maxStartCol)
            End If
            If showColIndexMessage Then GoTo ShowMessages

            numberOfCols_s = txtColumns.Text
            showNumColMessage = Not isDigits(numberOfCols_s)
            If Not showNumColMessage Then
                ' For example, start column 5 with 4 columns gives end column 8, which must not
                ' exceed maxStartCol.
                _endColIx = _startColIx + CInt(numberOfCols_s) - 1
                showNumColMessage = (_endColIx < _startColIx Or _endColIx > maxStartCol)
            End If
            If showNumColMessage Then GoTo ShowMessages
            ' This must be set before Close so that getIT8AreaParameters reports success and
            ' copies the fields.
            result = True
            Me.Close()
            Exit Sub
        End If

' Only the first failed check is reported, and the dialog stays open so the user can correct it.
ShowMessages:
        If showRowMessage Then
            MsgBox("Please define the top row identity of your patches region!" & vbCrLf & _
                "Either a letter in the range A to L or ""GS"" for the Gray scale region.")
            Exit Sub
        End If
        If showColMessage Then
            MsgBox("Please define the exact number of rows within your patches region!")
            Exit Sub
        End If
        If showColIndexMessage Then
            MsgBox("You should specify the column number of  the leftmost column you have in your area!" & _
             "(The leftmost column number of the GRAY scale patches is 0 (zero))")
            Exit Sub
        End If
        If showNumColMessage Then
            MsgBox("Please define the number of columns found within your patches region!")
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' result stays False, so the caller's variables are left unchanged.
        Me.Close()
    End Sub
End Class
