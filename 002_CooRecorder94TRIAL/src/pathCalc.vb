''' <summary>
''' Samples the pixels along a rectangle laid over the image between two points and finds the
''' darkest (late wood) or brightest (other wood types) stretch inside it.
''' colorPathAndExtremePointInfo runs the steps in order: it clears the shared colorPathInfoT, fills
''' spatialColor through getSpatialColorCurve, then sets extremepointIx, minIx, maxIx and
''' pointsForCollection. findColorShadeAroundExtremePoint then reads those fields to pick a subset
''' of steps, marks them in shadeUsed and returns their mean color. getSpatialRectangleCornerPoints
''' turns the same geometry and shadeUsed into corner points of the full rectangle and the picked
''' sub-rectangle.
''' </summary>
Friend Module pathCalc
    ''' <summary>
    ''' Holds one path's geometry and results; the arrays spatialColor and shadeUsed are indexed by
    ''' step along p1 to p2.
    ''' </summary>
    Class colorPathInfoT
        Public p1 As Point
        Public p2 As Point
        Public width As Integer
        ''' <summary>
        ''' One CColor per step, indices 0 to the rounded path length, so a 10-pixel path gives 11
        ''' entries; excluded steps hold disabled entries.
        ''' </summary>
        Public spatialColor() As CColor = {} 'used if we find between 2 masser point
        Public spatialCalibratedColorOrDensity() As Single = {}
        Public meanRectColor As CColor 'always the full rectangle
        Public meanSubRectColor As CColor 'possibly the enhanced rectangle
        ''' <summary>
        ''' Parallel to spatialColor; true where findColorShadeAroundExtremePoint took that step
        ''' into its mean.
        ''' </summary>
        Public shadeUsed() As Boolean = {}
        ''' <summary>
        ''' These indices are -1 after clear and stay -1 for full ring, because
        ''' colorPathAndExtremePointInfo sets them only for other wood types.
        ''' </summary>
        Public extremepointIx As Integer
        Public minIx As Integer
        Public maxIx As Integer
        Public pointsForCollection As Integer
        Public crackMarkerPoints As Collection ' type Point
        ''' <summary>
        ''' Resets indices to -1, pointsForCollection to 0 and empties shadeUsed and spatialColor;
        ''' the other fields keep their values.
        ''' </summary>
        Public Sub clear()
            width = -1
            extremepointIx = -1
            minIx = -1
            maxIx = -1
            pointsForCollection = 0
            ReDim shadeUsed(-1)
            ReDim spatialColor(-1)
        End Sub

    End Class

    ''' <summary>
    ''' Every colorPathAndExtremePointInfo call hands back this same instance, so a new call
    ''' overwrites what an earlier caller holds.
    ''' </summary>
    Dim colorPathInfo As New colorPathInfoT

    ''' <summary>
    ''' Walks the path one pixel step at a time; at each step it averages a strip of widthInPixels
    ''' pixels across the path, stores the result in spatialColor and adds it into the mean of the
    ''' whole rectangle. Returns False for a zero-length path, when every step is excluded, or on
    ''' any error.
    ''' </summary>
    Public Function getSpatialColorCurve(ByRef pathInfo As colorPathInfoT, _
                                         ByVal img As Bitmap, _
                                         ByVal myCICollector As CICollector) As Boolean
        On Error GoTo errorExit
        Dim amin, amax As Integer
        Dim cc As CColor
        Dim ci As Integer
        Dim i, j As Integer
        Dim isCalibrated As Boolean
        Dim p1 As Point, p2 As Point
        Dim sum As Integer
        Dim todo As Integer
        Dim widthInPixels As Integer

        With pathInfo
            p1 = .p1
            p2 = .p2
            widthInPixels = .width
        End With

        Dim isLateWood As Boolean = (myCICollector.woodType = CooRparameters.seasonWoodTypeT.eLATEWOOD)
        ' Stored in an Integer, so the distance is rounded; paths shorter than half a pixel count
        ' as zero length.
        todo = pointDistance(p1, p2)
        If todo = 0 Then
            Return (False)
        End If
        ReDim pathInfo.spatialColor(todo)
        Dim colorData(todo) As Single
        Dim xo, yo, xp, yp As Single
        xo = p1.X
        yo = p1.Y
        xp = p2.X
        yp = p2.Y
        Dim dx As Single = xp - xo
        Dim dy As Single = yp - yo
        Dim clen As Single = pointDistance(p1, p2)
        Dim dxu, dyu, dxv, dyv As Single
        ' u is the unit vector along the path and v the unit vector at right angles to it, (-dy,
        ' dx) divided by the length.
        dxu = dx / clen
        dyu = dy / clen
        dxv = -1 * dy / clen
        dyv = dx / clen

        ' Moves the start half the width back along v, so sampling j = 0 to width - 1 covers a
        ' strip centred on the path line.
        Dim xb As Single = xo - (widthInPixels / 2.0) * dxv
        Dim yb As Single = yo - (widthInPixels / 2.0) * dyv
        Dim px As Integer
        Dim py As Integer
        Dim xi As Single
        Dim yi As Single
        Dim sumColor As Double
        Dim sumCalibratedColorOrDensity As Double
        Dim sumLinColor As Double
        Dim numColor As Integer
        cc = Nothing
        amin = -1
        isCalibrated = calibrationLookup._calibrationHolder(myCICollector.colorIx)
        ' Example: p1 = (0,0), p2 = (10,0), width 4 gives u = (1,0), v = (0,1), start (0,-2); step
        ' 3 samples y = -2 to 1 at x = 3, and the rows with y below zero are skipped by the bounds
        ' test.
        For ci = 0 To todo
            xi = xb + ci * dxu
            yi = yb + ci * dyu
            ' The slice test uses the point on the path line itself, not the strip edge, so crack
            ' markers are compared against the centre line.
            px = xi + (widthInPixels / 2.0) * dxv
            py = yi + (widthInPixels / 2.0) * dyv
            If includeThisSlice(pathInfo, px, py) Then
                sum = 0 ' How many pixels did we find
                amax = 0
                amin = 0
                j = 0
                ' A new 256-bin histogram per slice; createMeanColorAsUsed turns it into that
                ' slice's color.
                Dim colorvalues(255) As Integer
                For j = 0 To widthInPixels - 1
                    px = xi + j * dxv
                    py = yi + j * dyv
                    ' Pixels outside the bitmap are left out, so sum counts only in-image pixels
                    ' and edge slices average fewer values.
                    If py < img.Height And px < img.Width And py >= 0 And px >= 0 Then
                        'avoid boundaries
                        Dim c As Byte = getPixelColor(img, calibrationLookup.colorCode(myCICollector.colorIx), px, py)
                        colorvalues(c) = colorvalues(c) + 1
                        sum = sum + 1
                    End If
                Next j
                cc = New CColor(myCICollector.colorIx)
                cc.enabled = True
                cc.createMeanColorAsUsed(myCICollector, colorvalues, 0, 255)
                sumColor = sumColor + cc.origColor
                numColor = numColor + 1
                sumLinColor = sumLinColor + cc.LinColor
                sumCalibratedColorOrDensity = sumCalibratedColorOrDensity + cc.calibratedColor
                pathInfo.spatialColor(ci) = cc
            Else
                ' Excluded slices get 255 for late wood and 0 otherwise, the value furthest from
                ' what extremePointIndex looks for, so they can't win its per-pixel comparison.
                cc = New CColor(myCICollector.colorIx)
                cc.enabled = False
                If isLateWood Then
                    cc.origColor = 255
                Else
                    cc.origColor = 0
                End If
                pathInfo.spatialColor(ci) = cc
            End If
        Next ci
        ' The rectangle mean covers only included slices; calibratedColor is set only when a
        ' calibration exists for this color index.
        If numColor > 0 Then
            Dim meanColor As Double = sumColor / numColor
            Dim meanLinColor As Double = sumLinColor / numColor
            pathInfo.meanRectColor = New CColor(myCICollector.colorIx, meanColor)
            pathInfo.meanRectColor.LinColor = meanLinColor
            If isCalibrated Then
                pathInfo.meanRectColor.calibratedColor = sumCalibratedColorOrDensity / numColor
            End If
            Return (True)
        Else
            Return (False)
        End If
        Exit Function
