''' <summary>
''' Maps a numeric value onto a scale running from dark brown to white and returns it as an HTML
''' color string of the form "#RRGGBB". The longer overload also hands back the red, green and blue
''' parts through ByRef arguments. The constructor fills eight color points whose tValue falls from
''' 10 to 3. Values at or above the first point clamp to its color, values below the last give
''' white, and anything between is linearly interpolated between the two neighbouring points. The
''' nested colorpoint class holds one point and formats any RGB triple as hex.
''' </summary>
Public Class chocolateC

    'HID Color Scheme Sampler2c  www.hidproductions.com
    'colors for shades of chocolate to 255,255,255
    ' -- 105_49_34    10
    ' -- 144_67_47     9
    ' -- 167_92_69     8
    ' -- 186_118_95    7
    ' -- 208_150_128   6
    ' -- 209_186_178   5
    ' -- 209_198_194   4.5
    ' -- 255_255_255   3

    Private colorPoints(7) As colorpoint


    Public Sub New()
        setupColorPoints()
    End Sub

    Private Sub setupColorPoints()
        colorPoints(0) = New colorpoint(105, 49, 34, 10)
        colorPoints(1) = New colorpoint(144, 67, 47, 9)
        colorPoints(2) = New colorpoint(167, 92, 69, 8)
        colorPoints(3) = New colorpoint(186, 118, 95, 7)
        colorPoints(4) = New colorpoint(208, 150, 128, 6)
        colorPoints(5) = New colorpoint(209, 186, 178, 5)
        colorPoints(6) = New colorpoint(209, 198, 194, 4.5)
        colorPoints(7) = New colorpoint(255, 255, 255, 3)
    End Sub
    ''' <summary>
    ''' Overload for callers that need only the color string; the channel values go to throwaway
    ''' locals.
    ''' </summary>
    Public Function chocolateHtmlColor(ByVal ttvalue As Single) As String
        Dim rr As Integer = 0
        Dim gg As Integer = 0
        Dim bb As Integer = 0

        Return chocolateHtmlColor(ttvalue, rr, gg, bb)

    End Function
    Public Function chocolateHtmlColor(ByVal ttvalue As Single, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer) As String
        'http://en.wikipedia.org/wiki/Linear_interpolation

        If ttvalue >= colorPoints(0).tValue Then
            ' Input at or above 10 is clamped to the darkest point's color.
            With colorPoints(0)
                r = .r
                g = .g
                b = .b
            End With
            Return colorPoints(0).htmlColor
        ElseIf ttvalue < colorPoints(colorPoints.Length - 1).tValue Then
            ' Input below 3 yields white. An input of exactly 3 reaches the loop instead and also
            ' ends at white through the last point.
            r = 255
            g = 255
            b = 255
            Return colorPoints(6).htmlColorCode(255, 255, 255)
        End If
        Dim upperColorP As colorpoint
        Dim lowerColorP As colorpoint
        Dim ix As Integer
        Dim lambda As Single
        For ix = 1 To colorPoints.Length - 1
            ' ix starts at 1, so ix - 1 is always a valid neighbour with the larger tValue.
            If ttvalue >= colorPoints(ix).tValue Then
                ' if ttvalue >= all following tValues then 
                ' ( (less or equal then previous tValue and >= his following tValue then)
                ' then in range
                upperColorP = colorPoints(ix)
                lowerColorP = colorPoints(ix - 1)
                ' lambda is 0 at the point with the smaller tValue and 1 at its neighbour. For 9.5
                ' the points are 9 and 10 and lambda is 0.5, so red is 144 + (105 - 144) * 0.5 =
                ' 124.5, stored as 124 because VB rounds halves to even. Green becomes 58 and blue
                ' 40, giving "#7C3A28".
                lambda = (ttvalue - upperColorP.tValue) / (lowerColorP.tValue - upperColorP.tValue)
                r = upperColorP.r + (lowerColorP.r - upperColorP.r) * lambda
                g = upperColorP.g + (lowerColorP.g - upperColorP.g) * lambda
                b = upperColorP.b + (lowerColorP.b - upperColorP.b) * lambda
                Return colorPoints(ix).htmlColorCode(r, g, b)
            End If
        Next
        ' Reached only when every comparison fails, as with a NaN input; the ByRef channels then
        ' keep whatever the caller passed.
        Return "#FFFFFF"


    End Function

    Friend Class colorpoint
        Friend r As Integer
        Friend g As Integer
        Friend b As Integer
        Friend tValue As Single

        Public Sub New(ByVal rr As Integer, ByVal gg As Integer, ByVal bb As Integer, ByVal tVal As Single)
            r = rr
            g = gg
            b = bb
            tValue = tVal
        End Sub

        Public Function htmlColorCode(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As String

            Return "#" & Hex2Pos(r) & Hex2Pos(g) & Hex2Pos(b)

        End Function
        ''' <summary>
        ''' Pads a one-digit hex value to two, so 10 becomes "0A". Interpolated channels stay within
        ''' 0 to 255, so two digits are enough.
        ''' </summary>
        Private Function Hex2Pos(ByVal col As Integer)
            Dim hexString As String = Hex(col)
            If hexString.Length < 2 Then
                hexString = "0" & hexString
            End If
            Return hexString
        End Function

        Friend Function htmlColor() As String

            Return htmlColorCode(r, g, b)

        End Function
    End Class
End Class
