''' <summary>
''' Reads a reference coordinate file (.pos in the #DENDRO format that writeOrderedData writes) into
''' ring widths in mm, the distances between consecutive ring points. A line holds "x,y", or a
''' double point "x,y  x2,y2" where x,y ends a ring and x2,y2 starts the next, then optional tags:
''' "#W#" season wood, "#B#value#" colour, "#label". Lines starting with D are not ring points; a
''' pair of "#%gap" ones leaves the gap between them out of the width. A label with zero years
''' adds that many zero widths after the ring. "#C DATED year" dates the outermost ring, and
''' "SCALE s" divides the coordinates after it by s.
''' </summary>
Public Class dotPosDendroReader
    Public rings As Integer = 0
    Public dated As Boolean = False
    Public yearDated As Integer = 0
    Private widths As New List(Of Double)

    ''' <summary>
    ''' Width of ring ix, 1 being the outermost.
    ''' </summary>
    Public Function Rwidth(ByVal ix As Integer) As Double
        Return widths(ix - 1)
    End Function

    ''' <summary>
    ''' cancelled is set when the user stops reading a file that does not start with #DENDRO.
    ''' </summary>
    Public Function pwdRead_dotPos(ByVal fileName As String, ByRef cancelled As Boolean) As Boolean
        Dim fNo As Integer = -1
        Dim line, fragment, tag, d1, d2 As String
        Dim lbl As String = ""
        Dim pos As Integer
        Dim lineNo As Integer = 0
        Dim scale As Double = 1
        Dim blue As Single
        Dim startPnt, pnt As PointF
        Dim havePrev As Boolean = False
        Dim inGap As Boolean = False
        Dim width As Double = 0
        Dim zeroRings As Integer

        On Error GoTo badFile
        cancelled = False
        widths.Clear() : rings = 0 : dated = False : yearDated = 0
        fNo = FreeFile()
        FileOpen(fNo, fileName, OpenMode.Input)
        Do While Not EOF(fNo)
            line = Trim(LineInput(fNo))
            lineNo += 1
            pos = 1
            If lineNo = 1 AndAlso UCase(getword(line, pos)) <> "#DENDRO" Then
                If MsgBox("WARNING: " & fileName & vbCrLf & " does not look as a CooRecorder DENDRO compatible file!", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    cancelled = True
                    FileClose(fNo)
                    Return False
                End If
            End If
            pos = 1
            If line = "" Then Continue Do
            If UCase(line).StartsWith("#TYPE CURVEDATA") Then
                MsgBox(fileName & " holds curve data, not ring data!")
                FileClose(fNo)
                Return False
            ElseIf line.StartsWith("#C DATED") Then
                pos = 9
                d1 = getword(line, pos)
                If anIntNumber(d1) Then
                    dated = True
                    yearDated = CInt(d1)
                End If
            ElseIf UCase(getword(line, pos)) = "SCALE" Then
                d1 = getword(line, pos)
                If Val(d1) > 0 Then scale = Val(d1)
            ElseIf Not line.StartsWith("#") Then
                pos = 1
                fragment = scanto(line, pos, "#"c)
                tag = Mid(line, pos)
                If removeBlueValue(tag, blue, lbl) Then tag = lbl
                If removeSeasonwoodTag(tag, lbl) Then Continue Do
                lbl = If(tag.StartsWith("#"), Mid(tag, 2), tag)
                pos = 1
                d1 = getword(fragment, pos)
                d2 = getword(fragment, pos)
                If d1.StartsWith("D") Then
                    If lbl.StartsWith("%gap") AndAlso havePrev Then
                        pnt = coordinate(Mid(d1, 2), scale)
                        ' The first gap point ends the part before the gap, the second starts the
                        ' part after it.
                        If Not inGap Then width += distance(startPnt, pnt)
                        startPnt = pnt
                        inGap = Not inGap
                    End If
                    Continue Do
                End If
                If Not aNumber(d1) Then Continue Do
                pnt = coordinate(d1, scale)
                If havePrev Then
                    If Not inGap Then width += distance(startPnt, pnt)
                    widths.Add(width)
                    For z As Integer = 1 To CooRTreelib.zeroYears(lbl)
                        widths.Add(0)
                    Next
                End If
                width = 0
                inGap = False
                havePrev = True
                startPnt = If(aNumber(d2), coordinate(d2, scale), pnt)
            End If
        Loop
        FileClose(fNo)
        rings = widths.Count
        Return True

badFile:
        If fNo >= 0 Then FileClose(fNo)
        MsgBox("Could not read " & fileName & " as a .pos file: " & Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' "x,y" to a point, divided by the scale.
    ''' </summary>
    Private Function coordinate(ByVal xy As String, ByVal scale As Double) As PointF
        Dim pos As Integer = 1
        Dim x As String = scanto(xy, pos, ","c)
        Dim y As String = Mid(xy, pos + 1)
        Return New PointF(CSng(Val(x) / scale), CSng(Val(y) / scale))
    End Function

    Private Function distance(ByVal p1 As PointF, ByVal p2 As PointF) As Double
        Return Math.Sqrt((p1.X - p2.X) * (p1.X - p2.X) + (p1.Y - p2.Y) * (p1.Y - p2.Y))
    End Function
End Class
