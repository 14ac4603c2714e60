Option Strict Off
Option Explicit On
Module Mathlib

    Public Enum colorT
        eBLUE
        eLIGHTBLUE
        eDARKGREY
        eLIGHTGREY
        eGREEN
        eOLIV
        eDARKGREEN
        eRED
        eDARKRED
        eWHITE
        eLIGHTYELLOW
        eYELLOW
        eDARKYELLOW
        eMAGENTA
        eLIGHTCYAN
        eCYAN
        eLIGHTRED
        eLIGHTVIOLET
    End Enum

    Private Const pi As Double = 3.141593

    Public Function atanfidiff(ByRef atan1 As Double, ByRef atan2 As Double) As Double

        Dim d As Double
        d = Math.Abs(atan1 - atan2)
        ' Gives the shorter way around the circle. Example: 0.1 and 6.2 differ by 6.1, which
        ' becomes 2pi - 6.1, about 0.18.
        If d > pi Then d = (2 * pi) - d

        atanfidiff = d
    End Function

    Private fm As Single
    ''' <summary>
    ''' The result lies between -pi/2 and 3pi/2. For x &lt; 0, pi is added to move the Atan result
    ''' into the left half plane. Example: x = -1, y = 1 gives -pi/4 + pi = 3pi/4.
    ''' </summary>
    Public Function atanfi(ByVal x As Single, ByVal y As Single) As Double
        Dim d As Double
        If x = 0 Then
            d = Math.Sign(y) * pi / 2
        Else
            d = Math.Atan(y / x)
        End If
        If x < 0 Then
            d = pi + d
        End If
        atanfi = d
    End Function

    Public Function degrees(ByVal x As Integer, ByVal y As Integer) As Double
        If Math.Abs(y) < 0.01 Then
            If x > 0 Then
                degrees = 0
            Else
                degrees = 180
            End If
        Else
            Dim radAngle As Double
            radAngle = atanfi(x, y)

            ' Radians to degrees, with the range given by atanfi. Example: x = 1, y = 1 gives 45.
            degrees = 360 * (radAngle / (2 * pi))
        End If
    End Function

    Public Function isWhiteSpace(ByRef t As String) As Boolean

        Dim s As String
        Dim k As Integer
        Dim cod As Integer
        s = Trim(t)
        For k = 1 To Len(s)
            cod = Asc(Mid(s, k))
            If cod > 32 Then Exit Function
        Next k
        ' True also for an empty or all-blank string. Tabs and other codes up to 32 count as white
        ' space.
        isWhiteSpace = True

    End Function
    Public Function removeTrailingWhiteSpace(ByVal t As String) As String

        On Error GoTo err_

        If t = "" Then
            removeTrailingWhiteSpace = t
            Exit Function
        End If

        Dim i As Integer
        i = Len(t)
        ' Only control characters below code 32 are stripped. Trailing spaces, code 32, stay.
        Do While i > 0 AndAlso Asc(Mid(t, i)) < 32
            i = i - 1
        Loop
        removeTrailingWhiteSpace = Mid(t, 1, i)

err_:
        Exit Function

    End Function


    Public Function isDigitOrDecimal(ByRef t As String) As Boolean

        On Error GoTo err_

        Dim v As String
        Dim ch As String
        Dim k As Integer
        Dim minusFound As Boolean
        Dim decimalFound As Boolean
        v = Trim(t)

        If Len(v) = 0 Then Exit Function

        ' Digits, at most one minus sign, and at most one separator, either "." or ",", are
        ' accepted. An empty or all-blank string gives False.
        For k = 1 To Len(v)
            ch = Mid(v, k, 1)
            If ch = "-" Then
                If minusFound Then Exit Function
                minusFound = True
            ElseIf ch = "." Or ch = "," Then

                If decimalFound Then Exit Function
                decimalFound = True
            ElseIf ch < "0" Or ch > "9" Then
                Exit Function
            End If
        Next k
        isDigitOrDecimal = True

err_:
        Exit Function
    End Function

    Public Function isLetter(ByVal t As String) As Boolean

        Dim ch As String
        If Len(t) > 0 Then
            ch = Mid(t, 1, 1)

            ch = UCase(ch)
            isLetter = (ch >= "A") And (ch <= "Z")
        End If
    End Function


    ' Extracts path, prename & extension.
    ' Entry: Complete file name
    ' Output: Path
    ' Prename
    ' Extension.  A true value is returned if the extension was found, and then the argument
    ' "ext" has a value

    Public Function takeFileNameIntoPieces(ByVal fName As String, ByRef path As String, ByRef prename As String,
                                           ByRef ext As String) As Boolean
        Dim fNa As String
        Dim pjt As Integer
        fNa = removePath(fName, path)

        pjt = Len(fNa)
        ' The last dot counts, and ext keeps the dot: "C:\a\b.c.txt" gives prename "b.c" and ext
        ' ".txt". Without a dot, ext is left unchanged and False is returned.
        If scanback(fNa, pjt, ".") Then
            prename = Mid(fNa, 1, pjt - 1)
            ext = Mid(fNa, pjt)
            takeFileNameIntoPieces = True
        Else
            prename = fNa
        End If
    End Function

    Public Function concLines(ByRef s1 As String, ByRef s2 As String) As String

        ' An empty s1 gives s2 alone, with no leading line break.
        If Len(s1) = 0 Then
            concLines = s2
        Else
            concLines = s1 + vbCrLf + s2
        End If


    End Function

    Public Function StrNum(ByVal i As Integer, ByVal lng As Integer) As String
        ' Makes a fitting string out of a number, with length "lng".
        Dim numb As String

        On Error GoTo err_
        ' Str puts a leading blank before non-negative numbers. Trim removes it before padding.
        numb = Trim(Str(i))
        StrNum = frontFill(numb, lng)

err_:
    End Function

    Public Sub tellError()
        MsgBox(Err.Description)
    End Sub

    Public Function upto(ByVal t As String, ByVal p As Integer) As String

        On Error GoTo err_

        ' Returns the text before position p: upto("abcdef", 3) is "ab". Text shorter than p comes
        ' back whole.
        If Len(t) >= p Then
            upto = Mid(t, 1, p - 1)
        Else
            upto = t
        End If

        Exit Function

err_:

    End Function

    Public Function colorCode(ByRef thatColor As colorT) As Color

        On Error GoTo err_

        Select Case thatColor
            Case colorT.eBLUE
                colorCode = Color.Blue
            Case colorT.eLIGHTBLUE
                colorCode = Color.FromArgb(176, 203, 252)
            Case colorT.eDARKGREY
                colorCode = Color.FromArgb(181, 175, 180)
            Case colorT.eLIGHTGREY
                colorCode = Color.FromArgb(220, 220, 220)
            Case colorT.eGREEN
                colorCode = Color.Lime
            Case colorT.eDARKGREEN
                colorCode = Color.FromArgb(58, 128, 16)
            Case colorT.eOLIV
                colorCode = Color.FromArgb(134, 171, 0)
            Case colorT.eRED
                colorCode = Color.Red
            Case colorT.eDARKRED
                colorCode = Color.FromArgb(201, 0, 0)
            Case colorT.eWHITE
                colorCode = Color.White
            Case colorT.eLIGHTYELLOW
                colorCode = Color.FromArgb(255, 255, 114)
            Case colorT.eYELLOW
                colorCode = Color.Yellow
            Case colorT.eDARKYELLOW
                colorCode = Color.FromArgb(215, 212, 0)
            Case colorT.eMAGENTA
                colorCode = Color.Magenta
            Case colorT.eLIGHTCYAN
                colorCode = Color.FromArgb(200, 255, 255)
            Case colorT.eCYAN
                colorCode = Color.Cyan
            Case colorT.eLIGHTRED
                colorCode = Color.FromArgb(255, 175, 175)
            Case colorT.eLIGHTVIOLET
                colorCode = Color.FromArgb(236, 196, 255)
            Case Else
                colorCode = Color.Black
        End Select

        Exit Function

