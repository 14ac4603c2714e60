''' <summary>
''' Plane-geometry helpers for drawing and point arithmetic. drawRectangle draws a rectangle
''' centered on a segment, pointDistance gives Euclidean distances, and unitVector feeds
''' nearbyLimitedPoint and pointOnLine, which step a given distance from one point toward another.
''' The Integer-based paths round coordinates or differences to whole numbers.
''' </summary>
Module geometry
    ''' <summary>
    ''' Draws a rectangle whose center line runs from p1 to p2 and is h wide across it, by
    ''' offsetting both ends by half of h along the unit normal (-m, l)/hypot. For p1 (0,0), p2
    ''' (10,0) and h 4, the corners are (0,-2), (0,2), (10,2) and (10,-2). An h of 0 makes a square
    ''' whose width equals the segment length; coincident points give hypot 0 and non-finite
    ''' corners.
    ''' </summary>
    Public Sub drawRectangle(ByVal g As Graphics, ByVal penToUse As Pen, ByVal p1 As PointF, ByVal p2 As PointF, ByVal h As Single)
        Dim hypot As Single
        Dim l As Single
        Dim m As Single
        Dim x As Single
        Dim y As Single
        Dim mx As Single
        Dim my As Single
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim x3 As Single
        Dim y3 As Single
        Dim x4 As Single
        Dim y4 As Single
        Dim x5 As Single
        Dim y5 As Single
        Dim x6 As Single
        Dim y6 As Single

        x1 = p1.X
        y1 = p1.Y
        x2 = p2.X
        y2 = p2.Y
        l = x2 - x1
        m = y2 - y1
        hypot = Math.Sqrt(l * l + m * m)
        If h = 0 Then h = hypot
        x = -m / hypot
        y = l / hypot
        mx = (h / 2) * x
        my = (h / 2) * y

        x3 = x1 - mx
        y3 = y1 - my
        x4 = x1 + mx
        y4 = y1 + my
        x5 = x1 + l + mx
        y5 = y1 + m + my
        x6 = x1 + l - mx
        y6 = y1 + m - my
        g.DrawLine(penToUse, x3, y3, x4, y4)
        g.DrawLine(penToUse, x4, y4, x5, y5)
        g.DrawLine(penToUse, x5, y5, x6, y6)
        g.DrawLine(penToUse, x6, y6, x3, y3)
    End Sub

    Public Function pointDistance(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single
        ' The Single coordinates become Integer in the Point constructor, so they are rounded
        ' before the distance is taken.
        Return pointDistance(New Drawing.Point(x1, y1), New Drawing.Point(x2, y2))
    End Function

    Public Function pointDistance(ByVal p1 As Drawing.Point, ByVal p2 As Drawing.Point) As Single
        On Error GoTo err_

        ' The squares use Integer arithmetic, so a difference above 46340 overflows and the
        ' handler returns 0.
        Dim le As Integer = p1.X - p2.X
        Dim mi As Integer = p1.Y - p2.Y
        Return Math.Sqrt(le * le + mi * mi)
err_:
    End Function

    Public Function pointDistance(ByVal p1 As PointF, ByVal p2 As PointF) As Single
        On Error GoTo err_

        ' Differences are stored as Integer, so (0.4, 0) to (0, 0) gives 0.
        Dim vx As Integer = p1.X - p2.X
        Dim vy As Integer = p1.Y - p2.Y
        Return Math.Sqrt(vx * vx + vy * vy)
err_:
    End Function

    ''' <summary>
    ''' Returns the direction from p1 to p2 scaled to length 1; coincident points divide by 0 and
    ''' yield NaN components.
    ''' </summary>
    Public Function unitVector(ByVal p1 As Drawing.Point, ByVal p2 As Drawing.Point) As Drawing.PointF
        On Error GoTo err_
        Dim d As Single
        d = pointDistance(p1, p2)
        Dim p As New Drawing.PointF((p2.X - p1.X) / d, (p2.Y - p1.Y) / d)
        Return p
err_:
    End Function

    Public Function unitVector(ByVal p1 As PointF, ByVal p2 As PointF) As Drawing.PointF
        On Error GoTo err_
        Dim d As Single
        d = CSng(Math.Sqrt((p2.X - p1.X) * (p2.X - p1.X) + (p2.Y - p1.Y) * (p2.Y - p1.Y)))
        Dim p As New Drawing.PointF((p2.X - p1.X) / d, (p2.Y - p1.Y) / d)
        Return p
err_:
    End Function

    ''' <summary>
    ''' Returns p2, or the point maxdistance from p1 toward it when p2 is farther: p1 (0,0), p2
    ''' (30,40) and max 10 give (6,8).
    ''' </summary>
    Public Function nearbyLimitedPoint(ByVal p1 As Drawing.Point, ByVal p2 As Drawing.Point, ByVal maxdistance As Single) As Drawing.Point
        If pointDistance(p1, p2) > maxdistance Then
            Dim p As Drawing.PointF = unitVector(p1, p2)
            Dim s As New Drawing.Point(CInt(p1.X + maxdistance * p.X), CInt(p1.Y + maxdistance * p.Y))
            Return s
        End If
        Return p2
    End Function

    Public Function pointOnLine(ByVal p1 As PointF, ByVal p2 As PointF, ByVal distanceFromP1 As Integer) As PointF

        'distanceFromP1 negative gives point smaller than p1 (if p2 > p1)
        If p1 = p2 Then Return p1

        Dim p As Drawing.PointF = unitVector(p1, p2)

        ' Coordinates are rounded to whole numbers through Point before being returned as PointF:
        ' p1 (0,0), p2 (3,4) and distance 10 give (6,8).
        Dim s As Drawing.Point = New Point(CInt(p1.X + distanceFromP1 * p.X), CInt(p1.Y + distanceFromP1 * p.Y))
        Return s
    End Function

End Module
