''' <summary>
''' Tests points against a rotated rectangle, or against up to three slices of it when crack markers
''' exist.
''' </summary>
Public Class withinRect
    ' Rectangle planes dividing secondary crack non-shifted preDefinedArea()
    ' setting by setupRectangles(), testing by withinSetupRectangle().
    '
    Public minX, maxX, minY, maxY As Integer
    Dim originalRectangleCorner As Point ' Center of the first line segment side defining the rectangle
    Dim side1Vector, side2Vector As Point
    Public beingSliced As Boolean = False
    Public dotprod_v1_v1, dotprod_v2_v2 As Int64
    '
    Friend slice(2) As sliceRectangle ' Used for secondary crackdesign.
    '
    Private Function dot_product(pnt1 As Point, pnt2 As Point) As Int64
        ' A rectangle test needs only these products, so no square roots are taken per point.
        Return pnt1.X * pnt2.X + pnt1.Y * pnt2.Y
    End Function

    ''' <summary>
    ''' With y pointing down on screen, (3,0) becomes (0,3), a clockwise turn.
    ''' </summary>
    Private Function rotate90CW(p As Point) As Point
        ' clockwise rotation of pnt by 90 degrees
        Dim returnPoint As New Point(-p.Y, p.X)
        Return returnPoint
    End Function
    '
    Public Function setupRectangles(P1 As Point, P2 As Point, w As Integer, maxDeepness As Integer, pictSize As Size, ByRef crackMarkerPoints As Collection) As Rectangle
        '
        ' Setup rectangles for testing that a point is inside it and the topRectangle() for drawing.
        ' Side 1 (length Leng) along the part given by startPnt and endPnt.
        ' Side 2 (length w) perpendicular to side 1. 
        ' The sides 1 and 2 are symmetrical about startPnt (i.e. half of side 2 is starting in -side2Vector/2 from startPnt
        '
        beingSliced = False ' Not yet!
        side1Vector = P2 - P1
        dotprod_v1_v1 = dot_product(side1Vector, side1Vector)
        Dim dlen1 = CInt(Math.Sqrt(dotprod_v1_v1))
        ' The length is capped at maxDeepness and P2 moved with it, so the corners below use the
        ' shortened end.
        If dlen1 > maxDeepness Then ' This might happen because the cursor doesn't lie exactly where the mouse points
            side1Vector = CooRTreelib.scaleToSize(side1Vector, maxDeepness)
            dotprod_v1_v1 = dot_product(side1Vector, side1Vector)
            P2 = P1 + side1Vector
        End If
        Dim rotated90Point As Point = rotate90CW(side1Vector)
        side2Vector = CooRTreelib.scaleToSize(rotated90Point, w)
        dotprod_v2_v2 = dot_product(side2Vector, side2Vector)
        ' Moving back half of side 2 places P1 at the middle of the rectangle's first short side.
        Dim halfside2Vector As New Point(-side2Vector.X / 2, -side2Vector.Y / 2)
        originalRectangleCorner = P1 + halfside2Vector
        Dim area(3) As Point
        area(0) = originalRectangleCorner
        area(1) = originalRectangleCorner + side2Vector
        area(2) = P2 + halfside2Vector
        area(3) = area(2) + side2Vector

        ' Standard rectangle setup for test of points (also used in other versions of withinPolygon)
        minX = pictSize.Width - 1 : maxX = 0 : minY = pictSize.Height - 1 : maxY = 0
        For i = 0 To 3
            minX = Math.Min(minX, area(i).X)
            maxX = Math.Max(maxX, area(i).X)
            minY = Math.Min(minY, area(i).Y)
            maxY = Math.Max(maxY, area(i).Y)
        Next i
        ' The bounding box is clipped to the picture, so the returned Rectangle never reaches
        ' outside it.
        If minX < 0 Then minX = 0 ' Cannot be > pitstActualSize.X-1
        If minY < 0 Then minY = 0
        If maxX > pictSize.Width - 1 Then maxX = pictSize.Width - 1 ' "-1" because minX may be 0
        If maxY > pictSize.Height - 1 Then maxY = pictSize.Height - 1

        ' Slices are set only with marker points; setupSlices then sets beingSliced and later
        ' tests use the slices.
        If crackMarkerPoints IsNot Nothing AndAlso crackMarkerPoints.Count > 0 Then
            ' Secondary cracks
            makeSlices()
            setupSlices(crackMarkerPoints, P1, P2, halfside2Vector)
        End If
        Dim ret As New Rectangle(minX, minY, maxX - minX, maxY - minY)
        Return ret
    End Function


    Public Function withinSetupRectangle(x As Integer, y As Integer) As Boolean
        ' Setup rectangle testing
        '
        If Not beingSliced Then
            Dim dotprod_pnt_v1, dotprod_pnt_v2 As Int64

            Dim point As New Point(x, y)
            ' A point is inside when its projection on each side lies between 0 and that side's
            ' squared length. Example: side (10,0), corner (0,0), point (4,3): 40 lies in 0..100.
            Dim pointMinusCorner As Point = point - originalRectangleCorner
            dotprod_pnt_v1 = dot_product(pointMinusCorner, side1Vector)
            If dotprod_pnt_v1 < 0 OrElse dotprod_pnt_v1 > dotprod_v1_v1 Then Return False
            dotprod_pnt_v2 = dot_product(pointMinusCorner, side2Vector)
            If dotprod_pnt_v2 < 0 OrElse dotprod_pnt_v2 > dotprod_v2_v2 Then Return False
            Return True
        Else
            Return isWithinSlicedRectangle(x, y)
        End If
    End Function

    Public Function isWithinSlicedRectangle(x As Integer, y As Integer) As Boolean
        ' Setup rectangle testing
        '
        For i = 0 To slice.Length - 1
            If slice(i).withinSetupRectangle(x, y) Then Return True
        Next i
        Return Nothing
    End Function
    '
    Friend Sub makeSlices()
        If slice(0) Is Nothing Then
            For i = 0 To 2
                slice(i) = New sliceRectangle(Me)
            Next i
        End If
    End Sub

    Public Sub setupSlices(crackPoints As Collection, p1 As Point, p3 As Point, halfSide2Vector As Point)
        ' Crack marker points set (by double click on the crack) to invisible. There are maximum 3 points:
        ' { (enter of crack), (1st marker), (2nd marker) }
        ' Each marker point defines a sliceRectangle. This is slightly fatter than the normal rectangle.
        ' I.e. the slice is large enough to cover the centre of crack.
        '
        ' Crack marker points set (by double click on the crack) to invisible. There are maximum 3 points:
        ' { (enter of crack), (1st marker), (2nd marker) }
        For i = 0 To 2
            slice(i).active = False
        Next i
        If crackPoints.Count > 0 Then
            With slice(0)
                ' Collection indices start at 1; slice 0 runs from P1 to one pixel short of the
                ' first marker.
                .v1Length = geometry.pointDistance(p1, crackPoints(1)) - 1
                .v1 = CooRTreelib.scaleToSize(side1Vector, .v1Length)
                .V1DotV1 = dot_product(.v1, .v1)
                .cornerOfSlice = p1 + halfSide2Vector
                .active = True
            End With
            beingSliced = True
        End If
        '
        If crackPoints.Count > 2 Then
            With slice(1)
                .v1Length = geometry.pointDistance(crackPoints(2), crackPoints(3)) - 1
                .v1 = CooRTreelib.scaleToSize(side1Vector, .v1Length)
                .V1DotV1 = dot_product(.v1, .v1)
                .cornerOfSlice = crackPoints(2) + halfSide2Vector
                .active = True
            End With
            beingSliced = True
        End If
        '
        If crackPoints.Count = 2 Then
            With slice(2)
                .v1Length = geometry.pointDistance(crackPoints(2), p3)
                .v1 = CooRTreelib.scaleToSize(side1Vector, .v1Length)
                .V1DotV1 = dot_product(.v1, .v1)
                .cornerOfSlice = crackPoints(2) + halfSide2Vector
                .active = True
            End With
            beingSliced = True
        End If
    End Sub

    Friend Class sliceRectangle
        ' Rectangle planes dividing primary crack non-shifted preDefinedArea()
        ' setting by setupRectangles(), testing by withinSetupRectangle(). 
        '
        Public my_Withinrect As withinRect ' Master class (withinRect) for the needed slice variables 
        Public active As Boolean = False
        Public v1, v2 As Point
        Public V1DotV1 As Int64
        Public cornerOfSlice As Point ' Cornerpoint
        Public v1Length As Single
        '
        Sub New(_withinrect As withinRect)
            my_Withinrect = _withinrect
        End Sub
        '
        Public Function withinSetupRectangle(x As Integer, y As Integer) As Boolean
            ' Setup rectangle testing
            '
            If Not active Then Return False
            Dim dotprod_pnt_v1 As Int64

            Dim point As New Point(x, y)
            Dim pointMinusCorner As Point = point - cornerOfSlice
            dotprod_pnt_v1 = my_Withinrect.dot_product(pointMinusCorner, v1)
            If dotprod_pnt_v1 < 0 OrElse dotprod_pnt_v1 > V1DotV1 Then Return False
            ' Width uses the owner's side2Vector, so setupRectangles must have set it before this
            ' test.
            Dim dotprod_pnt_v2 As Int64 = my_Withinrect.dot_product(pointMinusCorner, my_Withinrect.side2Vector)
            If dotprod_pnt_v2 < 0 OrElse dotprod_pnt_v2 > my_Withinrect.dotprod_v2_v2 Then Return False
            Return True
        End Function
    End Class
End Class