err_:
        colorCode = Color.Black
        Exit Function
    End Function

    Public Function isNullArray(ByRef arr As Array) As Boolean
        Dim n As Integer
        On Error GoTo err_
        If (arr Is Nothing) Then
            isNullArray = True
        Else
            n = UBound(arr) - LBound(arr) + 1
            ' A non-empty array exits with False. An empty array falls through to the label and
            ' gives True, as does any error.
            If (n <> 0) Then Exit Function
        End If

err_:
        isNullArray = True
    End Function

    Public Function doKill(ByRef fName As String) As Boolean
        On Error GoTo err_
        ' A missing file gives False with no message. The message is shown only when the delete
        ' itself fails.
        If lookfile(fName) Then
            Kill(fName)
            doKill = True
        End If
        Exit Function

err_:   MsgBox("Could not delete the file " & fName & ". Write protected???")
    End Function

    Public Function iFormat(ByVal v As Integer, ByRef n As Integer) As String

        On Error GoTo err_

        Dim st As String
        Dim vN As Integer

        vN = v
        st = vN
        ' Right-aligns v in n columns. If v needs more than n characters, Space fails and the
        ' error branch returns n blanks.
        iFormat = Space(n - Len(st)) + st

        Exit Function

err_:
        If n > 0 Then iFormat = Space(n)

        Exit Function
    End Function

    Public Function timeLeftMinSec(ByVal secondsLeft As Long) As String

        If secondsLeft < 60 Then
            timeLeftMinSec = "Time left: " & secondsLeft & " sec."
        Else
            Dim minutesLeft As Integer, secs As Integer
            minutesLeft = secondsLeft \ 60
            secs = secondsLeft - (minutesLeft * 60)

            If minutesLeft > 2 Then
                ' Above two minutes, "/" rounds instead of truncating: 200 s gives "3 min.", 170 s
                ' gives "2 min. 50 sec.".
                minutesLeft = secondsLeft / 60
                timeLeftMinSec = "Time left: " & minutesLeft & " min."
            Else
                timeLeftMinSec = "Time left: " & minutesLeft & " min. " & secs & " sec."
            End If
        End If

    End Function


    Public Function getMinMaxOfArray(ByRef arr() As Single, ByVal firstIx As Integer, ByVal lastIx As Integer, ByVal ignoreZero As Boolean, ByRef isMin As Single, ByRef isMax As Single) As Boolean

        Dim isZero As Integer

        On Error GoTo L0

        If lastIx < firstIx Then Return False
        isZero = firstIx
        If ignoreZero Then
            For i As Integer = firstIx To lastIx
                If arr(i) <> 0 Then
                    isZero = i
                    Exit For
                End If
            Next i
        End If

        If isZero <= lastIx Then
            Dim mi As Single = arr(isZero)
            Dim mx As Single = arr(isZero)
            ' this one performs faster than Max(), Min(), for big arrays (Bmp.)
            For i As Integer = firstIx To lastIx
                If (Not ignoreZero) Or (arr(i) <> 0) Then
                    If arr(i) < mi Then mi = arr(i)
                    If arr(i) > mx Then mx = arr(i)
                End If
            Next i
            isMin = mi
            isMax = mx
            getMinMaxOfArray = True
        End If

L0:
    End Function


    Public Sub tellWinErr(ByRef source As String)
        MsgBox(source & ": Windows error description" & vbCrLf & Err.Description)
    End Sub

    Public Function invertString(ByVal t As String) As String
        ' Returns string "t" inverted from right to left
        Dim invers As New System.Text.StringBuilder(t.Length)

        For index As Integer = t.Length To 1 Step -1
            invers.Append(Mid(t, index, 1))
        Next

        invertString = invers.ToString
    End Function


    Public Sub errorMessage(ByVal t As String)

        If (Err.Number <> 0) Or (Err.Description <> "") Then
            t = t & vbCrLf & "The internal error message is:" & vbCrLf & Err.Number.ToString & " " & Err.Description
        End If

        MsgBox(t)
    End Sub

    Public Function todayDateTimeSec() As String
        Return Format(DateTime.Now, "yyyy-MM-dd HH:mm:ss")
    End Function

    Public Function compactToday() As String
        Return compactDate(DateTime.Now)
    End Function

    Public Function compactDate(ByVal dateIs As Date) As String
        ' Eight digits, year first, with no separators, so sorting these strings sorts them by
        ' date.
        Return Format(dateIs, "yyyyMMdd")
    End Function

    Public Function compactNextWeek() As String
        Return compactDate(Now.AddDays(7))
    End Function

    Public Function extractTrailingNumber(ByVal t As String, ByRef frontString As String, ByRef lowNumber As Integer, ByRef highNumber As Integer) As Boolean
        ' Cuts a number from the far back of string "t", of up to nine digits length.
        ' If this number exist on the end of "t", then we return true and the variables "frontString" will
        ' receive remainder of "t" and "lowNumber" will receive the number extracted from the end of "t".
        ' "highNumber" receives the maximum value under the lowNumber in it's numeric situation and
        ' in the same numeric length as "lowNumber".

        ' 2008.01.20: brett kontrollert!

        On Error GoTo err_

        Dim i As Integer, nextToLast As Integer
        i = t.Length + 1
        Do While i > 1 AndAlso isDigit(Mid(t, i - 1, 1))
            i = i - 1
        Loop
        nextToLast = t.Length - i + 1
        If nextToLast = 0 Then Exit Function

        ' At most nine digits are used, so highNumber = 10^9 - 1 still fits an Integer.
        nextToLast = Math.Min(nextToLast, 9)
        frontString = Mid(t, 1, t.Length - nextToLast)
        lowNumber = CInt(Mid(t, t.Length - nextToLast + 1))
        ' highNumber is the largest number with as many digits as the number found. Example:
        ' "abc0042" gives frontString "abc", lowNumber 42, highNumber 9999.
        highNumber = CInt(10 ^ (nextToLast) - 1)
        extractTrailingNumber = True

err_:   Exit Function
    End Function

    Public Function getYoungestFile(ByVal path As String) As String
        Dim y As DateTime, di As DateTime
        Dim youngest As String

        On Error GoTo L0

        youngest = ""

        ' Only "*.pos" files directly in path are looked at. Returns "" when there are none, and
        ' Nothing on any error.
        For Each fn As String In My.Computer.FileSystem.GetFiles(
                        path, FileIO.SearchOption.SearchTopLevelOnly,
                         "*.pos")
            Dim fileInfo As System.IO.FileInfo = _
                My.Computer.FileSystem.GetFileInfo(fn)

            di = fileInfo.LastWriteTime

            If youngest = "" OrElse y < di Then
                youngest = fn
                y = di 'remember this datetime found
            End If
        Next

        Return youngest

L0:
    End Function


    Public Function lookfile(ByRef fname As String) As Boolean
        ' Verifies if the file "fname" exist, and returns true if it does.
        ' Returns false it doesn't, or if invalid file string
        On Error GoTo err_

        lookfile = My.Computer.FileSystem.FileExists(fname)

