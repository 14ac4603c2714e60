' Shared helpers for parsing and formatting numbers and text, splitting file names, angle math,
' simple statistics, colour lookup, file dialogs, recursive file listing and running console
' programs. Most routines are stand-alone, but they build on a few primitives: charAt and isDigit
' back the parsers, scanback and removePath back the file-name splitters, and scanto drives
' getword-style tokenising. getRowsFromMultiRowString splits CRLF text into rows for TrimCRLF and
' the directory listing. Many functions use On Error handlers that return the type's default
' (False, 0, Nothing) instead of raising. The only state kept between calls is the lazily built
' character table used by ibmPCToLatinChar and the Static locals of a few routines.
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Text

Module Mathlib
    ''' <summary>
    ''' A six-decimal constant rather than Math.PI, so every angle routine here is off from the
    ''' exact value by roughly 3.5e-7.
    ''' </summary>
    Const pi = 3.141593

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

    ''' <summary>
    ''' Returns the absolute angular difference folded into [0, pi] for inputs whose raw difference
    ''' is at most 2*pi; e.g. 0.1 and 6.0 give 5.9, which exceeds pi, so the result is 2*pi - 5.9,
    ''' about 0.383.
    ''' </summary>
    Public Function atanfidiff(ByRef atan1 As Double, ByRef atan2 As Double) As Double
        Dim fdiff As Double
        fdiff = Math.Abs(atan1 - atan2)
        If fdiff > pi Then fdiff = 2 * pi - fdiff
        Return fdiff
    End Function
    ''' <summary>
    ''' Full-circle angle in radians, with a range of about (-pi/2, 3*pi/2]; x = 0 is special-cased
    ''' to avoid dividing by zero, and Math.Sign makes (0, 0) return 0.
    ''' </summary>
    Public Function atanfi(ByVal x As Single, ByVal y As Single) As Double
        Dim rv As Double
        If x = 0 Then
            rv = Math.Sign(y) * pi / 2
        Else
            rv = Math.Atan(y / x)
        End If
        ' Atan only covers the right half-plane, so adding pi moves left-half points into place;
        ' e.g. (-1, 1) gives atan(-1) = -pi/4, plus pi = 3*pi/4.
        If x < 0 Then rv += pi
        Return rv
    End Function

    ''' <summary>
    ''' Converts the atanfi angle to degrees; e.g. (0, 5) gives pi/2, which is 90, and (1, -1) gives
    ''' -45, so results are not normalised to 0..360.
    ''' </summary>
    Public Function degrees(ByVal x As Integer, ByVal y As Integer) As Double
        ' Because y is an Integer, this test only catches y = 0: positive x is 0 degrees and zero
        ' or negative x is 180.
        If Math.Abs(y) < 0.01 Then
            If x > 0 Then Return 0
            Return 180
        End If
        Dim fi As Double
        fi = atanfi(x, y)
        Return 360 * (fi / (2 * pi))
    End Function

    ''' <summary>
    ''' True for an empty or all-blank string. Trim removes spaces only, and any remaining character
    ''' with code above 32 makes the function return False.
    ''' </summary>
    Public Function isWhiteSpace(ByRef t As String) As Boolean
        Dim i As Integer
        Dim n As Integer
        Dim t2 As String

        t2 = Trim(t)
        For i = 1 To Len(t2)
            n = Asc(Mid(t2, i))
            If n > 32 Then Exit Function
        Next i
        isWhiteSpace = True
    End Function

    ''' <summary>
    ''' Drops trailing control characters (codes below 32) by walking back from the end. Returns
    ''' Nothing for an empty string or one made only of such characters.
    ''' </summary>
    Public Function removeTrailingWhiteSpace(ByVal t As String) As String
        Dim lng As Integer
        Dim c As String

        On Error GoTo err_

        If t = "" Then Exit Function

        lng = Len(t)
        While lng > 0
            c = Mid(t, lng)
            If Asc(c) >= 32 Then
                Return Mid(t, 1, lng)
            End If
            lng = lng - 1
        End While
err_:
    End Function
    ''' <summary>
    ''' t is ByRef, so the caller's string comes back trimmed. At most one '-' and one '.' or ','
    ''' are accepted anywhere in the string, with no rule on their position, so "-" alone or "1-2"
    ''' passes.
    ''' </summary>
    Public Function isDigitOrDecimal(ByRef t As String) As Boolean
        Dim c As String
        Dim negativeGoneBy As Boolean
        Dim decimalGoneBy As Boolean
        Dim i As Integer

        On Error GoTo Err_

        t = Trim(t)
        If Len(t) = 0 Then Exit Function
        For i = 1 To Len(t)
            c = Mid(t, i, 1)
            If c = "-" Then
                If negativeGoneBy Then Exit Function
                negativeGoneBy = True
            ElseIf c = "." Or c = "," Then
                If decimalGoneBy Then Exit Function
                decimalGoneBy = True
            ElseIf c < "0" Or c > "9" Then
                Exit Function
            End If
        Next i
        Return True

Err_:
    End Function

    ''' <summary>
    ''' Only the first character is checked, after upper-casing, against the ASCII range A to Z. An
    ''' empty string gives False.
    ''' </summary>
    Public Function isLetter(ByVal t As String) As Boolean
        Dim c As String
        If Len(t) > 0 Then
            c = Mid(t, 1, 1)
            c = UCase(c)
            isLetter = (c >= "A" And c <= "Z")
        End If
    End Function

    ''' <summary>
    ''' Splits a full name into the path (with its trailing separator, via removePath), the name
    ''' before the last dot, and the extension including the dot. For example, C:\d\a.b.pos gives
    ''' path C:\d\, prename a.b and ext .pos. With no dot, prename is the whole name, ext is left
    ''' untouched and the result is False.
    ''' </summary>
    Public Function takeFileNameIntoPieces(ByVal fName As String, ByRef path As String, ByRef prename As String,
                                           ByRef ext As String) As Boolean
        Dim pos As Integer
        Dim name As String

        name = removePath(fName, path)

        pos = Len(name)
        If scanback(name, pos, ".") Then
            prename = Mid(name, 1, pos - 1)
            ext = Mid(name, pos)
            Return True
        End If
        prename = name

    End Function

    ''' <summary>
    ''' Appends s2 as a new CRLF-separated line, with no leading separator when s1 is empty.
    ''' </summary>
    Public Function concLines(ByRef s1 As String, ByRef s2 As String) As String
        If Len(s1) = 0 Then
            Return s2
        Else
            Return s1 & vbCrLf & s2
        End If
    End Function

    Public Function StrNum(ByVal i As Integer, ByVal lng As Integer) As String
        Dim t As String

        On Error GoTo Err_

        ' Str puts a leading space on non-negative numbers, which Trim removes before frontFill
        ' right-aligns; e.g. StrNum(42, 5) gives three spaces followed by 42.
        t = Str(i)
        t = Trim(t)
        Return frontFill(t, lng)
Err_:
    End Function

    Public Sub tellError()
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' Returns the first p-1 characters when t has at least p characters; e.g. upto("abcdef", 3)
    ''' gives "ab". A shorter t is returned whole, and an error leaves the result Nothing.
    ''' </summary>
    Public Function upto(ByVal t As String, ByVal p As Integer) As String
        On Error GoTo Err_

        If Len(t) >= p Then
            Return Mid(t, 1, p - 1)
        Else
            Return t
        End If
Err_:
    End Function

    ''' <summary>
    ''' Maps each colorT member to a fixed Color. Unlisted values and errors both give Color.Black.
    ''' </summary>
    Public Function colorCode(ByRef thatColor As colorT) As Color
        Dim thiscolor As Color

        On Error GoTo Err_
        Select Case thatColor
            Case colorT.eBLUE : thiscolor = Color.Blue
            Case colorT.eLIGHTBLUE : thiscolor = Color.FromArgb(CInt(&HFFB0CBFC))
            Case colorT.eDARKGREY : thiscolor = Color.FromArgb(CInt(&HFFB5AFB4))
            Case colorT.eLIGHTGREY : thiscolor = Color.FromArgb(CInt(&HFFDCDCDC))
            Case colorT.eGREEN : thiscolor = Color.Lime
            Case colorT.eDARKGREEN : thiscolor = Color.FromArgb(CInt(&HFF4CB400))
            Case colorT.eOLIV : thiscolor = Color.FromArgb(CInt(&HFF86AB00))
            Case colorT.eRED : thiscolor = Color.Red
            Case colorT.eDARKRED : thiscolor = Color.FromArgb(CInt(&HFFC90000))
            Case colorT.eWHITE : thiscolor = Color.White
            Case colorT.eLIGHTYELLOW : thiscolor = Color.FromArgb(CInt(&HFFFFFF72))
            Case colorT.eYELLOW : thiscolor = Color.Yellow
            Case colorT.eDARKYELLOW : thiscolor = Color.FromArgb(CInt(&HFFD7D400))
            Case colorT.eMAGENTA : thiscolor = Color.Magenta
            Case colorT.eLIGHTCYAN : thiscolor = Color.FromArgb(CInt(&HFFC8FFFF))
            Case colorT.eCYAN : thiscolor = Color.Cyan
            Case colorT.eLIGHTRED : thiscolor = Color.FromArgb(CInt(&HFFFFAFAF))
            Case colorT.eLIGHTVIOLET : thiscolor = Color.FromArgb(CInt(&HFFECC4FF))
            Case Else : thiscolor = Color.Black
        End Select
        Return thiscolor