errorExit:
        Return (False)
    End Function
    ''' <summary>
    ''' True when P is no further than the P1 to P2 length from both ends, a lens-shaped area; with
    ''' P1 = (0,0), P2 = (10,0), P = (5,8) both distances are about 9.4, so it returns True.
    ''' </summary>
    Public Function P_isBetweenP1P2(ByVal P As Point, ByVal P1 As Point, ByVal P2 As Point) As Boolean
        Dim L As Single = pointDistance(P1, P2)
        Return ((pointDistance(P, P1) <= L) And (pointDistance(P, P2) <= L))
    End Function

    ''' <summary>
    ''' Decides whether a step lies in a part of the path the crack markers leave in use: without
    ''' markers every step counts, otherwise only the areas tested below do.
    ''' </summary>
    Public Function includeThisSlice(ByRef pathInfo As colorPathInfoT, _
                                     ByVal x As Integer, ByVal y As Integer) _
                                     As Boolean
        Dim p() As Point = {New Point(x, y)}

        Dim m1, m2, m3 As Point
        With pathInfo
            ' With one marker only p1 to m1 counts; with two, p1 to m1 and m2 to p2; with more, p1
            ' to m1 and m1 to m2.
            If .crackMarkerPoints Is Nothing OrElse .crackMarkerPoints.Count = 0 Then
                Return (True)
            End If
            ' Collection items are numbered from 1, so Item(1) is the first marker.
            If .crackMarkerPoints.Count > 0 Then m1 = .crackMarkerPoints.Item(1)
            If .crackMarkerPoints.Count > 1 Then
                m2 = .crackMarkerPoints.Item(2)
            End If
            If .crackMarkerPoints.Count > 2 Then m3 = .crackMarkerPoints.Item(3)
            If (.crackMarkerPoints.Count > 0) AndAlso _
                P_isBetweenP1P2(p(0), .p1, m1) Then Return (True)
            If (.crackMarkerPoints.Count = 2) AndAlso _
                P_isBetweenP1P2(p(0), m2, .p2) Then Return (True)
            If (.crackMarkerPoints.Count > 2) AndAlso _
                P_isBetweenP1P2(p(0), m1, m2) Then Return (True)
        End With
        Return (False)
    End Function

    ''' <summary>
    ''' Fills cornerPoints(0..3) with the sampled rectangle and, when shadeUsed has a run of true
    ''' entries, cornerPoints(4..7) with the sub-rectangle of that run. The caller must pass an
    ''' array of at least 8 elements when a run can exist, else at least 4.
    ''' </summary>
    Public Function getSpatialRectangleCornerPoints(ByVal img As Bitmap, _
                                                    ByVal p1 As Point, _
                                                    ByVal p2 As Point, _
                                                    ByVal colorPath As colorPathInfoT, _
                                                    ByRef cornerPoints() As Point) _
                                                    As Boolean

        Dim todo As Single = pointDistance(p1, p2)
        Dim xb As Single
        Dim yb As Single
        Dim xe As Single
        Dim ye As Single
        Dim i As Integer
        If todo = 0 Then Return (False)
        xb = p1.X
        yb = p1.Y
        xe = p2.X
        ye = p2.Y

        Dim dx, dy As Single
        Dim elen As Single
        dx = xe - xb
        dy = ye - yb
        elen = todo
        Dim ddxu As Single = dx / elen
        Dim ddyu As Single = dy / elen

        ' The rectangle length comes from the number of samples, not from p1 to p2, so it matches
        ' what getSpatialColorCurve stored.
        Dim ddxlen As Single = ddxu * colorPath.spatialColor.Length
        Dim ddylen As Single = ddyu * colorPath.spatialColor.Length
        '**
        ' For the line to be corrected
        '**
        Dim dxet As Single = (-1 * dy / elen)
        Dim dyet As Single = (dx / elen)
        Dim dxed As Single = dxet * colorPath.width
        Dim dyed As Single = dyet * colorPath.width

        '**
        ' calculate the corner points
        '**
        Dim xbb As Single = xb - (colorPath.width / 2.0) * dxet
        Dim ybb As Single = yb - (colorPath.width / 2.0) * dyet

        ' Order: start edge, far end on the same edge, far end on the opposite edge, back to the
        ' start on the opposite edge.
        cornerPoints(0) = newPoint(img.Width, img.Height, xbb, ybb)
        cornerPoints(1) = newPoint(img.Width, img.Height, xbb + ddxlen, ybb + ddylen)
        cornerPoints(2) = newPoint(img.Width, img.Height, cornerPoints(1).X + dxed, cornerPoints(1).Y + dyed)
        cornerPoints(3) = newPoint(img.Width, img.Height, cornerPoints(2).X - ddxlen, cornerPoints(2).Y - ddylen)

        Dim b1 As Integer = -1
        Dim e1 As Integer = -1
        ' b1 is the first used step and e1 the last one of the run that starts there; later runs
        ' are ignored.
        For i = 0 To colorPath.shadeUsed.Length - 1
            If colorPath.shadeUsed(i) Then
                b1 = i
                Exit For
            End If
        Next i
        For i = Math.Max(b1, 0) To colorPath.shadeUsed.Length - 1
            If Not colorPath.shadeUsed(i) Then
                Exit For
            End If
            e1 = i
        Next i
        ' Example: 11 entries with steps 3 to 6 used and len0 about 11 give len1 = 3 and len2 = 6,
        ' so the sub-rectangle starts 3 and ends 6 pixels along the edge.
        If (b1 >= 0 And e1 >= 0) Then
            Dim len0 As Double = pointDistance(cornerPoints(0), cornerPoints(1))
            Dim len1 As Double = b1 / colorPath.shadeUsed.Length * len0
            Dim len2 As Double = e1 / colorPath.shadeUsed.Length * len0
            cornerPoints(4) = newPoint(img.Width, img.Height, xbb + len1 * ddxu, ybb + len1 * ddyu)
            cornerPoints(5) = newPoint(img.Width, img.Height, xbb + len2 * ddxu, ybb + len2 * ddyu)
            cornerPoints(6) = newPoint(img.Width, img.Height, cornerPoints(5).X + dxed, cornerPoints(5).Y + dyed)
            cornerPoints(7) = newPoint(img.Width, img.Height, cornerPoints(4).X + dxed, cornerPoints(4).Y + dyed)
        End If
        Return (True)
    End Function

    ''' <summary>
    ''' Converts to integer coordinates with the usual VB rounding, which sends halves to the even
    ''' neighbour.
    ''' </summary>
    Private Function newPoint(ByVal w As Integer, ByVal h As Integer, _
                              ByVal x As Single, ByVal y As Single) _
                              As Point
        Dim w2 As Integer = x
        Dim h2 As Integer = y
        Return (New Point(w2, h2))
    End Function

    ''' <summary>
    ''' Finds the index of the darkest (late wood) or brightest step: first the frameLng-long window
    ''' with the most extreme mean of enabled entries, then the single most extreme entry inside
    ''' that window.
    ''' </summary>
    Private Function extremePointIndex(ByVal forLateWood As Boolean, _
                                       ByVal shade() As CColor, _
                                       ByVal frameLng As Integer) _
                                        As Integer


        If shade.Length = 1 Then Return (shade(0).origColor)
        ' A window longer than the curve is cut down to the curve length, giving one window.
        If frameLng > shade.Length Then
            frameLng = shade.Length
        End If
        Dim extremeIndex As Integer = 0
        Dim i As Integer
        Dim k As Integer
        Dim sum As Integer
        Dim sumCounter As Integer
        Dim i1 As Integer
        Dim i2 As Integer
        Dim extremesum As Integer = 0
        i2 = shade.Length - 1
        If forLateWood Then
            extremesum = 999999
        Else
            extremesum = -1
        End If
        ' Example with frameLng 2, late wood and colors 100, 60, 40, 90: window means are 80, 50
        ' and 65, so the window at 1 wins.
        For i = 0 To shade.Length - frameLng
            sum = 0
            sumCounter = 0

            For k = 0 To frameLng - 1
                If (shade(i + k) IsNot Nothing) AndAlso shade(i + k).enabled Then
                    sum += shade(i + k).origColor
                    sumCounter += 1
                End If
            Next k
            ' Integer assignment rounds the mean; windows with no enabled entry are skipped below.
            If sumCounter > 0 Then
                sum = sum / sumCounter
            End If
            ' Strict comparison keeps the first window on ties.
            If sumCounter > 0 AndAlso ((forLateWood And sum < extremesum) Or _
               (Not forLateWood And sum > extremesum)) Then
                extremesum = sum
                extremeIndex = i
            End If
        Next i

        ' Continuing the example, inside window 1 to 2 the value 40 beats 60, so index 2 is
        ' returned.
        i1 = extremeIndex
        i2 = extremeIndex + frameLng - 1
        Dim besti As Integer = extremeIndex
        For i = i1 To i2
            If (forLateWood And shade(i).origColor < shade(besti).origColor) Or _
                (Not forLateWood And shade(i).origColor > shade(besti).origColor) Then
                besti = i
            End If
        Next
        Return besti
    End Function

    ''' <summary>
    ''' Counts the unbroken run of steps around the extreme point that lie on the same side of a
    ''' threshold as late or early wood, and returns the run's ends in minIx and maxIx.
    ''' </summary>
    Private Function pointsForCollectionAroundExtremePoint(ByVal shade() As CColor, _
                                                     ByVal extremePointIx As Integer, _
                                                     ByVal myCICollector As CICollector, _
                                                     ByRef minIx As Integer, _
                                                     ByRef maxIx As Integer) _
                                                     As Integer
        ' find length of shade around extreme point oithAverage brightness (vil vare negativ)
        On Error GoTo errorExit
        Dim i As Integer

        Dim len As Integer = shade.Length
        Dim use As Integer = len
        Dim extremePointBrightness As Integer
        Dim count As Integer = 0
        Dim isLateWood As Boolean = (myCICollector.woodType = CooRparameters.seasonWoodTypeT.eLATEWOOD)

        With myCICollector
            ' The threshold comes from the whole curve, not just the neighbourhood of the extreme
            ' point.
            extremePointBrightness = ThresholdRidler(shade, 0, len - 1)
        End With
        count = 1
        minIx = extremePointIx
        maxIx = extremePointIx
        ' Walks left until the first step on the other side of the threshold; late wood keeps
        ' values at or below it, other types keep values above it. Example: 120, 80, 50, 70, 110,
        ' extreme 2, threshold 90 gives count 3, minIx 1, maxIx 3.
        For i = extremePointIx - 1 To 0 Step -1
            If (isLateWood And shade(i).origColor <= extremePointBrightness) _
                Or (Not isLateWood And shade(i).origColor > extremePointBrightness) Then
                count += 1
                minIx = i
            Else
                Exit For
            End If
        Next i
        For i = extremePointIx + 1 To shade.Length - 1
            If (isLateWood And shade(i).origColor <= extremePointBrightness) _
                Or (Not isLateWood And shade(i).origColor > extremePointBrightness) Then
                count += 1
                maxIx = i
            Else
                Exit For
            End If
        Next i
        Return (count)