err_:
    End Function

    Public Function lookDirectory(ByVal dirName As String, ByVal doCreate As Boolean) As Boolean

        lookDirectory = My.Computer.FileSystem.DirectoryExists(dirName)

        ' True when the directory existed or was created here.
        If (lookDirectory = False) And doCreate Then
            My.Computer.FileSystem.CreateDirectory(dirName)
            Return True
        End If

    End Function


    Public Function getword(ByVal t As String, ByRef p As Integer) As String
        ' Returns "word" as the first sequence of characters from the
        ' string start of value "t" from position "p" that DO NOT have
        ' a space character( )or tabulator (vbTab) as delimters.
        '
        ' If the first character on string "t" is one of such delimiters, we first locate
        ' the beginning of a word that does NOT have, at it's end, only such delimiters.
        ' Before the "word" is returned, the variable "p" receives the position after "word"

        Dim word As String
        Dim ch As Char
        Dim rowLen, wbegin, k, i As Integer
        Dim delimit As Char

        word = ""
        delimit = vbTab

        If Len(t) > 0 Then
            p = Math.Max(p, 1)
            rowLen = Len(t) - p + 1

            ' Move on until "rowLen = 0" (empty string) or "ch" no longer is a deliminating character:
            k = p
            Do While rowLen > 0
                ch = charAt(t, k)
                If Not ((ch = " "c) Or (ch = delimit)) Then Exit Do
                k = k + 1
                rowLen = rowLen - 1
            Loop

            wbegin = k ' points to this first nondelimiting character
            i = rowLen
            ' Move on until "rowLen = 0" (empty string) or "ch" again is equal to a deliminating character:
            Do While rowLen > 0
                ch = charAt(t, k)
                If (ch = " "c) Or (ch = delimit) Then Exit Do
                k = k + 1
                rowLen = rowLen - 1
            Loop

            ' p is left on the delimiter after the word, or at Len(t) + 1. Example: "  ab cd" from
            ' p = 1 gives "ab" and p = 5. A p below 1 is treated as 1.
            p = k
            word = Mid(t, wbegin, i - rowLen)
        End If

        getword = word
    End Function

    Public Function charAt(ByVal t As String, ByVal p As Integer) As Char

        ' Positions are 1-based. Out of range gives vbNullChar instead of an error, which lets the
        ' scanners above step past either end.
        If (p > 0) And (p <= Len(t)) Then
            charAt = t(p - 1)
        Else
            charAt = (vbNullChar)
        End If

    End Function


    Public Function scanto(ByVal t As String, ByRef p As Integer, ByVal c As Char) As String
        ' Returns the first sequence of characters from the start of value "t"
        ' at position "p" that DO NOT contain the character "c"
        ' s0 = "Mellon coll., Park"
        '    n = 1: s = scanto(s0, n, "M")   ' s = ""              n = 1

        Dim rowLen, i, k, m As Integer
        Dim s As String
        s = ""

        If Len(t) > 0 Then

            rowLen = Len(t) - p + 1

            i = p
            Do While rowLen > 0 And Not (charAt(t, i) = c)
                i = i + 1
                rowLen = rowLen - 1
            Loop


            s = Mid(t, p, i - p)
            p = i
        End If

        scanto = s
    End Function

    Public Function scantoLastOf(ByVal t As String, ByVal c As String) As String
        Dim v As Integer
        ' Returns the text before the last c, or all of t when c is absent: "a\b\c.txt" with "\"
        ' gives "a\b".
        v = InStrRev(t, c, Compare:=CompareMethod.Binary)
        If (v = 0) Then
            scantoLastOf = t
        Else
            scantoLastOf = Mid(t, 1, v - 1)
        End If
    End Function


    Public Function scantoLastOf(ByVal t As String, ByRef rPos As Integer, ByVal c As String) As String

        On Error GoTo err_

        Dim newPos As Integer

        If (rPos < 1) Then rPos = 1

        Dim v As Integer
        v = InStrRev(t, c, Compare:=CompareMethod.Binary)
        newPos = 0
        scantoLastOf = ""
        If (v > 0) Then
            newPos = v
            scantoLastOf = Mid(t, rPos, v - rPos)
        Else
            newPos = Len(t) + 1
            scantoLastOf = Mid(t, rPos, Len(t) - rPos + 1)
        End If

err_:  ' ALSO USED FOR CONTROLLING ERRORS IF "p" passes over end of "t":

        ' rPos always receives newPos, also after an error. It ends on the last c, or at Len(t) +
        ' 1 when c is absent.
        rPos = newPos
    End Function

    ' Returns string "txt" with leading c's to form a length "n"
    ' txt: String.
    ' n: Length of value returned. If "n" is less than the length of "txt", then only "txt" is returned.
    ' c: Character to leading "txt" with. Default is the space character.
    '       not relevant: frontfill() cannot be used to cut a string,see Right function...
    Public Function frontFill(ByVal txt As String, ByVal n As Integer, Optional ByVal c As Char = " "c) As String

        On Error GoTo err_

        If (n > Len(txt)) Then
            frontFill = New String(c, n - Len(txt)) & txt
        Else
            frontFill = txt
        End If

        Exit Function

err_:   frontFill = txt
    End Function

    Public Function trailFill(ByVal txt As String, ByVal n As Integer, Optional ByVal c As Char = " "c) As String
        ' Returns string "txt" with trailing c's to form a length "n"

        On Error GoTo err_

        If (n > Len(txt)) Then
            trailFill = txt & New String(c, n - Len(txt))
        Else
            trailFill = txt
        End If

        Exit Function