Err_:
        Return Color.Black
    End Function

    ''' <summary>
    ''' True for Nothing or a zero-length array. A zero count falls through to the Err_ label, and
    ''' any error also ends there; only a non-zero element count returns False.
    ''' </summary>
    Public Function isNullArray(ByRef arr As Array) As Boolean
        Dim n As Integer

        On Error GoTo Err_

        If arr Is Nothing Then Return True

        ' For an empty array UBound is -1 and LBound is 0, so n = 0.
        n = UBound(arr) - LBound(arr) + 1
        If n Then Exit Function
Err_:
        Return True

    End Function

    ''' <summary>
    ''' Returns False without a message when the file is missing. When Kill fails, the message box
    ''' is shown and the default False is returned.
    ''' </summary>
    Public Function doKill(ByRef fName As String) As Boolean
        On Error GoTo Err_
        If Not lookfile(fName) Then Return False
        Kill(fName)
        Return True
Err_:
        MsgBox("Could not delete the file " & fName & ". Write protected???")
    End Function

    ' translate an integer to a string with n digits
    Public Function iFormat(ByVal v As Integer, ByRef n As Integer) As String
        Dim ti As Integer
        Dim t As String

        On Error GoTo Err_

        ti = v
        t = CStr(ti)
        Return Space(n - Len(t)) & t
Err_:
        If n > 0 Then iFormat = Space(n)
    End Function

    ' Constructs a string: Time left 30 s or 1 min 20 s
    Public Function timeLeftMinSec(ByVal secondsLeft As Long) As String
        Dim s As String
        Dim minutt, sec As Integer

        ' Under a minute shows seconds; under 180 seconds shows minutes plus seconds (150 gives 2
        ' min. 30 sec.); longer times show rounded minutes only.
        If secondsLeft < 60 Then
            s = "Time left: " & CStr(secondsLeft) & " sec."
        Else
            minutt = CInt(secondsLeft \ 60)
            sec = CInt(secondsLeft - minutt * 60)
            If minutt > 2 Then
                ' CInt rounds half to even, so 200 s (3.33 min) gives 3 and 210 s (3.5 min) gives
                ' 4.
                minutt = CInt(secondsLeft / 60) ' Round to nearest minute
                s = "Time left: " & CStr(minutt) & " min."
            Else
                s = "Time left: " & CStr(minutt) & " min. " & CStr(sec) & " sec."
            End If
        End If
        Return s
    End Function

    '******************* MinAndMaxValues ****************************
    ' arr(firstIx to lastIx)
    Public Function getMinMaxOfArray(ByRef arr() As Single, firstIx As Integer, lastIx As Integer,
                                     ByVal ignoreZero As Boolean, ByRef isMin As Single, ByRef isMax As Single) As Boolean
        Dim i As Integer
        Dim h As Single ' Horisontal (max value = 9999)
        Dim v As Single ' Vertical
        Dim n As Integer


        On Error GoTo Err_

        ' On False, isMin and isMax are untouched.
        If lastIx < firstIx Then Return False
        ' The seed index starts at firstIx; with ignoreZero it moves to the first non-zero
        ' element, so a zero cannot seed the minimum. For example, {0, 5, 2} gives min 2 and max
        ' 5.
        n = firstIx
        If ignoreZero Then
            For i = firstIx To lastIx
                If arr(i) <> 0 Then
                    n = i
                    Exit For
                End If
            Next
        End If
        If n > lastIx Then Exit Function

        v = arr(n)
        h = arr(n)
        For i = firstIx To lastIx
            ' The scan restarts at firstIx; re-visiting elements before the seed is harmless
            ' because they were zero and are skipped.
            If Not ignoreZero Or arr(i) <> 0 Then
                If arr(i) < v Then v = arr(i)
                If arr(i) > h Then h = arr(i)
            End If
        Next
        isMin = v
        isMax = h
        Return True