' On any error, such as an index out of range, the run counts as just the extreme point.
errorExit:
        Return (1)
    End Function

    ''' <summary>
    ''' Picks about usePercent of the run found earlier, growing outwards from the extreme point,
    ''' records the picks in shadeUsed and returns their mean color. For full ring it returns the
    ''' whole-rectangle mean instead. colorPathAndExtremePointInfo must have filled pathInfo first.
    ''' </summary>
    Public Function findColorShadeAroundExtremePoint(ByVal myCICollector As CICollector, _
                                                     ByVal pathInfo As colorPathInfoT) _
                                                     As CColor

        'Find out how many pixels pointsToSearch(0) << pointsTosearch(1).. to collect around extremePoint
        'Fetch the score values for the color shade. if masserPoints are used. In that case the masserPoints
        'divides the shade into maximum three subareas

        Dim usedPoints As Integer
        Dim collectedPoints As Integer = 0
        Dim wrkcolor As New CColor(myCICollector.colorIx)
        With pathInfo
            usedPoints = .spatialColor.Length
            'check if calling myCICollector has been used for processing different
            'wood types. If so, then a recalibration is necessary as enable means may change
            'from one wood type to the other
            If (.shadeUsed Is Nothing) OrElse _
                (.shadeUsed.Length <> .spatialColor.Length) Then
                ReDim .shadeUsed(.spatialColor.Length - 1)
            End If

            '**
            ' For full ring we just use the colores in the frame and calculate
            ' the meanColor for the frame
            '**
            If myCICollector.woodType = CooRparameters.seasonWoodTypeT.eFULLRING Then
                For i As Integer = 0 To .shadeUsed.Length - 1
                    .shadeUsed(i) = True
                Next
                .meanSubRectColor = .meanRectColor
                Return (.meanRectColor)
            End If

            For i As Integer = 0 To .shadeUsed.Length - 1
                .shadeUsed(i) = False
            Next
            Dim center As Integer = .extremepointIx
            Dim pb, pointsUpToTheLeft, pointsUpToTheRight, pointsToSearch As Integer
            pb = .extremepointIx
            pointsUpToTheLeft = .extremepointIx - .minIx
            pointsUpToTheRight = .maxIx - .extremepointIx
            Dim isLateWood As Boolean = (myCICollector.woodType = CooRparameters.seasonWoodTypeT.eLATEWOOD)
            Dim isEarlyWood As Boolean = (myCICollector.woodType = CooRparameters.seasonWoodTypeT.eEARLYWOOD)
            Dim isFullRing As Boolean = (myCICollector.woodType = CooRparameters.seasonWoodTypeT.eFULLRING)
            ' At least one point; with usePercent at most 100 this never exceeds the run length,
            ' which keeps the growth inside minIx to maxIx.
            pointsToSearch = Math.Max(CInt(.pointsForCollection * myCICollector.usePercent / 100), 1)
            '**
            ' Collect the pixels around the extremepoint
            '**
            Dim itemsInColorvalue(255) As Integer 'for sorting puropses
            .shadeUsed(.extremepointIx) = True
            collectedPoints = 1
            itemsInColorvalue(.spatialColor(.extremepointIx).origColor) += 1
            Dim totalColorValue As Double = .spatialColor(.extremepointIx).calibratedColor
            ' Each pass takes the next step left or right of what has been collected so far.
            Do While (collectedPoints < pointsToSearch)
                ' Takes the left step when nothing is left on the right, or when the left
                ' candidate is more extreme (darker for late wood, brighter for early wood); ties
                ' go right. Example, late wood with 80 on the left and 70 on the right: the right
                ' step is taken.
                If pointsUpToTheRight = 0 OrElse _
                    (pointsUpToTheLeft > 0 AndAlso _
                     (isLateWood And (.spatialColor(center - 1).origColor < .spatialColor(pb + 1).origColor) Or isEarlyWood And (.spatialColor(center - 1).origColor > .spatialColor(pb + 1).origColor))) Then
                    center -= 1
                    itemsInColorvalue(.spatialColor(center).origColor) += 1
                    .shadeUsed(center) = True
                    pointsUpToTheLeft -= 1
                    totalColorValue += .spatialColor(center).calibratedColor
                Else
                    pb += 1
                    itemsInColorvalue(.spatialColor(pb).origColor) += 1
                    .shadeUsed(pb) = True
                    pointsUpToTheRight -= 1
                    totalColorValue += .spatialColor(pb).calibratedColor
                End If
                collectedPoints += 1
            Loop
            ' The mean is built from the histogram of collected origColor values, not from their
            ' calibrated values.
            wrkcolor.createMeanColorAsUsed(myCICollector, itemsInColorvalue, 0, 255)
        End With
        Return (wrkcolor)
    End Function

    ''' <summary>
    ''' Fills the shared path record for one measurement: geometry, sampled curve, and, for wood
    ''' types other than full ring, the extreme point with its surrounding run. Returns False when
    ''' sampling fails.
    ''' </summary>
    Public Function colorPathAndExtremePointInfo(ByRef pathInfo As colorPathInfoT, ByVal img As Bitmap, ByVal p1 As Point, ByVal p2 As Point, ByVal width As Integer, _
                                       ByRef creackMarkerPoints As Collection, _
                                       ByVal myCICollector As CICollector) As Boolean

        ' pathInfo now refers to the shared module instance, so clear wipes its previous contents.
        pathInfo = colorPathInfo
        pathInfo.clear()
        With pathInfo
            .p1 = p1
            .p2 = p2
            .width = width
            .crackMarkerPoints = creackMarkerPoints
            ' Samples frmMain.thisBitmap, not the img argument.
            If Not getSpatialColorCurve(pathInfo, frmMain.thisBitmap, myCICollector) Then
                Return (False)
            End If
            If myCICollector.woodType <> CooRparameters.seasonWoodTypeT.eFULLRING Then
                ' A frame of 2 means the extreme is first searched as the most extreme pair of
                ' neighbouring steps.
                .extremepointIx = extremePointIndex(myCICollector.woodType = CooRparameters.seasonWoodTypeT.eLATEWOOD, .spatialColor, 2)
                .pointsForCollection = pointsForCollectionAroundExtremePoint(.spatialColor, .extremepointIx, myCICollector, .minIx, .maxIx)
            End If
        End With
        Return (True)
    End Function

End Module