err_:   trailFill = txt
    End Function

    Public Function isDigit(ByVal c As Char) As Boolean
        isDigit = Char.IsDigit(c)
    End Function

    Public Function isDigit(ByVal c As String) As Boolean
        ' CChar takes only the first character, so isDigit("1a") is True.
        isDigit = Char.IsDigit(CChar(c))
    End Function

    Public Function isDigits(ByRef s As String) As Boolean
        ' Returns true if and only if the string is one or more digits
        If Trim(s) = "" Then
            Exit Function
        End If
        For i As Integer = 1 To Len(s)
            If Not isDigit(charAt(s, i)) Then Exit Function
        Next

        isDigits = True
    End Function

    Public Function aNumber(ByVal t As String) As Boolean
        ' Returns true if and only if "t" is a string of digits, or a negative string
        ' of digits...
        If (isDigit(t)) Then
            aNumber = True
        ElseIf (Len(t) > 1) Then
            If (charAt(t, 1) = "-"c) And isDigit(Mid(t, 2)) Then aNumber = True
        End If
    End Function

    Public Function isInteger(ByVal t As String, ByRef [int] As Integer) As Boolean
        ' Returns true and the numeric value of "t" through variable "int", if the string "t" is a number,
        ' possibli preceded by a "+" or "-".
        ' If a negative value is given, then it reseives a negative value only if it fits into an integer

        Dim s As String, ch As String
        Dim l As Double

        s = Trim(t)
        If (t = "") Then Exit Function
        ch = Mid(s, 1, 1)

        If (Not isDigit(ch)) Then
            If (ch <> "-") And (ch <> "+") Then Exit Function
            s = Mid(s, 2)
        End If

        If isDigits(s) Then
            [int] = CInt(t)
            isInteger = True
        End If
    End Function

    Public Function anIntNumber(ByVal t As String) As Boolean
        ' Returns true and the numeric value of "t" through variable "int", if the string "t" is a number,
        ' possibly preceded by a negative "-". Doesn't handle the possitive sign "+"!!!

        Dim minusFound As Boolean

        If (isDigit(t)) Then
            anIntNumber = True
        ElseIf Len(t) > 1 Then
            minusFound = (charAt(t, 1) = "-"c)
            anIntNumber = minusFound And isDigits(Mid(t, 2))
        End If
    End Function

    Public Function numberInFront(ByVal t As String) As Integer
        Dim s As String
        Dim j As Integer
        Dim k As Integer

        s = ""
        numberInFront = 0

        For k = 1 To t.Length
            s = Mid(t, k, 1)
            If Not isDigit(s) Then Exit For
            ' Leading digits are accumulated: "12ab" gives 12. Text that starts with a non-digit
            ' gives 0.
            numberInFront = numberInFront * 10 + CInt(s)
        Next
    End Function


    Public Function signedNumberInFront(ByVal t As String) As Integer
        ' Returns as function value the signed (+ or -) number found in front of string "t".
        ' Sign is returned as part of the number.
        Dim s As String
        Dim iSign As Integer
        Dim iStart As Integer

        s = ""
        signedNumberInFront = 0

        iSign = +1
        iStart = 1
        s = Mid(t, 1, 1)
        ' One leading "+" or "-" is allowed: "-12x" gives -12. A sign with no digits after it
        ' gives 0.
        If (s = "+") Or (s = "-") Then
            iStart = iStart + 1
            If s = "-" Then iSign = -iSign
        End If

        For k As Integer = iStart To t.Length
            s = Mid(t, k, 1)
            If Not isDigit(s) Then Exit For
            signedNumberInFront = signedNumberInFront * 10 + CInt(s)
        Next

        signedNumberInFront = iSign * signedNumberInFront
    End Function


    Public Function numberInTrail(ByVal t As String) As Integer
        ' Returns as function value a number found furthest back in string "t"
        Dim s As String
        Dim j As Integer
        Dim k As Integer

        numberInTrail = Nothing

        k = t.Length + 1

        Do While k > 1
            j = k - 1
            s = Mid(t, j, 1)
            If Not isDigit(s) Then Exit Do
            k = k - 1 'here because of the "break" above
        Loop

        ' k is the position of the first trailing digit. "run15" gives 15. Text with no trailing
        ' digits gives 0.
        If (k <= t.Length) Then
            numberInTrail = CInt(Mid(t, k))
        End If

    End Function


    ' Casi duplicato della funziono sotto, ma anche per num. negativi. Cambiato cosi.
    Public Function isIntOrFloatPosOrNeg(ByVal s As String) As Boolean
        If s.StartsWith("-") Or s.StartsWith("+") Then s = Mid(s, 2)
        isIntOrFloatPosOrNeg = isIntOrFloat(s)
    End Function

    Public Function isIntOrFloat(ByVal s As String) As Boolean
        ' Returns true if and only if the string is one or more digits, with at most one separator
        On Error GoTo ErrLbl
        Dim v As Char
        Dim minusset As Boolean, decimalSeparator As Boolean

        s = Trim(s)
        If (s = "") Then Exit Function

        ' Scanning from the right, the text passes only if it has digits and at most one
        ' non-digit, with a digit to its right. "3.14" and ".5" pass, "12." and "1.2.3" fail. The
        ' non-digit may be any character, not only "." or ",".
        For i As Integer = Len(s) To 1 Step -1
            v = charAt(s, i)
            If (Not isDigit(v)) Then
                If decimalSeparator = False Or minusset Then Exit Function ' Error.
                minusset = True
            Else
                decimalSeparator = True
            End If
        Next

        Return True