Err_:
    End Function

    Public Sub tellWinErr(ByRef source As String)
        MsgBox(source & ": Windows error description" & vbCrLf & Err.Description)
    End Sub

    ' Inverts a string: "acde levert" -> "tervel edca"
    Public Function invertString(ByVal t As String) As String
        Dim res As New StringBuilder(t.Length)
        Dim ix As Integer
        For ix = t.Length To 1 Step -1
            res.Append(Mid(t, ix, 1))
        Next
        Return res.ToString()
    End Function

    ''' <summary>
    ''' The internal error number and text are appended only while Err.Number is non-zero, so call
    ''' this inside an error handler before Err is cleared.
    ''' </summary>
    Public Sub errorMessage(ByVal t As String)
        If Err.Number Then t = t & vbCrLf & "The internal error message is:" & vbCrLf &
            Err.Number.ToString & " " & Err.Description
        MsgBox(t)
    End Sub

    ''' <summary>
    ''' 24-hour, sortable timestamp built from the local clock.
    ''' </summary>
    Public Function todayDateTimeSec() As String
        Return Format(Date.Now, "yyyy-MM-dd HH:mm:ss")
    End Function

    Public Function extractTrailingNumber(ByVal t As String, ByRef frontString As String, ByRef lowNumber As Integer,
                                          ByRef highNumber As Integer) As Boolean
        ' The routine is not made binary safe, correct result is expected only for strings ending with an 
        ' integer number of at most 9 digits
        ' eg.: "cones312", "dk34908ng43"
        ' (implying: lowNumber (low limit) < 10^9 = HighNumber 9999 9999. No number: hightNumber = 0.
        ' If there is in fact a number it will extract the trailing numeric part of the string
        ' and decompose to
        ' 1) a frontstring of s \ n and 2) a numeric part n.
        ' It must be checked that Val(n) > 0 before the routine is used

        Dim i As Integer
        Dim dimension As Integer

        On Error GoTo Err_

        ' Walks back from the end while characters are digits. On exit, i is one past the last
        ' non-digit, or 1 when the whole string is digits. For "cones312" it stops at i = 6,
        ' giving dimension 8 - 6 + 1 = 3.
        For i = t.Length + 1 To 2 Step -1
            If Not isDigit(Mid(t, i - 1, 1)) Then Exit For
        Next
        dimension = t.Length - i + 1
        If dimension = 0 Then Exit Function
        ' Keeps at most nine trailing digits so CInt stays in range. frontString then takes any
        ' extra leading digits.
        dimension = Math.Min(dimension, 9)
        frontString = Mid(t, 1, t.Length - dimension)
        lowNumber = CInt(Mid(t, t.Length - dimension + 1))
        ' highNumber is the largest value with the same digit count; e.g. "cones312" gives
        ' frontString "cones", lowNumber 312 and highNumber 999.
        highNumber = CInt(10 ^ dimension) - 1
        Return True
Err_:
    End Function

    ''' <summary>
    ''' Returns the top-level *.pos file with the latest LastWriteTime, or "" if there is none.
    ''' Nothing is returned if the folder cannot be read.
    ''' </summary>
    Public Function getYoungestFile(ByVal path As String) As String
        Dim filterStr(0), s As String
        Dim lastModify, modify As Date

        On Error GoTo Err_

        s = ""
        filterStr(0) = "*.pos"
        For Each fName As String In My.Computer.FileSystem.GetFiles(path, FileIO.SearchOption.SearchTopLevelOnly, filterStr)
            Dim info As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(fName)
            modify = info.LastWriteTime
            ' The s = "" test makes the first file seed lastModify, since the uninitialised Date
            ' cannot be compared meaningfully.
            If s = "" OrElse lastModify < modify Then
                s = fName
                lastModify = modify
            End If
        Next
        Return s
Err_:
    End Function

    Public Function lookfile(ByRef fname As String) As Boolean

        On Error GoTo Err_
        Return My.Computer.FileSystem.FileExists(fname)
Err_:
    End Function

    ''' <summary>
    ''' Returns whether the directory exists. With doCreate it creates a missing directory and
    ''' reports True; a failure to create raises to the caller, since there is no handler here.
    ''' </summary>
    Public Function lookDirectory(ByVal dirName As String, ByVal doCreate As Boolean) As Boolean
        Dim t As Boolean
        t = My.Computer.FileSystem.DirectoryExists(dirName)
        If t Or Not doCreate Then Return t
        My.Computer.FileSystem.CreateDirectory(dirName)
        Return True
    End Function

    ' returns a word at p, and sets the pointer to the
    ' next word in the word p (from where the previous word was found)
    ' Words are separated by a space or tab.
    ' No trailing or leading space allowed.
    Public Function getword(ByVal t As String, ByRef p As Integer) As String
        Dim lngAtt As Integer
        Dim pos As Integer
        Dim c As Char
        Dim s As String = ""
        Dim pStart As Integer
        Dim leng As Integer
        Dim myTab As Char = vbTab

        If Len(t) > 0 Then
            ' Positions below 1 are treated as 1. lngAtt counts the characters left from pos to
            ' the end.
            p = Math.Max(p, 1)

            lngAtt = Len(t) - p + 1
            pos = p
            While lngAtt > 0
                c = charAt(t, pos)
                If (c <> " "c) And (c <> myTab) Then Exit While
                pos = pos + 1
                lngAtt = lngAtt - 1
            End While

            pStart = pos
            leng = lngAtt
            While lngAtt > 0
                c = charAt(t, pos)
                If (c = " "c) Or (c = myTab) Then Exit While
                pos = pos + 1
                lngAtt = lngAtt - 1
            End While
            p = pos

            ' leng is what remained after the blanks and lngAtt is what remained after the word,
            ' so their difference is the word length.
            s = Mid(t, pStart, leng - lngAtt)
        End If
        Return s
    End Function
    ''' <summary>
    ''' 1-based character access. Positions outside 1..Len return the default Char (code 0), which
    ''' callers' delimiter and digit tests treat as neither.
    ''' </summary>
    Public Function charAt(ByVal t As String, ByVal p As Integer) As Char
        If p > 0 And p <= Len(t) Then
            Return t.Chars(p - 1)
        End If
    End Function

    ' Scans the string until the char c found
    Public Function scanto(ByVal t As String, ByRef p As Integer, ByVal c As Char) As String
        Dim s As String = ""
        Dim leng As Integer
        Dim i As Integer

        If Len(t) > 0 Then

            leng = Len(t) - p + 1
            i = p
            While (leng > 0) And (charAt(t, i) <> c)
                i = i + 1
                leng = leng - 1
            End While

            s = Mid(t, p, i - p)
            p = i
        End If
        Return s
    End Function
    ''' <summary>
    ''' Text before the last occurrence of c, found with a case-sensitive search from the end; e.g.
    ''' "a/b/c" with "/" gives "a/b". Without c, t is returned unchanged.
    ''' </summary>
    Public Function scantoLastOf(ByVal t As String, ByVal c As String) As String
        Dim p As Integer
        p = InStrRev(t, c, -1, CompareMethod.Binary)
        If p = 0 Then Return t
        Return Mid(t, 1, p - 1)
    End Function

    ''' <summary>
    ''' Returns text from rPos up to the last c and moves rPos onto that c, or to Len(t)+1 when c is
    ''' absent. If the last c lies before rPos, Mid raises, and the handler returns "" with rPos set
    ''' to that c.
    ''' </summary>
    Public Function scantoLastOf(ByVal t As String, ByRef rPos As Integer, ByVal c As String) As String
        ' t: String
        ' c: search string
        ' A new position of start (rPos) is returned
        On Error GoTo Err_

        ' Start search at position rPos (default: from start of string)
        If rPos < 1 Then rPos = 1
        Dim tPos As Integer
        Dim p1 = InStrRev(t, c, -1, CompareMethod.Binary)
        Dim s As String
        tPos = 0
        s = ""
        If p1 > 0 Then
            tPos = p1
            s = Mid(t, rPos, p1 - rPos)
        Else
            tPos = Len(t) + 1
            s = Mid(t, rPos, Len(t) - rPos + 1)
        End If
Err_:
        rPos = tPos
        Return s
    End Function
    ''' <summary>
    ''' Left-pads txt with c up to n characters; e.g. frontFill("7", 3, "0"c) gives "007". Longer
    ''' text is returned unchanged, never cut.
    ''' </summary>
    Public Function frontFill(ByVal txt As String, ByVal n As Integer, Optional ByVal c As Char = " "c) As String
        On Error GoTo Err_
        If n > Len(txt) Then
            Return New String(c, n - Len(txt)) & txt
        Else
            Return txt
        End If