ErrLbl:
        Return False
    End Function


    Public Function scanback(ByVal t As String, ByRef pos As Integer, ByVal c As Char) As Boolean
        ' Looks for character "c" in string "t" from position "p" backwards
        ' to position 1.
        ' If "c" is found, then "p" is returned as position of "c"
        ' , otherwhiser is returned
        ' Returns true if and only if "c" found.
        Dim sb As String

        sb = Mid(t, 1, pos)
        ' pos is both the last position searched and the result. The result is the 1-based
        ' position of the last c within t(1..pos), or 0 if there is none. Example: "a.b.c" with
        ' pos 5 and "." gives pos 4.
        pos = sb.LastIndexOf(c) + 1
        scanback = pos > 0
    End Function

    Public Function removePath(ByVal fullFilename As String, ByRef path As String) As String
        ' Returns path and filename in "fullFilename" without the path. Value is returned through "path".
        Dim fName As String
        Dim pjt As Integer

        fName = fullFilename
        pjt = Len(fName)

        ' "\" and "/" (as Mono gives paths) count as separators. path keeps its trailing separator:
        ' "C:\d\f.txt" gives path "C:\d\" and returns "f.txt".
        If scanback(Replace(fName, "/", "\"), pjt, "\") Then
            removePath = Mid(fName, pjt + 1)
            path = Mid(fName, 1, pjt)
        Else
            removePath = fName
            path = ""
        End If
    End Function

    Public Function filePreName(ByVal fullFileName As String, ByRef path As String) As String

        Dim prename As String
        Dim k As Integer

        path = ""
        prename = removePath(fullFileName, path)

        k = prename.Length
        If scanback(prename, k, ".") Then
            k = k - 1
        Else : k = prename.Length
        End If

        ' The text from the last dot on is dropped. Only the accented letters listed below are
        ' mapped to plain ones. All others pass unchanged.
        filePreName = Mid(prename, 1, k)

        ' A dirty bit here now, to handle utf-8 encodings in the cmd promt...

        filePreName = Replace(filePreName, "â", "a")
        filePreName = Replace(filePreName, "à", "a")
        filePreName = Replace(filePreName, "é", "e")
        filePreName = Replace(filePreName, "É", "E")
        filePreName = Replace(filePreName, "ê", "e")
        filePreName = Replace(filePreName, "è", "e")
        filePreName = Replace(filePreName, "ë", "e")
        filePreName = Replace(filePreName, "î", "i")
        filePreName = Replace(filePreName, "Î", "I")
        filePreName = Replace(filePreName, "ô", "o")
        filePreName = Replace(filePreName, "Å", "A")
        filePreName = Replace(filePreName, "å", "a")
        filePreName = Replace(filePreName, "Ä", "A")
        filePreName = Replace(filePreName, "ä", "a")
        filePreName = Replace(filePreName, "Ö", "O")
        filePreName = Replace(filePreName, "ö", "o")

    End Function


    Public Function fileNameExtension(ByVal filename As String) As String
        Dim k As Integer
        Dim hasExt As Integer
        If filename = "" Then Return ""

        k = filename.Length
        ' k > 1 means a dot in the first position is not taken as an extension. A name ending in
        ' "." gives "".
        If scanback(filename, k, ".") AndAlso k > 1 Then
            hasExt = 1
        Else : hasExt = 0
        End If

        If hasExt And ((filename.Length - k) > 0) Then
            Return Mid(filename, k)

        Else : Return ""
        End If

    End Function


    Public Function CRound(ByVal exp As Double, ByVal d As Integer) As String
        ' Returns (rounded) numerical value with "d" decimals
        Dim i As Integer, v As Integer
        Dim sep As Char
        CRound = CStr(Math.Round(exp, d))
        If (d > 0) Then
            ' Check if number has a decimal representation:
            For i = Len(CRound) To 1 Step -1
                If (Not isDigit(charAt(CRound, i))) Then Exit For
            Next
            ' The scan back stops at the first non-digit. If it reached position 0, or stopped on
            ' a leading "-", there is no decimal separator yet, and one is taken from the current
            ' culture by formatting 1.2.
            If (i = 0) Or (charAt(CRound, i) = "-"c) Then
                ' Number has no visible decimal separator, so a decimal separator
                ' is appended:
                sep = charAt(CStr(Math.Round(1.2, 1)), 2)
                CRound = CRound & sep
                i = Len(CRound)
            End If

            ' Len(CRound) - i is the count of decimals already present. Example: CRound(2.5, 2)
            ' gives "2.5", i = 2, so one "0" is added: "2.50". CRound(3, 2) becomes "3" +
            ' separator + "00".
            For v = d - (Len(CRound) - i) To 1 Step -1
                CRound = CRound & "0"
            Next
        End If
    End Function

    Public Function removeSingleFrontZero(ByVal exp As String) As String
        ' Changes numbers alla 0.5 or -0.5 to .5 & -.5...
        removeSingleFrontZero = exp
        On Error GoTo err_
        Dim pos, neg As String
        ' pos and neg are "0" and "-0" followed by the current culture's decimal separator. So
        ' "0.5" becomes ".5" and "-0.5" becomes "-.5".
        pos = Mid(CStr(Math.Round(0.12, 2)), 1, 2)
        neg = Mid(CStr(Math.Round(-0.12, 3)), 1, 3) ' alla Borland Delphi!
        If Mid(exp, 1, 2) = pos Then
            removeSingleFrontZero = Mid(exp, 2)
        ElseIf Mid(exp, 1, 3) = neg Then
            removeSingleFrontZero = "-." & Mid(exp, 4)
        End If

err_:
    End Function

    ''' <summary>
    ''' Example: v = 7, lng = 4 gives "+007". v = -12, lng = 3 gives "-12". Longer numbers are never
    ''' cut.
    ''' </summary>
    Public Function zeroFilledSignedInteger(ByVal v As Integer, ByVal lng As Integer) As String
        ' Converts "v" to a string with leading zeros, for a space of "lng".
        ' If the value v >= 0 then a leading "+" is added to the string

        Dim numb As String
        Dim sign As Char = "+"
        Dim absV As Integer = CInt(Math.Abs(v))

        If v < 0 Then sign = "-"

        numb = absV.ToString
        If numb.Length < lng - 1 Then ' one space for the leading "+" or "-" sign
            Return sign & StrDup(lng - numb.Length - 1, "0") & numb
        Else
            Return sign & numb
        End If
    End Function

    Public Function CVal(ByVal s As String) As Double
        ' Returns the numeric value in string "s" also when the decimals
        ' are separated with a comma (",") instead of a decimal point (".").
        Dim v As Char, ny As String

        ny = s
        For i As Integer = Len(s) To 2 Step -1 ' Needs to pass position 2 to support a v = "-,123" in Spanish!
            v = charAt(s, i)
            ' Only the rightmost non-digit from position 2 on is looked at. A "," there becomes
            ' ".", so "3,25" is read as 3.25. Val reads only "." as a decimal point, whatever the
            ' culture.
            If Not isDigit(v) Then
                If v = "."c Then Exit For
                ny = Mid(s, 1, i - 1) + "." + Mid(s, i + 1)
                Exit For
            End If
        Next i

        CVal = Val(ny)
    End Function

    Public Function CValSng(ByVal s As String) As Single
        ' Returns the numeric value in string "s" also when the decimals
        ' are separated with a comma (",") instead of a decimal point (".").

        CValSng = CVal(s)
    End Function

    Public Function decimalsInString(ByRef w As String) As Integer
        Dim s As String
        Dim k As Integer

        On Error GoTo err_
        Dim v As String
        v = Trim(w)
        ' Counts the characters after the last "." or ",". Text with neither gives 0.
        For k = Len(v) To 1 Step -1
            s = Mid(v, k, 1)
            If s = "." Or s = "," Then
                decimalsInString = Len(v) - k
                Exit Function
            End If
        Next k
        decimalsInString = 0

err_:
    End Function


    ''' <summary>
    ''' Lines are split on LF after CRLF pairs are folded into LF. A lone CR stays in the text. When
    ''' t is empty, row and rows are left untouched.
    ''' </summary>
    Public Sub getRowsFromMultiRowString(ByVal t As String, ByRef row() As String, ByRef rows As Integer)
        ' Splits a string entry "t" into substrings with values separated by the strings "delim"
        ' (default: "\r\n")
        ' t: String containing several values, separated by strings "delim".
        ' row(): Resulting array, with substrings of "t", divided by "delim"'s.
        ' rows: Number of substrings in "row()"

        If (t = "") Then Exit Sub

        t = t.Replace(vbCrLf, vbLf) ' This is a recently added patch trying to also round the problem with CR-LF handling of files different at git...

        Dim i As Integer, k As Integer, twth As Integer
        Dim p As Integer
        Dim s As String
        Dim delim As String

        s = ""
        delim = vbLf
        rows = 0

        p = 1
        Do While (p <= Len(t))
            k = InStr(p, String1:=t, String2:=delim, Compare:=CompareMethod.Binary)
            If (k > 0) Then
                twth = k - 1
            Else : twth = Len(t)
            End If
            rows = rows + 1
            p = twth + delim.Length + 1
        Loop

        ' row is used from index 1 to rows. row(0) stays Nothing, and so does the entry for an
        ' empty line. A trailing line break does not add an empty last row: "a" + LF + "b" + LF
        ' gives rows = 2.
        ReDim row(rows)

        ' "rows" now holds number of elements in "row()":
        p = 1
        Do While (p <= Len(t))
            k = InStr(p, String1:=t, String2:=delim, Compare:=CompareMethod.Binary)
            If (k > 0) Then
                twth = k - 1
            Else : twth = Len(t)
            End If
            i += 1
            If (twth >= p) Then row(i) = Mid(t, p, twth - p + 1)
            p = twth + delim.Length + 1
        Loop

    End Sub

    Public Function getRowsFromMultiRowString(ByVal t As String) As String()
        ' Splits a string entry "t" into substrings with values separated by the strings "delim"
        ' (default: "\r\n")
        ' t: String containing several values, separated by strings "delim".
        ' row(): Resulting array, with substrings of "t", divided by "delim"'s.
        ' rows: Number of substrings in "row()"

        Dim i As Integer, k As Integer, twth As Integer
        Dim p As Integer
        Dim s As String
        Dim delim As String
        Dim rows As Integer
        Dim row() As String

        s = ""
        ' This overload splits on CRLF only, so a bare LF stays inside a row. The result is
        ' 0-based.
        delim = vbCrLf
        rows = 0

        p = 1
        Do While (p <= Len(t))
            k = InStr(p, String1:=t, String2:=delim, Compare:=CompareMethod.Binary)
            If (k > 0) Then
                twth = k - 1
            Else : twth = Len(t)
            End If
            rows = rows + 1
            ' twth is the position before the CRLF, so twth + 3 is the first character after the
            ' two-character delimiter. Example: in "ab" + CRLF + "c" the CRLF starts at 3, twth =
            ' 2, the next row starts at 5.
            p = twth + 3

        Loop

        ' An empty t gives rows = 0 and thus an empty array. Empty lines stay Nothing in the
        ' array.
        ReDim row(rows - 1)

        ' "rows" now holds number of elements in "row()":
        p = 1
        i = -1
        Do While (p <= Len(t))
            k = InStr(p, String1:=t, String2:=delim, Compare:=CompareMethod.Binary)
            If (k > 0) Then
                twth = k - 1
            Else : twth = Len(t)
            End If
            i += 1
            If (twth >= p) Then row(i) = Mid(t, p, twth - p + 1)
            p = twth + 3
        Loop

        If row Is Nothing Then
            Dim r(-1) As String
            row = r
        End If

        Return row
    End Function

    Public Function getFirstRowFromMultiRowString(ByVal t As String) As String
        Dim twth As Integer

        ' Only CRLF ends the first row. Text without one is returned whole.
        twth = InStr(t, vbCrLf, CompareMethod.Binary)
        If twth > 0 Then
            Return Mid(t, 1, twth - 1)
        Else
            Return t
        End If

    End Function


    Public Function minMaxEnclose(ByVal x As Integer, ByVal lowLim As Integer, ByVal highLim As Integer) As Integer
        ' Assigns to numerical value x either highLim or lowLim if x < lowLim or x > highLim, respectively...
        If (x > highLim) Then x = highLim
        ' The lower limit is applied last, so it wins when lowLim > highLim.
        If (x < lowLim) Then x = lowLim
        minMaxEnclose = x
    End Function

    Public Function minMaxEnclose(ByVal x As Double, ByVal lowLim As Double, ByVal highLim As Double) As Double
        ' Assigns to numerical value x either highLim or lowLim if x < lowLim or x > highLim, respectively...
        If (x > highLim) Then x = highLim
        If (x < lowLim) Then x = lowLim
        minMaxEnclose = x
    End Function

    Public Function isTrialPointBetweenTwoOthers(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByRef y2 As Single, _
                                                 ByVal xTry As Single, ByVal yTry As Single) As Boolean
        ' Returns true if xTry & yTry is nearer to both point x1 & y1 and
        ' point x2 & y2 than these two points are to each other.
        fm = (x1 - x2) * (x1 - x2) + (y1 - y2) * (y1 - y2)
        Dim fMid As Single, fTry As Single
        fMid = (xTry - x1) * (xTry - x1) + (yTry - y1) * (yTry - y1)
        fTry = (xTry - x2) * (xTry - x2) + (yTry - y2) * (yTry - y2)
        ' Squared distances are compared, so no square root is needed. The point must lie strictly
        ' inside both circles of radius |P1P2| around the two points.
        isTrialPointBetweenTwoOthers = (fMid < fm) And (fTry < fm)
    End Function


    Public Function screenHeight() As Integer
        Return System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
    End Function

    Public Function addNumberTxt(ByVal numb As Double) As String
        ' Builds a signed term for formula text: 3 gives " + 3", -2.5 gives " - 2.5", 0 gives " +
        ' 0".
        If numb >= 0 Then
            Return " + " + numb.ToString
        Else
            Return " - " + (-numb).ToString
        End If
    End Function

    Public Sub gDrawLines(ByRef g As Graphics, ByRef pen As Pen, ByRef points() As Point, ByRef offset As Point)
        ' A shifted copy is drawn, so the caller's points stay unchanged. Graphics.DrawLines needs
        ' at least two points.
        Dim pnt(points.Length - 1) As Point
        For i As Integer = 0 To points.Length - 1
            pnt(i).X = points(i).X + offset.X
            pnt(i).Y = points(i).Y + offset.Y
        Next
        g.DrawLines(pen, pnt)
    End Sub

    Public Sub gDrawline(ByRef g As Graphics, ByRef pen As Pen, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer,
                         ByVal y2 As Integer, ByVal offset As Point)
        g.DrawLine(pen, x1 + offset.X, y1 + offset.Y, x2 + offset.X, y2 + offset.Y)
    End Sub

    Public Sub drawStringASlanted(ByVal img As Drawing.Image, ByVal txt As String, ByVal fnt As Font, ByVal degrees As Double,
                                  ByVal startPoint As Point, ByVal brush As SolidBrush)
        ' Kan være kræsj i denne funksjonen som følge av "using" statements.  Tror det skjer dersom det kjappt blir kalt
        ' på nytt her før tidligere kalls ("using"...) er ferdig avvikliet.
        On Error GoTo err_

        Dim G As Graphics = Graphics.FromImage(img)
        Dim gPath As Drawing2D.GraphicsPath, pointF As PointF, matrix As Drawing2D.Matrix
        Dim afnt As Font = New Font(fnt.FontFamily, fnt.Size, FontStyle.Regular, GraphicsUnit.Point)

        gPath = New Drawing2D.GraphicsPath
        ' Style 1 is bold. GraphicsPath.AddString takes the em size in path units, not points, so
        ' the same fnt.Size can come out a different size than text drawn with the Font.
        gPath.AddString(txt, fnt.FontFamily, 1, fnt.Size, startPoint, New StringFormat)
        matrix = New Drawing2D.Matrix
        ' The path is rotated about startPoint itself, so the first letter stays where it was
        ' placed and the rest swings around it.
        matrix.RotateAt(degrees, startPoint)
        gPath.Transform(matrix)

        G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        G.FillPath(brush, gPath)

err_:
        If gPath IsNot Nothing Then gPath.Dispose()
        If matrix IsNot Nothing Then matrix.Dispose()
        If afnt IsNot Nothing Then afnt.Dispose()
        If G IsNot Nothing Then G.Dispose()
    End Sub

    Public Sub drawTRIALVersionOverImage(ByVal img As Drawing.Image)
        Dim trialTxt As String = "CDendro Trial Version"
        Dim txtFnt As System.Drawing.Font
        Dim iWidth As Integer, iHeight As Integer
        Dim fontSize As Integer = 85

        On Error GoTo err_
        Dim G As Graphics = Graphics.FromImage(img)

        txtFnt = New System.Drawing.Font("System", fontSize)
        Dim fits As Boolean = False
        Dim imgSIze = New SizeF(img.Width, img.Height)
        Dim drawFormat As StringFormat = StringFormat.GenericDefault
        Dim printSize As New SizeF
        Dim printSizePt As PointF

        ' The font shrinks from 85 in steps of 5 until the text is narrower than the image minus
        ' 50 pixels, fills one line and has every character fitted. 20 is the smallest size
        ' measured, so text that never fits is still drawn at size 20.
        While fits = False And fontSize > 15
            txtFnt = New Font(txtFnt.FontFamily, fontSize, FontStyle.Regular, GraphicsUnit.Point)
            ' In this overload iWidth receives the number of characters fitted and iHeight the
            ' number of lines filled, despite their names.
            printSize = G.MeasureString(trialTxt, txtFnt, imgSIze, drawFormat, iWidth, iHeight)
            fits = (printSize.Width < (img.Width - 50)) And (iHeight = 1) And (iWidth = trialTxt.Length)
            If Not fits Then fontSize = fontSize - 5
        End While

        Dim angle As Double = Math.Atan(CDbl(img.Height) / img.Width)
        ' The text is turned by minus the diagonal angle, so it runs from the lower left corner up
        ' to the upper right one. For a 400 x 300 image that is about -36.87 degrees.
        Dim fontAngle As Double = -degrees(img.Width, img.Height)

        Dim projectionX As Double = Math.Cos(angle) * printSize.Width
        Dim projectionY As Double = Math.Sin(angle) * printSize.Width

        ' The text width is projected onto the diagonal and the run is centred. Example: 400 x 300
        ' image, text width 300: projectionX = 240, projectionY = 180, start x = (400 - 240) / 2 =
        ' 80, start y = 300 - h/2 - 60.
        Dim startPoint As Point = New Point((img.Width - projectionX) / 2, _
                                            img.Height - printSize.Height / 2 - (img.Height - projectionY) / 2)
        ' Be nøyéen: SubObjekter som "Font" innvirker på "heap'en", og ikke kun "stack'en", og kan krasje dersom de blir kalt
        ' for mange ganger uten (ditto) å bli avvikliet.
        Dim fColor As System.Drawing.SolidBrush = New SolidBrush(Color.FromArgb(255, 180, 180, 180))
        drawStringASlanted(img, trialTxt, txtFnt, fontAngle, startPoint, fColor)

err_:
    End Sub

    Public Function sameSubNet(ByVal ipAdr1T As String, ByVal ipAdr2T As String, ByVal subnetT As String) As Boolean
        ' Examples:
        ' ipAdr1T     ipAdr2T     subnetT returns true
        ' 192.168.1.5 192.168.1.7 255.255.255.0 true
        ' 192.168.1.5 192.168.1.7 255.255.0.0   true
        ' 192.168.1.5 192.168.1.7 255.0.0.0     true
        ' 192.168.1.5 191.168.1.7 255.0.0.0     false
        ' 192.168.1.5 192.168.1.7 255.255.255.255 false
        ' All texts should only contain digits as numbers. No signs supported!

        On Error GoTo err_
        Dim ipAdr1 As System.Net.IPAddress = Nothing, ipAdr2 As System.Net.IPAddress = Nothing
        Dim SUB1 As System.Net.IPAddress = Nothing
        If Not System.Net.IPAddress.TryParse(ipAdr1T, ipAdr1) Then Exit Function
        If Not System.Net.IPAddress.TryParse(ipAdr2T, ipAdr2) Then Exit Function
        If Not System.Net.IPAddress.TryParse(subnetT, SUB1) Then Exit Function

        Dim byteAdr1() As Byte = ipAdr1.GetAddressBytes(), byteAdr2() As Byte = ipAdr2.GetAddressBytes()
        Dim subNetMask() As Byte = SUB1.GetAddressBytes()

        ' Only the first four bytes are compared, which is the whole of an IPv4 address. A failed
        ' parse or any error returns False.
        For i As Integer = 0 To 4 - 1
            If (byteAdr1(i) And subNetMask(i)) <> (byteAdr2(i) And subNetMask(i)) Then Exit Function
        Next
        Return True

err_:
    End Function

    Public Function subnetLookingFormat(ByVal t As String) As Boolean
        ' Returns true if "t" looks like an ip-address

        Dim pos As Integer = 1
        ' Each of the four dot-separated parts must be all digits and at most 255. pos += 1 steps
        ' over the dot that scanto stops on.
        Dim secondPart As String = scanto(t, pos, ".")
        pos += 1
        Dim thirdPart As String = scanto(t, pos, ".")
        pos += 1
        Dim fourthPart As String = scanto(t, pos, ".")
        pos += 1
        Dim fifthPart As String = scanto(t, pos, ".")
        If Not isDigits(secondPart) Or Not isDigits(thirdPart) Or Not isDigits(fourthPart) Or Not isDigits(fifthPart) Then
            Return False
        Else
            If CInt(secondPart) > 255 Or CInt(thirdPart) > 255 Or CInt(fourthPart) > 255 Or CInt(fifthPart) > 255 _
            Then Return False
        End If
        Return True
    End Function

    Public Function runCmdPromptProgram(ByVal executableName As String, ByVal param As String, ByVal suppressEmptyLines As Boolean, ByRef result() As String, ByRef errMsg As String) As Boolean
        ' Returns false if anything goes wrong.
        ' It untill hope that 20 lines is enough to hold the information in the output buffer.
        ' For a safer procedure the user of this routine should ask for several runs if this
        ' should become an issue.
        Try
            Dim gotData As Boolean
            Dim buffStr() As String

            errMsg = ""
            gotData = False
            Dim procStartInfo As New ProcessStartInfo(executableName, param)
            With procStartInfo
                .UseShellExecute = False
                .ErrorDialog = False
                .RedirectStandardError = True
                .RedirectStandardInput = True
                .RedirectStandardOutput = True
                .CreateNoWindow = True
            End With

            Dim process As New Process()
            process.StartInfo = procStartInfo
            Dim success As Boolean = process.Start()
            If success Then
                Dim streamWriter As IO.StreamWriter = process.StandardInput
                Dim StreamReader As IO.StreamReader = process.StandardOutput
                Dim StreamError As IO.StreamReader = process.StandardError
                Dim outText As System.Threading.Tasks.Task(Of String) = StreamReader.ReadToEndAsync()
                Dim errText As System.Threading.Tasks.Task(Of String) = StreamError.ReadToEndAsync()

                ' Output is collected while the process runs and parsed after it has ended. A
                ' process still running after 15 seconds is killed and the call returns False.
                process.WaitForExit(15000) ' (Utilizes At most 15 seconds for "process" to run)
                If Not process.HasExited Then
                    process.Kill()
                    StreamReader.Close()
                    StreamError.Close()
                    process.Dispose()
                    Return False
                ElseIf process.HasExited AndAlso process.ExitCode = 0 Then
                    Try
                        ' At most 20 kept lines are collected. Reading stops once the buffer is
                        ' full.
                        buffStr = New String(19) {}
                        Dim strLine As String = ""
                        Dim outLines As New IO.StringReader(outText.Result)
                        Dim k As Integer = -1
                        Do
                            strLine = outLines.ReadLine()
                            ' gotData turns True after the first ReadLine even if no line is kept.
                            ' In that case the call returns True and result is left as the caller
                            ' passed it.
                            gotData = True ' No info until this line is read once.
                            If strLine IsNot Nothing AndAlso ((Not strLine = "") Or (Not suppressEmptyLines)) Then
                                k += 1
                                buffStr(k) = strLine
                            End If
                        Loop Until (strLine Is Nothing) Or k = (buffStr.Length - 1)

                        StreamReader.Close()
                        ' result is replaced only when at least one line was kept, and then it has
                        ' exactly k + 1 elements.
                        If k >= 0 Then
                            ReDim result(k)
                            For i As Integer = 0 To k
                                result(i) = buffStr(i)
                            Next
                        End If
                    Catch ex As Exception
                        errMsg = ex.Message
                    End Try

                End If
                StreamReader.Close()
                StreamError.Close()
            End If
            process.Dispose()
            Return gotData
        Catch ex As Exception
            errMsg = "Could not run " & executableName & " " & param
        End Try
    End Function
    Public Function runCmdPromptProgram(ByVal executableName As String, ByVal param As String, ByVal suppressEmptyLines As Boolean) As String
        Dim errMsg As String = "", s As String = ""
        Dim result(0) As String
        If runCmdPromptProgram(executableName, param, suppressEmptyLines, result, errMsg) Then
            ' Every line gets a trailing CRLF. If no line was kept, the one-element result
            ' declared above yields just a CRLF.
            For i As Integer = 0 To result.Length - 1
                s = s & result(i) & vbCrLf
            Next
            Return s
        Else
            Return errMsg
        End If
    End Function

    Public Function packLinesArray(ByVal arr() As String) As String
        Dim s As String = ""

        If arr.Length = 0 Then Return ""

        For i As Integer = 0 To arr.Length - 1
            ' Nothing entries also compare equal to "" and are skipped. Every kept line is
            ' followed by a CRLF.
            If arr(i) <> "" Then
                s = s & arr(i) & vbCrLf
            End If
        Next
        Return s
    End Function

    Public Function evenValue(ByVal valueToTest As Integer) As Boolean
        ' "\" truncates toward zero, so negatives work too: -3 \ 2 * 2 = -2, which differs from
        ' -3, so -3 is odd.
        Return ((valueToTest \ 2) * 2 = valueToTest)
    End Function

    Public Function oddValue(ByVal valueToTest As Integer) As Boolean
        Return Not evenValue(valueToTest)
    End Function

    Public Function checkForIntegerInTextbox(ByRef txtBox As System.Windows.Forms.TextBox, ByRef value As Integer, ByVal lowLimit As Integer, ByVal highlimit As Integer, ByVal testForOddOrEven As Boolean, ByVal toBeOdd As Boolean) As Boolean
        ' toBeOdd is used if, and only if, "testForOddOrEven" is set to true.
        Dim boxtxt As String = txtBox.Text, wasFaulty As Boolean = False
        Dim v As Integer

        ' Signs are not digits, so negative text is rejected. For text that is not all digits v is
        ' still 0, and the box is reset to "0".
        If Not isDigits(boxtxt) Then
            wasFaulty = True
        Else
            v = CInt(boxtxt)
            Dim isEven As Boolean = Mathlib.evenValue(v)

            ' Parity is not enforced on a value equal to either limit. A value of the wrong parity
            ' is moved one step up, or one step down when it is not below highlimit. Example:
            ' limits 1 to 9, odd wanted, "4" becomes "5" and False is returned.
            If (v <> lowLimit) And (v <> highlimit) AndAlso testForOddOrEven _
            And ((isEven And toBeOdd) Or (Not isEven And Not toBeOdd)) Then

                ' The +1 and -1 below is to move the value away from edges and into the desired settings. (If "nodd" and "neven" are used.)
                ' The +1 and -1 also moves the value to the closest option when just a value in the box is faulty and not in the edge.
                If v < highlimit Then
                    v = v + 1
                Else : v = v - 1
                End If
                wasFaulty = True

            Else

                If v > highlimit Then
                    v = highlimit
                    wasFaulty = True
                End If
                If v < lowLimit Then
                    v = lowLimit
                    wasFaulty = True
                End If

            End If
        End If

        ' On rejection, value is left unchanged, and the box gets the corrected text, focus and a
        ' beep. value is set only when True is returned.
        If wasFaulty Then
            txtBox.Text = v.ToString
            txtBox.Focus()
            BeepNow()
        Else : value = v
            Return True
        End If
    End Function

    Public Function meanValue(ByRef arr() As Double, ByVal startIx As Integer, ByVal endIx As Integer, ByVal ignoreZeroValues As Boolean) As Double
        Dim sum As Double = 0
        Dim addrs As Integer = 0
        Dim summand As Double
        For i As Integer = startIx To endIx
            If (arr(i) <> 0) Or (Not ignoreZeroValues) Then
                sum = sum + arr(i)
                addrs = addrs + 1
            End If
        Next

        ' Returns 0 when no value was counted.
        If addrs > 0 Then
            Return sum / addrs
        End If
    End Function

    Public Function meanValue(ByRef arr() As Single, ByVal startIx As Integer, ByVal endIx As Integer, ByVal ignoreZeroValues As Boolean) As Double
        Dim sum As Single = 0
        Dim addrs As Integer = 0
        Dim summand As Single
        For i As Integer = startIx To endIx
            If (arr(i) <> 0) Or (Not ignoreZeroValues) Then
                sum = sum + arr(i)
                addrs = addrs + 1
            End If
        Next

        If addrs > 0 Then
            Return sum / addrs
        End If
    End Function

    Public Function stdDeviation(ByRef arr() As Single, ByVal startIx As Integer, ByVal endIx As Integer, ByRef _meanValue As Single, ByVal ignoreZeroValues As Boolean) As Single
        ' Returns zero if an error occured.
        On Error GoTo errHand

        If (endIx - startIx + 1) < 1 Then Return 0 ' Return as stdError if very few values.

        Dim meanDouble As Double = Mathlib.meanValue(arr, startIx, endIx, ignoreZeroValues)
        Dim sumSum As Double = 0
        Dim addrs As Integer = 0
        Dim summand As Double
        For i As Integer = startIx To endIx
            If (arr(i) <> 0) Or (Not ignoreZeroValues) Then
                summand = arr(i) - meanDouble
                sumSum = sumSum + summand * summand
                addrs = addrs + 1
            End If
        Next

        _meanValue = CSng(meanDouble)
        ' This is the population form, dividing by the count of values used. Example: 2 and 4 give
        ' mean 3, sum of squares 2, and the square root of 2 / 2 is 1.
        Return CSng(Math.Sqrt(sumSum / addrs))
errHand:

    End Function

    Public Sub BeepNow()
        Beep()
        Dim i As Integer = 0
    End Sub

    Private latinVersion() As Char = Nothing

    Public Function ibmPCToLatinChar(ByVal b As Byte) As Char
        ' The table is built once, on the first call. Codes not set below map through Chr(i).
        If latinVersion Is Nothing Then
            ReDim latinVersion(255)

            For i As Integer = 0 To 255
                latinVersion(i) = Chr(i)
            Next

            latinVersion(134) = "å"c
            latinVersion(132) = "ä"c
            latinVersion(148) = "ö"c

            latinVersion(129) = "ü"c
            latinVersion(130) = "é"c
            latinVersion(135) = "ç"c
            latinVersion(145) = "æ"c
            latinVersion(164) = "ñ"c

            latinVersion(143) = "Å"c
            latinVersion(142) = "Ä"c
            latinVersion(153) = "Ö"c

            latinVersion(154) = "Ü"c
            latinVersion(144) = "É"c
            latinVersion(128) = "Ç"c
            latinVersion(146) = "Æ"c
            latinVersion(165) = "Ñ"c

        End If
        Return latinVersion(b)
    End Function

    Public Function TrimCRLF(ByVal t As String) As String

        ' Removes textlines of white spaces and vbCrLf's before and after the relevant
        ' lines, and trims each of the remaining lines.

        If t Is Nothing OrElse t = "" Then Return ""
        On Error GoTo finalize_

        Dim textRows(), s As String
        Dim firstNumRow, lasNumRow, i As Integer

        ReDim textRows(-1)
        textRows = getRowsFromMultiRowString(t)
        firstNumRow = -1
        For i = 0 To textRows.Length - 1
            ' Empty lines come back as Nothing from the split, so Nothing is tested before Trim.
            ' Blank lines between the first and last text lines are kept as empty lines.
            If Not textRows(i) Is Nothing AndAlso Trim(textRows(i)) <> "" Then
                firstNumRow = i
                Exit For
            End If
        Next
        lasNumRow = textRows.Length - 1
        For i = textRows.Length - 1 To 0 Step -1
            If Not textRows(i) Is Nothing AndAlso Trim(textRows(i)) <> "" Then
                lasNumRow = i
                Exit For
            End If
        Next

        ' Example: "  " + CRLF + " a " + CRLF + CRLF + " b " + CRLF gives "a" + CRLF + CRLF + "b".
        ' On an error, the text built so far is returned.
        s = ""
        If firstNumRow >= 0 Then
            For i = firstNumRow To lasNumRow
                If Not s = "" Then s = s + vbCrLf
                s = s + Trim(textRows(i))
            Next
        End If

finalize_:
        Return s
    End Function

    Public Function properFormHeight(ByVal f As System.Windows.Forms.Form, ByVal customHeight As Integer) As Integer

        Dim FDiff As Integer, Height As Integer

        ' FDiff is the side border width and Height the rest of the frame height, so the result is
        ' the frame height plus customHeight. Example: form 300 high with client 261, width 216
        ' with client 200: FDiff 8, Height 23, result 39 + customHeight.
        FDiff = (f.Width - f.ClientSize.Width) / 2

        Height = f.Height - f.ClientSize.Height - 2 * FDiff

        properFormHeight = 2 * FDiff + Height + customHeight
    End Function

    Public Function stringSort(ByVal s As String) As String

        Dim rows() As String = Nothing
        Dim s2 As String = ""
        rows = getRowsFromMultiRowString(s)

        ' Empty lines are Nothing and sort first. Leading ones then vanish, because no CRLF is
        ' added while s2 is still empty.
        Array.Sort(rows)

        For i As Integer = 0 To rows.Length - 1
            If s2 <> "" Then s2 = s2 & vbCrLf
            s2 = s2 & rows(i)
        Next

        Return s2

    End Function

End Module