Err_:
        Return txt
    End Function
    ''' <summary>
    ''' Right-pads txt with c up to n characters. Text already n or longer is returned unchanged.
    ''' </summary>
    Public Function trailFill(ByVal txt As String, ByVal n As Integer, Optional ByVal c As Char = " "c) As String
        On Error GoTo Err_
        If n > Len(txt) Then
            Return txt & New String(c, n - Len(txt))
        Else
            Return txt
        End If
Err_:
        Return txt
    End Function

    ''' <summary>
    ''' Char.IsDigit accepts any Unicode decimal digit, not only 0 to 9.
    ''' </summary>
    Public Function isDigit(ByVal c As Char) As Boolean
        Dim isit As Boolean
        isit = Char.IsDigit(c)
        Return isit
    End Function
    ''' <summary>
    ''' Converting the String argument to Char uses its first character, so only that character is
    ''' tested.
    ''' </summary>
    Public Function isDigit(ByVal c As String) As Boolean
        Dim isit As Boolean
        isit = Char.IsDigit(c)
        Return isit
    End Function
    '***** IsDigits ***************
    Public Function isDigits(ByRef s As String) As Boolean
        Dim i As Integer

        If Trim(s) = "" Then
            Exit Function
        End If
        For i = 1 To Len(s)
            If Not isDigit(charAt(s, i)) Then Exit Function
        Next i
        isDigits = True
    End Function
    ' If t is an integer with no sign
    Public Function aNumber(ByVal t As String) As Boolean
        If isDigit(t) Then
            Return True
        ElseIf (Len(t) > 1) Then
            If charAt(t, 1) = "-"c And isDigit(Mid(t, 2)) Then Return True
        End If
    End Function

    ''' <summary>
    ''' The sign check uses the trimmed text, but CInt converts the original t, which it can do
    ''' because CInt tolerates surrounding spaces. Digit strings beyond the Integer range make CInt
    ''' raise to the caller.
    ''' </summary>
    Public Function isInteger(ByVal t As String, ByRef int As Integer) As Boolean
        Dim s As String
        Dim st As String

        st = Trim(t)
        If t = "" Then Return False
        s = Mid(st, 1, 1)
        If Not isDigit(s) Then
            If (s <> "-") And (s <> "+") Then Return False
            st = Mid(st, 2)
        End If

        If isDigits(st) Then
            int = CInt(t)
            Return True
        End If
    End Function

    ' either digit or negative number
    Public Function anIntNumber(ByVal t As String) As Boolean
        If isDigit(t) Then
            Return True
        ElseIf Len(t) > 1 Then
            Dim c = charAt(t, 1) = "-"c
            Dim s = Mid(t, 2)
            Return c And isDigits(s)
        End If
    End Function

    ''' <summary>
    ''' Accumulates leading digits until the first non-digit; e.g. "123abc" gives 123, and a string
    ''' starting with a non-digit gives 0.
    ''' </summary>
    Public Function numberInFront(ByVal t As String) As Integer
        ' Replace all characters after the first number len(t)
        ' from String FileName
        Dim FrontNumber As Integer
        Dim c As String = ""

        FrontNumber = 0
        For i As Integer = 1 To t.Length
            c = Mid(t, i, 1)
            If isDigit(c) Then
                FrontNumber = FrontNumber * 10 + CInt(c)
            Else
                Exit For
            End If
        Next i
        Return FrontNumber
    End Function
    ' A sign number with a least one leading digit, rest in front
    ' No tralinspaces allowed
    ' eg "-78"
    Public Function signedNumberInFront(ByVal t As String) As Integer
        ' Replace all characters after the first number len(t)
        ' from String FileName
        Dim st As Integer
        Dim s As String
        Dim frontNumber As Integer
        Dim sign As Integer

        s = ""
        frontNumber = 0
        sign = 1
        st = 1
        s = Mid(t, 1, 1)
        ' An optional leading + or - sets the sign and moves the digit scan to position 2; e.g.
        ' "-78x" gives -78, while "" and "-" give 0.
        If s = "+" Or s = "-" Then
            st = 2
            If s = "-" Then sign = -1
        End If
        For i As Integer = st To t.Length
            s = Mid(t, i, 1)
            If isDigit(s) Then
                frontNumber = frontNumber * 10 + CInt(s)
            Else
                Exit For
            End If
        Next i
        Return sign * frontNumber
    End Function

    ' The number is at the end of the string
    Public Function numberInTrail(ByVal t As String) As Integer
        Dim c As String
        Dim i As Integer
        Dim j As Integer

        i = t.Length + 1
        While i > 1
            j = i - 1
            c = Mid(t, j, 1)
            If Not isDigit(c) Then Exit While
            i = j
        End While
        If i <= t.Length Then
            Return CInt(Mid(t, i))
        End If

    End Function

    ' Check that string is an integer or single (decimals OK)
    ' No trailing spaces allowed
    ' No comma allowed
    Function isIntOrFloat(s As String) As Boolean
        Dim i As Integer
        Dim c As Char
        Dim pointOccured As Boolean
        Dim digitsOccured As Boolean

        On Error GoTo L1

        s = Trim(s)
        If s = "" Then Exit Function

        i = Len(s)
        pointOccured = False
        digitsOccured = False
        While i >= 1
            c = charAt(s, i)
            If Not isDigit(c) Then
                If digitsOccured = False Or pointOccured = True Then Exit Function
                pointOccured = True
            Else
                digitsOccured = True
            End If
            i -= 1
        End While
        Return True
L1:
    End Function

    ' Scans for character c backwards from pos; if found, pos is set to the position of c
    ' from (including) the start of string. Otherwise pos remains unchanged.
    ' Characters are searched for from right to left. If an instance of character c is found,
    ' the routine will return True.
    ' If c is the first character of the string, p = 1
    ' Otherwise if c is not found p remains unchanged.
    Public Function scanback(ByVal t As String, ByRef pos As Integer, ByVal c As Char) As Boolean
        Dim s As String

        s = Mid(t, 1, pos)
        pos = s.LastIndexOf(c) + 1
        scanback = pos > 0
    End Function

    ''' <summary>
    ''' Splits at the last separator; e.g. C:\d\a.pos gives name a.pos and path C:\d\. Only the
    ''' search copy has '/' replaced, so both returned parts keep the caller's separators.
    ''' </summary>
    Public Function removePath(ByVal fullFilename As String, ByRef path As String) As String
        Dim name As String
        Dim p As Integer
        Dim fullName As String

        fullName = fullFilename
        p = Len(fullName)
        ' path keeps its trailing separator; "\" and "/" (paths under Mono) both count.
        If scanback(Replace(fullName, "/", "\"), p, "\") Then
            name = Mid(fullName, p + 1)
            path = Mid(fullName, 1, p)
        Else
            name = fullName
            path = ""
        End If
        Return name
    End Function

    ''' <summary>
    ''' File name without path or last extension; e.g. x\a.b.pos gives a.b. A name with no dot comes
    ''' back whole, and path receives the directory part from removePath.
    ''' </summary>
    Public Function filePreName(ByVal fullFileName As String, ByRef path As String) As String
        Dim p As Integer
        Dim fName As String
        path = ""
        fName = removePath(fullFileName, path)
        p = fName.Length
        If scanback(fName, p, ".") Then
            p -= 1
        Else
            p = fName.Length
        End If

        Return Mid(fName, 1, p)
    End Function
    ' Returns the extension of the filename
    ' dot must exist
    ' If no dot or prename, return ""
    Public Function fileNameExtension(ByVal filename As String) As String
        'p1: position of last instance of "."
        'p2: position of first character of extension
        Dim p1 As Integer
        Dim p2 As Integer

        If filename = "" Then Return ""

        p1 = filename.Length
        ' p2 marks that the last dot was found and is not the first character, so a name like
        ' ".pos" counts as having no extension.
        If scanback(filename, p1, ".") AndAlso p1 > 1 Then p2 = 1
        ' At least one character must follow the dot; "a.pos" gives ".pos", while "a." gives "".
        If p2 And filename.Length - p1 > 0 Then
            Return Mid(filename, p1)
        End If
        Return ""
    End Function

    ' Round a double to n decimals
    ' Returns an unchanged string if d <= 0
    Public Function CRound(ByVal exp As Double, ByVal d As Integer) As String
        Dim n As Integer
        Dim t As String
        Dim c As Char

        t = CStr(Math.Round(exp, d))
        If d <= 0 Then Return t

        n = Len(t)
        ' Walks back over trailing digits. n stops on the decimal separator, on '-', or at 0 when
        ' the rounded value printed as a plain integer.
        While n > 0
            c = charAt(t, n)
            If Not isDigit(c) Then Exit While
            n -= 1
        End While
        If n = 0 Or c = "-"c Then
            ' With no separator present, the culture's decimal separator is taken from the second
            ' character of CStr(1.2) and appended.
            c = charAt(CStr(Math.Round(1.2, 1)), 2)
            t = t & CStr(c)
            n = Len(t)
        End If
        ' Len(t) - n counts the decimals already present, so only the missing zeros are added.
        For i As Integer = d - (Len(t) - n) To 1 Step -1
            t = t & "0"
        Next i
        CRound = t
    End Function
    ' Remove a front zero (if any) from a string containing a number
    Public Function removeSingleFrontZero(ByVal exp As String) As String
        'p1: position of decimal sign in string representing 0.2
        'p2: position of decimal sign in string representing -0.2

        Dim t As String
        Dim t1 As String
        Dim t2 As String

        t = exp

        On Error GoTo Err_

        ' The patterns are built with CStr so they match the current culture's "0" plus separator,
        ' and "-0" plus separator. For example, "0.5" becomes ".5" and "-0.5" becomes "-.5"; the
        ' negative branch always writes '.'.
        t1 = Mid(CStr(Math.Round(0.12, 2)), 1, 2)
        t2 = Mid(CStr(Math.Round(-0.12, 3)), 1, 3)

        If Mid(exp, 1, 2) = t1 Then
            t = Mid(exp, 2)
        ElseIf Mid(exp, 1, 3) = t2 Then
            t = "-." & Mid(exp, 4)
        End If

Err_:
        Return t

    End Function

    ''' <summary>
    ''' Always emits a sign and zero-fills so sign plus digits reach lng characters; e.g. (7, 4)
    ''' gives "+007". Longer numbers are not truncated: (-123, 3) gives "-123".
    ''' </summary>
    Public Function zeroFilledSignedInteger(ByVal v As Integer, ByVal lng As Integer) As String
        Dim n As Integer
        Dim s As String
        Dim t As String

        n = Math.Abs(v)
        s = "+"
        If v < 0 Then s = "-"
        t = n.ToString
        If t.Length < lng - 1 Then
            Return s & StrDup(lng - t.Length - 1, "0"c) & t
        Else
            Return s & t
        End If
    End Function

    ' Returns 0 if not all digits before the comma
    Public Function CVal(ByVal s As String) As Double
        Dim i As Integer
        Dim c As Char
        Dim newstr As String

        newstr = s
        ' Only the last non-digit at index 2 or later is considered. If it is not already '.', it
        ' is replaced by '.' so that Val, which always reads '.' as the decimal point, parses
        ' comma decimals; e.g. "3,25" becomes 3.25.
        For i = Len(s) To 2 Step -1
            c = charAt(s, i)
            If Not isDigit(c) Then
                If c = "."c Then Exit For
                newstr = Mid(s, 1, i - 1) & "." & Mid(s, i + 1)
                Exit For
            End If
        Next i
        CVal = Val(newstr)
    End Function

    Public Function CValSng(ByVal s As String) As Single
        Return CSng(CVal(s))
    End Function

    ''' <summary>
    ''' Counts the characters after the last '.' or ',' in the trimmed text; e.g. "12.345" gives 3.
    ''' With no separator it gives 0.
    ''' </summary>
    Function decimalsInString(ByRef w As String) As Integer
        Dim i As Integer
        Dim c As String
        Dim z As String

        On Error GoTo Err_

        z = Trim(w)
        i = Len(z)
        While i >= 1
            c = Mid(z, i, 1)
            If c = "." Or c = "," Then
                Return Len(z) - i
            End If
            i -= 1
        End While
        Return 0
Err_:
    End Function

    ''' <summary>
    ''' Two passes over the CRLF-separated text: the first counts rows, the second fills them. row
    ''' is 1-based, so row(0) stays unused, and empty lines stay Nothing. A final CRLF adds no extra
    ''' row.
    ''' </summary>
    Public Sub getRowsFromMultiRowString(ByVal t As String, ByRef row() As String, ByRef rows As Integer)
        Dim p1 As Integer
        Dim p2 As Integer
        Dim i As Integer

        rows = 0
        If t = "" Then Exit Sub
        ' Check for array dimension
        p1 = 1
        While p1 <= Len(t)
            p2 = InStr(p1, t, vbCrLf)
            If p2 > 0 Then
                p2 = p2 - 1
            Else
                p2 = Len(t)
            End If
            rows += 1
            ' p2 ends on the last character of the row, so adding 3 skips the CR and LF to the
            ' next row's start; e.g. "a" CRLF "b" gives rows "a" and "b".
            p1 = p2 + 3
        End While
        ReDim row(rows)
        p1 = 1
        i = 0
        While p1 <= Len(t)
            p2 = InStr(p1, t, vbCrLf)
            If p2 > 0 Then
                p2 = p2 - 1
            Else
                p2 = Len(t)
            End If
            i += 1
            If p2 >= p1 Then row(i) = Mid(t, p1, p2 - p1 + 1)
            p1 = p2 + 3
        End While
    End Sub
    ' Return an array of rows (one per line of the full string)
    Public Function getRowsFromMultiRowString(ByVal t As String) As String()
        Dim p1 As Integer
        Dim p2 As Integer
        Dim rows As Integer
        Dim s(-1) As String
        Dim j As Integer

        If t = "" Then Return s
        ' Check for array dimension
        rows = 0
        p1 = 1
        While p1 <= Len(t)
            p2 = InStr(p1, t, vbCrLf)
            If p2 > 0 Then
                p2 = p2 - 1
            Else
                p2 = Len(t)
            End If
            rows += 1
            p1 = p2 + 3
        End While
        ReDim s(rows - 1)
        p1 = 1
        j = -1
        While p1 <= Len(t)
            p2 = InStr(p1, t, vbCrLf)
            If p2 > 0 Then
                p2 = p2 - 1
            Else
                p2 = Len(t)
            End If
            j += 1
            If p2 >= p1 Then s(j) = Mid(t, p1, p2 - p1 + 1)
            p1 = p2 + 3
        End While
        Return s
    End Function

    ''' <summary>
    ''' Text before the first CRLF, or the whole string when there is none.
    ''' </summary>
    Function getFirstRowFromMultiRowString(t As String) As String
        Dim n As Integer

        n = InStr(t, vbCrLf)

        If n > 0 Then
            Return Mid(t, 1, n - 1)
        Else
            Return t
        End If
    End Function

    ' Not resistent to NaN
    Public Function minMaxEnclose(ByVal x As Integer, ByVal lowLim As Integer, ByVal highLim As Integer) As Integer
        If x > highLim Then x = highLim
        If x < lowLim Then x = lowLim
        Return x
    End Function
    Public Function minMaxEnclose(ByVal x As Double, ByVal lowLim As Double, ByVal highLim As Double) As Double
        If x > highLim Then x = highLim
        If x < lowLim Then x = lowLim
        Return x
    End Function

    ''' <summary>
    ''' Compares squared distances: the trial point must be strictly nearer to each end point than
    ''' the ends are to each other. With ends (0,0) and (10,0), the point (5,3) gives 34 &lt; 100
    ''' for both, so True; (5,9) gives 106, so False.
    ''' </summary>
    Public Function isTrialPointBetweenTwoOthers(ByVal x1 As Single, y1 As Single, x2 As Single, ByRef y2 As Single,
                                                 ByVal xTry As Single, ByVal yTry As Single) As Boolean
        Static el As Single

        el = (x1 - x2) * (x1 - x2) + (y1 - y2) * (y1 - y2)
        Dim e1 As Single = (xTry - x1) * (xTry - x1) + (yTry - y1) * (yTry - y1)
        Dim e2 = (xTry - x2) * (xTry - x2) + (yTry - y2) * (yTry - y2)
        Return e1 < el And e2 < el
    End Function
    Public Function screenHeight() As Integer
        Return Screen.PrimaryScreen.Bounds.Height
    End Function

    ''' <summary>
    ''' Formats a term for an expression string, with the sign spaced out and the magnitude printed
    ''' by the culture-dependent ToString; e.g. -2.5 gives " - 2.5".
    ''' </summary>
    Public Function addNumberTxt(ByVal numb As Double) As String
        If numb >= 0 Then
            Return " + " & numb.ToString
        Else
            Return " - " & (-numb).ToString
        End If
    End Function

    ''' <summary>
    ''' Draws a copy of the polyline shifted by offset; the caller's points array is not modified.
    ''' </summary>
    Public Sub gDrawLines(ByRef g As Graphics, ByRef pen As Pen, ByRef points() As Point, ByRef offset As Point)
        Dim Pts(0 To points.Length - 1) As Point
        Dim i As Integer
        For i = 0 To points.Length - 1
            Pts(i).X = points(i).X + offset.X
            Pts(i).Y = points(i).Y + offset.Y
        Next i
        g.DrawLines(pen, Pts)
    End Sub

    Public Sub gDrawline(ByRef g As Graphics, ByRef pen As Pen, ByVal x1 As Integer, ByVal y1 As Integer,
                         ByVal x2 As Integer, ByVal y2 As Integer, ByVal offset As Point)
        g.DrawLine(pen, x1 + offset.X, y1 + offset.Y, x2 + offset.X, y2 + offset.Y)
    End Sub

    ' Check if two ipaddresses are in the same subnet when parameter subnet is known
    '  subnet is an machine mask with the format 255.255.255.250
    Public Function sameSubNet(ipAdr1T As String, ipAdr2T As String, subnetT As String) As Boolean
        Dim adr1 As IPAddress = Nothing
        Dim adr2 As IPAddress = Nothing
        Dim sIP As IPAddress = Nothing

        On Error GoTo Err_
        If Not IPAddress.TryParse(ipAdr1T, adr1) Then Return False
        If Not IPAddress.TryParse(ipAdr2T, adr2) Then Return False
        If Not IPAddress.TryParse(subnetT, sIP) Then Return False
        Dim ip1 As Byte()
        Dim ip2 As Byte()
        Dim s As Byte()
        ip1 = adr1.GetAddressBytes
        ip2 = adr2.GetAddressBytes
        s = sIP.GetAddressBytes
        For i As Integer = 0 To 3
            If (ip1(i) And s(i)) <> (ip2(i) And s(i)) Then Return False
        Next
        Return True
Err_:
    End Function

    ''' <summary>
    ''' Requires four dot-separated all-digit parts, each at most 255. scanto stops at a fourth dot,
    ''' so anything after it is not examined.
    ''' </summary>
    Public Function subnetLookingFormat(t As String) As Boolean
        Dim p As Integer
        p = 1
        Dim v1 As String = scanto(t, p, "."c) : p += 1
        Dim v2 As String = scanto(t, p, "."c) : p += 1
        Dim v3 As String = scanto(t, p, "."c) : p += 1
        Dim v4 As String = scanto(t, p, "."c)
        If Not isDigits(v1) Or Not isDigits(v2) Or Not isDigits(v3) Or Not isDigits(v4) Then Return False
        If CInt(v1) > 255 Or CInt(v2) > 255 Or CInt(v3) > 255 Or CInt(v4) > 255 Then Return False
        Return True
    End Function

    ' MS cmd, returns strings array
    Public Function runCmdPromptProgram(ByVal executableName As String, ByVal param As String, ByVal suppressEmptyLines As Boolean, ByRef result() As String, ByRef errMsg As String) As Boolean
        ' Holds at most 20 lines; reading stops once the buffer is full and any further output is
        ' dropped.
        Dim ConsoleResultArray(19) As String
        Dim i As Integer

        Try
            errMsg = ""
            Dim readOK As Boolean = False

            '********** Link *******************
            'http://www.codeproject.com/Tips/600653/Redirect-Console-Output-into-TextBox
            '**********************************

            'Set's up the new process start info to be run as a console process
            'Can be run in Visual Studio by running the EXE in Debug folder of project.
            Dim procInfo As New ProcessStartInfo(executableName, param)
            With procInfo
                .UseShellExecute = False
                .ErrorDialog = False
                .RedirectStandardError = True       'Read the standard error of the console process
                .RedirectStandardInput = True       'Keeps standardInput readable.
                .RedirectStandardOutput = True      'Read the standard output of the console process
                .CreateNoWindow = True              'Do not create a windows when starting the console process


            End With

            Dim SourceConsoleProc As New Process
            SourceConsoleProc.StartInfo = procInfo
            Dim A = SourceConsoleProc.Start()

            Dim StandardInputOfConsoleProcess As StreamWriter
            Dim StandardOutputOfConsoleProcess As StreamReader
            Dim StandardErrorOfConsoleProcess As StreamReader
            If A Then
                StandardInputOfConsoleProcess = SourceConsoleProc.StandardInput
                StandardOutputOfConsoleProcess = SourceConsoleProc.StandardOutput
                StandardErrorOfConsoleProcess = SourceConsoleProc.StandardError


                'Runs the command in the source console to give a read to the process.
                'Waits for the process to finish and optionally waits until the process is switched.

                'Wait for process to finish
                Dim outputTask = StandardOutputOfConsoleProcess.ReadToEndAsync()
                SourceConsoleProc.WaitForExit(15000)

                ' A process still running after the 15 s wait is killed and the call returns
                ' False. Output is collected while the process runs and split into lines after it
                ' has exited.
                If Not SourceConsoleProc.HasExited Then
                    SourceConsoleProc.Kill()
                    Return False
                End If

                'Readline. Stream written.
                If SourceConsoleProc.HasExited AndAlso SourceConsoleProc.ExitCode = 0 Then
                    Try
                        Dim ConsoleResult As String
                        Dim ConsoleResultArrayIndex As Integer = -1
                        Dim outputReader As New StringReader(outputTask.Result)
                        Do
                            ConsoleResult = outputReader.ReadLine()
                            readOK = True      ' 03-03-2019 preliminary solution
                            ' A blank line is kept unless suppressEmptyLines is set. The Nothing
                            ' check stops the loop at end of output.
                            If ConsoleResult IsNot Nothing AndAlso
                                (ConsoleResult <> "" Or Not suppressEmptyLines) Then
                                ConsoleResultArrayIndex += 1
                                ConsoleResultArray(ConsoleResultArrayIndex) = ConsoleResult
                            End If
                        Loop Until ConsoleResult Is Nothing Or ConsoleResultArrayIndex = ConsoleResultArray.Length - 1
                        StandardOutputOfConsoleProcess.Close()

                        ' When no line was kept, result is left as the caller passed it.
                        If ConsoleResultArrayIndex >= 0 Then
                            ReDim result(ConsoleResultArrayIndex)
                            For i = 0 To ConsoleResultArrayIndex
                                result(i) = ConsoleResultArray(i)
                            Next
                        End If

                    Catch ex As Exception
                        errMsg = ex.Message
                    End Try
                End If
                StandardOutputOfConsoleProcess.Close()
                StandardErrorOfConsoleProcess.Close()
            End If


            Return readOK

        Catch ex As Exception
            errMsg = "Could not run " & executableName & " " & param
        End Try
    End Function

    ' MS CMD. Returns a multirow string (no zero-length lines allowed), single line for msg (error message)
    Public Function runCmdPromptProgram(ByVal executableName As String, ByVal param As String,
                                        ByVal suppressEmptyLines As Boolean) As String
        Dim msg As String
        Dim s As String
        Dim consoldResult(0) As String

        msg = ""
        s = ""
        If runCmdPromptProgram(executableName, param, suppressEmptyLines, consoldResult, msg) Then
            For i As Integer = 0 To consoldResult.Length - 1
                s = s & consoldResult(i) & vbCrLf
            Next
            Return s
        Else
            Return msg
        End If
    End Function

    ''' <summary>
    ''' Joins the non-empty elements, each followed by CRLF. Nothing elements are skipped too,
    ''' because VB string comparison treats Nothing as "".
    ''' </summary>
    Function packLinesArray(ByVal arr() As String) As String
        Dim s As String
        s = ""
        If arr.Length = 0 Then Return ""
        For i As Integer = 0 To arr.Length - 1
            If arr(i) <> "" Then s = s & arr(i) & vbCrLf
        Next
        Return s
    End Function
    ''' <summary>
    ''' Integer division truncates toward zero, so negatives work too: -3 \ 2 = -1, and -1 * 2 = -2,
    ''' not -3, so -3 is odd.
    ''' </summary>
    Public Function evenValue(ByVal valueToTest As Integer) As Boolean
        Return (valueToTest \ 2) * 2 = valueToTest
    End Function
    Public Function oddValue(ByVal valueToTest As Integer) As Boolean
        Return Not evenValue(valueToTest)
    End Function

    ''' <summary>
    ''' Returns True and sets value only when the text is plain digits, within the limits and of the
    ''' right parity. Otherwise it writes a corrected number back into the box, focuses it and
    ''' beeps, returning False with value unchanged. Non-digit text is replaced by 0.
    ''' </summary>
    Public Function checkForIntegerInTextbox(ByRef txtBox As TextBox, ByRef value As Integer, ByVal lowLimit As Integer,
            ByVal highlimit As Integer, ByVal testForOddOrEven As Boolean, ByVal toBeOdd As Boolean) As Boolean

        Dim s As String
        Dim val As Integer
        Dim err As Boolean
        Dim even As Boolean

        Dim r As String
        r = txtBox.Text
        s = r

        err = False
        If Not isDigits(s) Then
            err = True
        Else
            val = CInt(s)
            even = evenValue(val)
            ' The parity fix applies only to values not equal to a limit, and moves the value by
            ' one: up when below highlimit, otherwise down. For example, with limits 1 to 9 and
            ' toBeOdd, "4" becomes "5".
            If Not (val = lowLimit) And Not (val = highlimit) And testForOddOrEven _
                    And ((even And toBeOdd) Or (Not even And Not toBeOdd)) Then
                If val < highlimit Then
                    val += 1
                Else
                    val -= 1
                End If
                err = True
            Else
                If val > highlimit Then
                    val = highlimit
                    err = True
                End If
                If val < lowLimit Then
                    val = lowLimit
                    err = True
                End If
            End If
        End If
        If err Then
            txtBox.Text = val.ToString
            txtBox.Focus()
            BeepNow()
        Else
            value = val
            Return True
        End If

    End Function

    ''' <summary>
    ''' Arithmetic mean over startIx..endIx inclusive, optionally skipping zeros. It returns 0 when
    ''' nothing is counted.
    ''' </summary>
    Public Function meanValue(ByRef arr() As Double, ByVal startIx As Integer, ByVal endIx As Integer, ByVal ignoreZeroValues As Boolean) As Double
        Dim i As Integer
        Dim mean As Double
        Dim n As Integer
        mean = 0
        n = 0
        For i = startIx To endIx
            If arr(i) <> 0 Or Not ignoreZeroValues Then
                mean += arr(i)
                n += 1
            End If
        Next i
        If n > 0 Then Return mean / n
    End Function
    ''' <summary>
    ''' Single-array version. The sum is accumulated in Single, so it carries Single precision
    ''' before the division.
    ''' </summary>
    Public Function meanValue(ByRef arr() As Single, ByVal startIx As Integer, ByVal endIx As Integer, ByVal ignoreZeroValues As Boolean) As Double
        Dim i As Integer
        Dim mean As Single
        Dim n As Integer
        mean = 0
        n = 0
        For i = startIx To endIx
            If arr(i) <> 0 Or Not ignoreZeroValues Then
                mean += arr(i)
                n += 1
            End If
        Next i
        If n > 0 Then Return mean / n
    End Function
    ''' <summary>
    ''' Population standard deviation, dividing by n, not n-1; e.g. {2,4,4,4,5,5,7,9} gives mean 5
    ''' and deviation 2. The mean is also returned through _meanValue. The same zero-skipping rule
    ''' is used for both the mean and the spread.
    ''' </summary>
    Public Function stdDeviation(ByRef arr() As Single, ByVal startIx As Integer, ByVal endIx As Integer, ByRef _meanValue As Single, ByVal ignoreZeroValues As Boolean) As Single
        Dim i As Integer
        Dim mean As Double
        Dim sum2 As Double
        Dim dev As Double
        Dim n As Integer
        Dim arrayLength As Integer

        On Error GoTo Err_

        arrayLength = endIx - startIx + 1
        If arrayLength < 1 Then Return 0
        mean = meanValue(arr, startIx, endIx, ignoreZeroValues)
        sum2 = 0
        n = 0
        For i = startIx To endIx
            If arr(i) <> 0 Or Not ignoreZeroValues Then
                dev = arr(i) - mean
                sum2 += dev * dev
                n += 1
            End If
        Next i
        _meanValue = CSng(mean)
        ' When ignoreZeroValues excludes every element, n is 0 and this Double division gives NaN
        ' rather than raising.
        Return CSng(Math.Sqrt(sum2 / n))
Err_:
    End Function

    Public Sub BeepNow()
        Dim i As Integer
        Beep()
        i = 0
    End Sub

    ''' <summary>
    ''' Built on the first call to ibmPCToLatinChar and reused afterwards.
    ''' </summary>
    Private latinVersion() As Char = Nothing

    ''' <summary>
    ''' Converts one byte through the table. Entries start as Chr(i), which depends on the system
    ''' code page above 127, and sixteen specific byte values are then overwritten with fixed
    ''' accented letters.
    ''' </summary>
    Function ibmPCToLatinChar(b As Byte) As Char
        Dim i As Integer
        If latinVersion Is Nothing Then
            ReDim latinVersion(255)
            For i = 0 To 255
                latinVersion(i) = Chr(i)
            Next i
            latinVersion(&H86) = "å"
            latinVersion(&H84) = "ä"
            latinVersion(&H94) = "ö"
            latinVersion(&H81) = "ü"
            latinVersion(&H82) = "é"
            latinVersion(&H87) = "ç"
            latinVersion(&H91) = "æ"
            latinVersion(&HA4) = "ñ"

            latinVersion(&H8F) = "Å"
            latinVersion(&H8E) = "Ä"
            latinVersion(&H99) = "Ö"
            latinVersion(&H9A) = "Ü"
            latinVersion(&H90) = "É"
            latinVersion(&H80) = "Ç"
            latinVersion(&H92) = "Æ"
            latinVersion(&HA5) = "Ñ"
        End If
        Return latinVersion(b)

    End Function

    ' Removes blank lines at the start and the end of the string and trims each remaining line.
    Public Function TrimCRLF(ByVal t As String) As String
        Dim i As Integer
        Dim n1 As Integer
        Dim n2 As Integer

        If t Is Nothing OrElse t = "" Then Return ""
        On Error GoTo Err_

        ' getRowsFromMultiRowString leaves empty lines as Nothing, so the scans below test for
        ' Nothing before trimming.
        Dim row(-1) As String
        row = getRowsFromMultiRowString(t)

        n1 = -1
        For i = 0 To row.Length - 1
            If row(i) IsNot Nothing AndAlso Trim(row(i)) <> "" Then
                n1 = i
                Exit For
            End If
        Next
        n2 = row.Length - 1
        For i = row.Length - 1 To 0 Step -1
            If row(i) IsNot Nothing AndAlso Trim(row(i)) <> "" Then
                n2 = i
                Exit For
            End If
        Next
        Dim res As String
        res = ""
        ' n1 stays -1 when every line is blank, giving "". Interior blank lines are kept as empty
        ' lines between the trimmed ones.
        If n1 >= 0 Then
            For i = n1 To n2
                If res <> "" Then res = res & vbCrLf
                res = res & Trim(row(i))
            Next
        End If
Err_:
        Return res
    End Function

    ''' <summary>
    ''' Pumps the message queue at most once per maxWaitSeconds, or on every call when it is 0.
    ''' Because clock starts at the first call's time, the first pump with a positive wait occurs
    ''' only after that interval.
    ''' </summary>
    Public Sub syrenia_DoEvents(ByVal maxWaitSeconds As Integer)
        Static firstTime As Boolean
        Static clock As Date = Now

        If maxWaitSeconds = 0 OrElse DateDiff(DateInterval.Second, clock, Now) >= maxWaitSeconds Then
            Application.DoEvents()
            clock = Now
        End If
        firstTime = False
    End Sub
    ' Interpolate linearly between two points
    Public Function interpolate(ByVal targetIx As Integer, ix1 As Integer, v1 As Double, ix2 As Integer, v2 As Double) As Double
        Dim dv As Double
        Dim dix As Integer
        Dim value As Double
        dv = v2 - v1
        dix = ix2 - ix1
        If targetIx <= ix1 Then
            value = v1
        ElseIf targetIx >= ix2 Then
            value = v2
        ElseIf dv = 0 Or dix = 0 Then
            value = v1
        Else
            value = v1 + (targetIx - ix1) * (v2 - v1) / dix
        End If

        ' Any result with magnitude below 0.001, including 0 and small negatives, is replaced by
        ' +0.001, so 0 is never returned.
        If Math.Abs(value) < 0.001 Then value = 0.001
        Return value
    End Function

    ' The median value is defined here as the middle value if the number of rows is odd. In case
    ' the number of rows is even, the mean value of the two most centered rows are taken as the
    ' median value
    Public Function median(arr() As Integer, allowSort As Boolean) As Double
        Dim v() As Integer
        Dim index1, index2 As Integer
        Dim middleIndex As Double
        Dim n As Integer
        Dim res As Double
        If allowSort Then
            v = arr
        Else
            ReDim v(arr.Length - 1)
            For i As Integer = 0 To arr.Length - 1
                v(i) = arr(i)
            Next
        End If
        Array.Sort(v)
        ' For an even count, middleIndex ends in .5 and n*2 differs from Length-1. For example,
        ' length 4 gives 1.5, so CInt(1.3) = 1 and the result averages v(1) and v(2). Length 5
        ' gives n = 2 and returns v(2).
        middleIndex = (v.Length - 1) / 2
        n = CInt(middleIndex)
        If n * 2 <> v.Length - 1 Then
            index1 = CInt(middleIndex - 0.2)
            index2 = index1 + 1
            res = (v(index1) + v(index2)) / 2
        Else
            res = v(n)
        End If
        Return res

    End Function

    ' Retrieve filenames from Open Dialog into an array
    Public Function retrieveFileNamesFromOpenFileDialog(cdOpen As OpenFileDialog) As String()
        Dim i As Integer
        Dim sOldFile1 As String
        Dim s(cdOpen.FileNames.Length - 1) As String

        sOldFile1 = cdOpen.FileNames(0)
        For i = 0 To cdOpen.FileNames.Length - 2
            s(i) = cdOpen.FileNames(i + 1)
        Next i
        s(cdOpen.FileNames.Length - 1) = sOldFile1
        Return s
    End Function

    ''' <summary>
    ''' Returns the selected names, or Nothing on cancel or error. Execution falls through to Err_
    ''' in every case, so the dialog is always disposed.
    ''' </summary>
    Function getFilenamesForOpen(ByVal exampleFilename As String, ByVal filter As String, ByVal filterIndex As Integer, Optional header As String = "", Optional multiLoad As Boolean = False) _
            As String()
        Dim dlgOpen As OpenFileDialog
        Dim errMsg As String

        On Error GoTo Err_

        dlgOpen = New System.Windows.Forms.OpenFileDialog
        errMsg = ""
        dlgOpen.FileName = exampleFilename
        dlgOpen.Filter = filter
        dlgOpen.FilterIndex = filterIndex
        If header = "" Then
            header = "Open"
        End If
        dlgOpen.Title = header
        dlgOpen.Multiselect = multiLoad
        If dlgOpen.ShowDialog() = DialogResult.OK Then
            getFilenamesForOpen = retrieveFileNamesFromOpenFileDialog(dlgOpen)
        End If
Err_:
        If dlgOpen IsNot Nothing Then
            dlgOpen.Dispose()
            dlgOpen = Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns "" when the dialog was cancelled; otherwise returns the first element of the
    ''' reordered name list.
    ''' </summary>
    Function getOneFilenameForOpen(ByVal exampleFilename As String, ByVal filter As String, ByVal filterIndex As Integer, Optional header As String = "") As String
        Dim fil As String
        Dim fils As String()

        fil = ""
        fils = getFilenamesForOpen(exampleFilename, filter, filterIndex, header, False)
        If fils IsNot Nothing Then
            fil = fils(0)
        End If
        Return fil
    End Function


    ''' <summary>
    ''' Derives the side border from the width difference and the title-bar height from the
    ''' remaining height difference, then returns the outer height for a client area of
    ''' customHeight. For example, widths 816/800 give b = 8, heights 639/600 give c = 23, and
    ''' customHeight 400 gives 439.
    ''' </summary>
    Public Function properFormHeight(f As Form, customHeight As Integer) As Integer
        Dim b As Integer
        Dim c As Integer
        b = CInt((f.Width - f.ClientSize.Width) / 2)
        c = f.Height - f.ClientSize.Height - 2 * b
        Return 2 * b + c + customHeight
    End Function
    ''' <summary>
    ''' Resets cancel, collects matching paths recursively as CRLF-joined text, then splits it into
    ''' an array. The result is empty when the search failed or exceeded the file limit.
    ''' </summary>
    Public Function directoryGetFilesSyrenia(ByVal path As String, ByVal searchpattern As String, ByRef cancel As Boolean, ByRef errMsg As String) As String()
        cancel = False
        Dim res As String
        res = _directoryGetFilesShallow(path, searchpattern, cancel, errMsg)
        Return getRowsFromMultiRowString(res)
    End Function
    ''' <summary>
    ''' Depth-first: this directory's files come first, then each subdirectory in turn. The result
    ''' is one path per line, and "" is returned after an error or when the limit is passed.
    ''' </summary>
    Private Function _directoryGetFilesShallow(ByVal path As String, ByVal searchpattern As String, ByRef cancelled As Boolean, ByRef errMsg As String) As String
        On Error GoTo Err_
        Dim list As String()
        Dim listSub As String()
        Dim res As String
        Dim resSub As String
        Dim i As Integer

        res = ""
        list = Directory.GetFiles(path, searchpattern, SearchOption.TopDirectoryOnly)
        For Each m As String In list
            If res <> "" Then res = res & vbCrLf
            res = res & m
        Next
        ' These module counters accumulate across the whole recursion and are not reset in this
        ' function.
        dirProcessed += 1
        filesProcessed += list.Count
        ' enumerate all directories at the current path
        listSub = Directory.GetDirectories(path)
        resSub = ""
        For i = 0 To listSub.Length - 1
            ' Lets the UI process messages between subdirectories during long scans.
            Application.DoEvents()
            resSub = _directoryGetFilesShallow(listSub(i), searchpattern, cancelled, errMsg)
            If resSub <> "" Then
                If res <> "" Then res = res & vbCrLf
                res = res & resSub
            ElseIf errMsg <> "" Then
                Return ""
            End If
            If cancelled Then Return res
        Next i
        ' The limit is checked after all subdirectories of this level, so it applies to the
        ' running total, not to this directory alone.
        If filesProcessed > 30000 Then
            errMsg = "Too many files! Please select a subdirectory with a smaller number of files than " & 30000.ToString
            Return ""
        End If
        Return res
Err_:
        Return ""
    End Function
End Module
