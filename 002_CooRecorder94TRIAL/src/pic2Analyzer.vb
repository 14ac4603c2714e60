' Detects tree-ring borders in a bitmap by building one cached gray-value array from it and
' sampling that array. findAndPlaceRingBorders averages a band of parallel lines between two
' points into a gray curve. findWhiteBlackTransitions then marks dark and bright transitions on
' that curve, which are written back into the request as pixel positions and point types.
' findNextHollsteinPoint and findNextCurvePoint instead follow a dark line sideways: they probe
' vertical strips with getVerticalLine and blackAreaCenter, and findNextHollsteinPoint also
' refines with findRingCenter. The gray cache and the maxColIx/maxRowIx limits are module state
' shared by every call. setupGrayImage runs only while no cache exists, so releaseGrayImage must
' be called before a different image is analysed.
Option Strict Off
Option Explicit On
Module pic2Analyzer

    ''' <summary>
    ''' The caller fills x1Pix..y2Pix; analyzeColorCurve fills colorCurve, the border arrays,
    ''' pointType and pointsFound. The border and type arrays are used from index 1 to pointsFound,
    ''' and index 0 stays unset. maxPoint is not written by this module.
    ''' </summary>
    Public Structure scanRingsRequest
        Dim x1Pix As Integer
        Dim y1Pix As Integer
        Dim x2Pix As Integer
        Dim y2Pix As Integer

        ''' <summary>
        ''' One averaged gray byte per sample step, indices 0 to the rounded line length.
        ''' </summary>
        Dim colorCurve() As Byte ' color values along this line

        Dim maxPoint As Integer

        Dim bordersFoundPixX() As Integer
        Dim bordersFoundPixY() As Integer
        Dim pointsFound As Integer

        Dim pointType() As CooRparameters.ePointTypeT

    End Structure


    ''' <summary>
    ''' When nonzero, this replaces the dpi-based window length in findWhiteBlackTransitions; zero
    ''' restores the default.
    ''' </summary>
    Private tunedAutoModeRegionLng As Integer

    ''' <summary>
    ''' Last valid column and row indices. getVerticalLine clips against them, and they are
    ''' refreshed on each findAndPlaceRingBorders call or when the cache is built lazily.
    ''' </summary>
    Private maxColIx As Integer
    Private maxRowIx As Integer

    Private xBound As Integer
    Private yBound As Integer
    Private xWidth As Integer
    Private yHeight As Integer

    Private grayMatrixSetup As Boolean
    ''' <summary>
    ''' Row-major gray image: the pixel (x, y) is at y * xWidth + x, and it is read through
    ''' grayMatrix.
    ''' </summary>
    Private grayValue() As Byte

    ''' <summary>
    ''' Drops the cache so that the next analysis call rebuilds it from the bitmap it is given;
    ''' xWidth and yHeight keep their old values until then.
    ''' </summary>
    Public Sub releaseGrayImage()
        If grayMatrixSetup Then
            ReDim grayValue(0)
            xBound = 0
            yBound = 0
            grayMatrixSetup = False
        End If
    End Sub


    ''' <summary>
    ''' The value is stored unchanged; passing 0 switches back to the dpi-derived window.
    ''' </summary>
    Public Sub tuneAutoMode(ByRef frameLng As Integer)
        tunedAutoModeRegionLng = frameLng
    End Sub

    ''' <summary>
    ''' The limits come from this bitmap, but an existing gray cache is reused as is. Errors are
    ''' reported in a message box, and req may then be partly filled.
    ''' </summary>
    Public Sub findAndPlaceRingBorders(ByVal cBitmap As Bitmap, ByRef req As scanRingsRequest)
        On Error GoTo errHand

        maxColIx = cBitmap.Width - 1
        maxRowIx = cBitmap.Height - 1


        analyzeColorCurve(cBitmap, maxColIx, maxRowIx, req)

ext:
        Exit Sub
errHand:
        MsgBox("error in findAndPlaceRingBorders: " & Err.Description)

    End Sub

    Private Function analyzeColorCurve(ByVal thatBitmap As Bitmap, ByVal maxCol As Integer, ByVal maxRow As Integer, ByRef rq As scanRingsRequest) As Boolean

        On Error GoTo errHand

        Dim segmLng As Integer
        Dim sgrCount As Integer


        If grayMatrixSetup = False Then
            If setupGrayImage(thatBitmap) = False Then
                Exit Function
            End If
        End If


        Dim valX1 As Integer
        Dim valY1 As Integer


        Dim bitCount As Integer
        Dim lng As Integer  ' distance between the points
        Dim m As Integer
        Dim borderMarks() As Byte

        Dim transitionsFound As Integer

        Dim boxXdim As Integer
        Dim halfBoxXdim As Integer
        Dim halfBoxXdimDouble As Single

        Dim tuningInt As Integer

        Dim startXArr() As Integer
        Dim startYArr() As Integer
        Dim deltaXNorm As Single
        Dim deltaYNorm As Single

        Dim deltaXArr() As Integer
        Dim deltaYArr() As Integer
        Dim deltaX As Single
        Dim deltaY As Single
        Dim stepX As Single
        Dim stepY As Single
        Dim posX As Single
        Dim posY As Single
        Dim delTrans As CooRparameters.ePointTypeT


        ' The band width is at least 5. Example: p_autoModePathWidth 20 gives tuningInt 10,
        ' halfBoxXdim 5 and 11 parallel sample lines; a width of 4 still gives 5 lines.
        tuningInt = System.Math.Max(5, CooRparameters.p_autoModePathWidth \ 2)
        halfBoxXdim = tuningInt \ 2
        boxXdim = halfBoxXdim * 2 + 1

        ' Neighbouring sample lines are always 2 pixels apart, whatever the band width.
        halfBoxXdimDouble = 2

        ' These arrays hold one more slot than boxXdim; only the first boxXdim slots are filled
        ' and read.
        ReDim startXArr(halfBoxXdim * 2 + 1)
        ReDim startYArr(halfBoxXdim * 2 + 1)
        Dim halfPas As Integer
        Dim pasIx As Integer

        deltaX = rq.x2Pix - rq.x1Pix
        deltaY = rq.y2Pix - rq.y1Pix

        lng = CInt(Math.Sqrt(deltaX * deltaX + deltaY * deltaY))
        segmLng = lng + 1

        ' (deltaYNorm, -deltaXNorm) is perpendicular to the line, so the start points below spread
        ' sideways. Example: from (100,50) to (200,50) with halfBoxXdim 5, the starts are x = 100
        ' and y = 60, 58, … 40.
        deltaYNorm = deltaY / lng
        deltaXNorm = deltaX / lng

        'setup start point(s) of the scanning rectangle
        For halfPas = -halfBoxXdim To halfBoxXdim
            startXArr(halfPas + halfBoxXdim) = (rq.x1Pix + halfPas * halfBoxXdimDouble * deltaYNorm)
            startYArr(halfPas + halfBoxXdim) = (rq.y1Pix - halfPas * halfBoxXdimDouble * deltaXNorm)
        Next halfPas

        ' Cumulative offsets along the line, rounded to whole pixels; entry 0 is 0 because posX
        ' and posY start at 0. The same offsets later turn mark indices back into image positions.
        ReDim deltaXArr(0 To lng)
        ReDim deltaYArr(0 To lng)

        stepX = deltaX / lng
        stepY = deltaY / lng

        For pasIx = 1 To lng
            posX += stepX
            posY += stepY

            deltaXArr(pasIx) = posX
            deltaYArr(pasIx) = posY

        Next pasIx

        ReDim rq.colorCurve(lng)

        Dim avgGrayAcc As Integer
        Dim validPointsCntVal As Integer

        ' For each step, averages only the samples that fall inside the image; a step with no such
        ' sample leaves 0 in the curve.
        For bitCount = 0 To lng

            avgGrayAcc = 0
            validPointsCntVal = 0

            For pasIx = 0 To boxXdim - 1

                valX1 = (startXArr(pasIx) + deltaXArr(bitCount))
                valY1 = (startYArr(pasIx) + deltaYArr(bitCount))

                If valX1 >= 0 And valY1 >= 0 And _
                    valX1 <= maxCol And valY1 <= maxRow Then
                    avgGrayAcc = avgGrayAcc + grayMatrix(valX1, valY1)
                    validPointsCntVal = validPointsCntVal + 1
                End If


            Next

            If validPointsCntVal > 0 Then
                ' The average is rounded and masked to one byte.
                rq.colorCurve(bitCount) = (avgGrayAcc / validPointsCntVal) And 255
            End If

        Next bitCount


        'find transitions

        ReDim borderMarks(0)

        ' segmLng equals the number of curve entries, lng + 1.
        transitionsFound = pic2Analyzer.findWhiteBlackTransitions(rq.colorCurve, segmLng, CooRparameters.p_lateAndEarlyWood, borderMarks)

        If transitionsFound = 0 Then
            Exit Function
        End If
        ' Sized one larger because the results are stored from index 1.
        ReDim rq.bordersFoundPixX(transitionsFound)
        ReDim rq.bordersFoundPixY(transitionsFound)
        ReDim rq.pointType(transitionsFound)

        ' Marks are turned into positions on the centre line. Mark 2 becomes a season-wood point
        ' and any other mark a standard point.
        For m = 0 To segmLng - 1
            If borderMarks(m) > 0 Then
                sgrCount = sgrCount + 1
                rq.bordersFoundPixX(sgrCount) = rq.x1Pix + deltaXArr(m)
                rq.bordersFoundPixY(sgrCount) = rq.y1Pix + deltaYArr(m)

                If borderMarks(m) = 2 Then
                    rq.pointType(sgrCount) = CooRparameters.ePointTypeT.eSEASONWOODPNT
                Else
                    rq.pointType(sgrCount) = CooRparameters.ePointTypeT.eSTDPNT
                End If
                delTrans = rq.pointType(sgrCount)

            End If
        Next m

        rq.pointsFound = transitionsFound

ext:

        Exit Function
errHand:
        MsgBox("analyzeColorCurve: " & Err.Description)


    End Function


    ''' <summary>
    ''' Returns the number of marks set in r_borderMarks, which is reallocated to arrLng zeros. Mark
    ''' 1 is placed where the curve turns dark against its local level, and mark 2 where it turns
    ''' bright again; mark 2 is recorded only when bothTrans is True. Only indices 0 to arrLng - 7
    ''' can be marked.
    ''' </summary>
    Public Function findWhiteBlackTransitions(ByRef arr() As Byte, ByRef arrLng As Integer, _
    ByRef bothTrans As Boolean, ByRef r_borderMarks() As Byte) As Integer

        ' looks at curve, finds dark areas to find earlyWood
        ' finds bright areas to find lateWood

        ' to simplify: assume that each point comes first the transition entering the early wood
        ' and second the transition entering the late wood

        On Error GoTo errHand

        Dim reducedPathLng As Integer
        Dim regionHght As Integer


        ' Example: a tuned length of 300 gives a window of 300 and a height of 100. Otherwise 2400
        ' dpi gives 600 and 120, and 1200 dpi gives 300, which is raised to 400, and a height of
        ' 80.
        If tunedAutoModeRegionLng <> 0 Then
            reducedPathLng = tunedAutoModeRegionLng
            regionHght = tunedAutoModeRegionLng \ 3
        Else
            reducedPathLng = CInt(CooRparameters.dpivalue / 4)
            If reducedPathLng < 400 Then
                reducedPathLng = 400
            End If

            regionHght = reducedPathLng \ 5

        End If

        Dim bradCurve() As Byte
        ReDim bradCurve(0)
        ' bradCurve is compared element by element with arr, including the look-ahead index ix +
        ' 6, so it must cover the whole curve.
        CooRTreelib.ThresholdRegions(arr, reducedPathLng, regionHght, bradCurve)

        Dim boxLng As Integer
        Dim boxHght As Integer

        Dim ix As Integer
        
        Dim blkIxdeep As Integer
        Dim blkIxShallow As Integer
        Dim wtIxdeep As Integer
        Dim wtIxShallow As Integer

        Dim valueIsThresholded As Boolean
        Dim blkThresV As Integer
        Dim lateWoodThresS As Integer

        ' The sliding sums are: wtIxdeep, 6 curve samples starting at ix; wtIxShallow, the same 6
        ' samples of bradCurve; blkIxdeep and blkIxShallow, the same over 2 samples, with each
        ' bradCurve sample lowered by 3.
        boxLng = 6
        boxHght = 2

        For ix = 0 To boxLng - 1
            wtIxdeep = wtIxdeep + arr(ix)
            wtIxShallow = wtIxShallow + bradCurve(ix)

        Next ix

        For ix = 0 To boxHght - 1
            blkIxdeep = blkIxdeep + arr(ix)
            blkIxShallow = blkIxShallow + (bradCurve(ix) - 3)
        Next ix

        ' If the first 6 samples lie above their level, the scan starts in the bright state and
        ' looks for a dark transition first.
        If wtIxdeep > wtIxShallow Then
            valueIsThresholded = True
        End If


        Dim thrsLowIsLateWood As Boolean
        Dim deltamode As Boolean
        Dim thrsHihgIsLateWood As Boolean
        Dim earlyWoodStartPix As Integer

        ReDim r_borderMarks(arrLng - 1)


        ' thres values for early and late wood regions
        blkThresV = 255 * boxLng

        Dim lastIx As Integer
        ' This leaves room for the look-ahead ix + boxLng, so curves shorter than 7 samples give
        ' 0.
        lastIx = arrLng - boxLng - 1

        For ix = 0 To lastIx

            ' Bright state: switches to dark when the sample drops below its level, either window
            ' sum drops below its level, and more than p_minPixelsEarlyWood samples have passed
            ' since the last bright start. The current sum becomes the darkest value so far.
            If valueIsThresholded And Not deltamode Then
                If arr(ix) < bradCurve(ix) And _
                   (wtIxdeep < wtIxShallow Or blkIxdeep < blkIxShallow) _
                  And ix - earlyWoodStartPix > CooRparameters.p_minPixelsEarlyWood Then

                    valueIsThresholded = False
                    thrsLowIsLateWood = True
                    blkThresV = wtIxdeep

                End If
            ElseIf CooRparameters.p_LateWoodShrink = 1 Then  '1=no shrinkage

                If arr(ix) >= bradCurve(ix) And wtIxdeep >= wtIxShallow Then

                    valueIsThresholded = True
                    thrsHihgIsLateWood = True
                    earlyWoodStartPix = ix


                End If
            ElseIf deltamode Then  'is true as soon as the late wood is found
                If arr(ix) >= bradCurve(ix) And wtIxdeep >= wtIxShallow Then
                    deltamode = False
                End If
            Else
                ' Shrink mode: tracks the darkest window sum and sets the threshold that far
                ' between that sum and the level. Example: darkest 600, level sum 900 and shrink
                ' 0.5 give 750, so the switch needs a sample of at least 125 and a window sum of
                ' at least 750.
                blkThresV = Math.Min(blkThresV, wtIxdeep)
                lateWoodThresS = CInt(blkThresV + CooRparameters.p_LateWoodShrink * (wtIxShallow - blkThresV))

                If arr(ix) >= lateWoodThresS / boxLng And _
                    wtIxdeep >= lateWoodThresS Then
                    valueIsThresholded = True
                    thrsHihgIsLateWood = True
                    deltamode = True
                    earlyWoodStartPix = ix
                End If


            End If

            ' Each sum slides one sample forward: the value at ix is dropped and the value at ix +
            ' width is added.
            wtIxdeep = wtIxdeep - arr(ix) + arr(ix + boxLng)

            blkIxdeep = blkIxdeep - arr(ix) + arr(ix + boxHght)
            wtIxShallow = wtIxShallow - bradCurve(ix) + bradCurve(ix + boxLng)
            blkIxShallow = blkIxShallow - bradCurve(ix) + bradCurve(ix + boxHght)


            ' With bothTrans False, a bright transition is not recorded; its flag stays set until
            ' the next dark transition, which is then recorded as 1 and clears both flags.
            If thrsLowIsLateWood Or (thrsHihgIsLateWood And bothTrans) Then
                r_borderMarks(ix) = IIf(thrsLowIsLateWood, 1, 2)
                thrsLowIsLateWood = False
                thrsHihgIsLateWood = False
                findWhiteBlackTransitions = findWhiteBlackTransitions + 1
            End If

        Next ix

ext:
        Exit Function
' Any error silently returns the count reached so far.
errHand:

    End Function

    ''' <summary>
    ''' Writes arr(0) through arr(lng), so lng is inclusive. Each value goes on its own line of
    ''' dump.tmp in the application folder, which is overwritten.
    ''' </summary>
    Private Sub dumpArray(ByRef arr() As Byte, ByRef lng As Integer)

        On Error GoTo errHand
        Dim h As Integer
        Dim x As Integer

        h = FreeFile()

        FileOpen(h, My.Application.Info.DirectoryPath & "\dump.tmp", OpenMode.Output, , , -1)

        For x = 0 To lng
            PrintLine(h, arr(x))
        Next x
        

        FileClose(h)

ext:
        Exit Sub
errHand:
        MsgBox(Err.Description)
        FileClose(h)
    End Sub

    ''' <summary>
    ''' Fills grayValue with the unweighted mean of R, G and B for each pixel. It accepts 8-bit
    ''' indexed, 24-bit and both 32-bit RGB formats and returns False for any other. Rows are read
    ''' by stride, so any padding at row ends is skipped.
    ''' </summary>
    Public Function setupGrayImage(ByVal thatBitmap As Bitmap) As Boolean

        On Error GoTo errHand

        Dim bitD As Imaging.BitmapData
        Dim bitsLocked As Boolean

        Dim col As Color
        Dim cpalette() As Color
        Dim bytesPerPixel As Integer
        Dim grayTotal As Byte

        Dim red As Integer
        Dim green As Integer
        Dim blue As Integer

        Dim dimRC As Rectangle
        Dim colorOffSet As Integer
        Dim ixForRGsteps As Integer
        Dim ixForBsteps As Integer

        Dim rowIx As Integer
        Dim colIx As Integer
        Dim firstPixOffset As Integer
        Dim bytesInImage As Integer
        Dim lineLng As Integer

        Dim arrXDim As Integer
        Dim arrYDim As Integer

        arrXDim = thatBitmap.Width
        arrYDim = thatBitmap.Height

        bytesPerPixel = 0
        ' The bytes of a pixel are stored as blue, green, red (and alpha), so the offsets are 2
        ' for red, 1 for green and 0 for blue.
        colorOffSet = 2

        ixForRGsteps = 1
        ixForBsteps = 0
        ReDim cpalette(0)

        Select Case thatBitmap.PixelFormat
            Case Imaging.PixelFormat.Format8bppIndexed

                bytesPerPixel = 1
                cpalette = thatBitmap.Palette.Entries

            Case Imaging.PixelFormat.Format24bppRgb
                bytesPerPixel = 3
            Case Imaging.PixelFormat.Format32bppRgb
                bytesPerPixel = 4

            Case Imaging.PixelFormat.Format32bppArgb
                'bytes in memory: blue, green, red, alpha
                bytesPerPixel = 4

            Case Else
                MsgBox("CooRecorder cannot handle this image format for the auto-mode")
                Return False
        End Select

        dimRC = New Rectangle(0, 0, thatBitmap.Width, thatBitmap.Height)

        bitD = thatBitmap.LockBits(dimRC, Imaging.ImageLockMode.ReadOnly, thatBitmap.PixelFormat)
        bitsLocked = True
        ' A negative stride marks bottom-up rows. Jumping to errHand shows a second message,
        ' unlocks the bits and returns False.
        If bitD.Stride < 0 Then
            'access to the file is really complicated in that case and may fail
            MsgBox("Cannot handle this image format")
            GoTo errHand
        End If


        Dim imgPtr As IntPtr = bitD.Scan0

        ' The whole locked buffer, row padding included, is copied once so that pixels are read
        ' from managed memory.
        bytesInImage = bitD.Height * bitD.Stride
        Dim allBytes(bytesInImage - 1) As Byte

        'copy into buffer
        System.Runtime.InteropServices.Marshal.Copy(imgPtr, allBytes, 0, bytesInImage)


        ReDim grayValue(arrYDim * arrXDim - 1)
        lineLng = bitD.Stride

        Dim ptrToRowStart As Integer
        Dim ptrColIx As Integer

        ptrToRowStart = 0

        firstPixOffset = 0

        For rowIx = 0 To arrYDim - 1
            ptrColIx = ptrToRowStart
            For colIx = 0 To arrXDim - 1
                If bytesPerPixel = 1 Then
                    red = allBytes(ptrColIx)
                    col = cpalette(red)
                    red = col.R
                    green = col.G
                    blue = col.B
                Else
                    red = allBytes(ptrColIx + colorOffSet)
                    green = allBytes(ptrColIx + ixForRGsteps)
                    blue = allBytes(ptrColIx + ixForBsteps)
                End If

                ' The mean is rounded to a byte. Example: (10, 20, 31) gives 20.33, which becomes
                ' 20.
                grayTotal = (red + green + blue) / 3
                grayValue(firstPixOffset + colIx) = grayTotal
                ptrColIx = ptrColIx + bytesPerPixel

            Next colIx
            ptrToRowStart = ptrToRowStart + lineLng
            firstPixOffset = firstPixOffset + thatBitmap.Width
        Next rowIx


        ' The sizes and the setup flag are set only after the loop finishes, so a failed setup
        ' leaves grayMatrixSetup False.
        xBound = arrXDim - 1
        yBound = arrYDim - 1
        xWidth = arrXDim
        yHeight = arrYDim

        thatBitmap.UnlockBits(bitD)
        bitsLocked = False

        grayMatrixSetup = True

        Return True

errHand:
        MsgBox("Setup GrayImage: " & vbCrLf & Err.Description)

        ' On failure the bits are unlocked if still locked, and the function returns False by
        ' default.
        If Not thatBitmap Is Nothing And bitsLocked And Not bitD Is Nothing Then thatBitmap.UnlockBits(bitD)


    End Function

    ''' <summary>
    ''' Predicts the next point on a dark line pointDistance to the right. If the column halfway
    ''' along is dark, the line is taken as level. Otherwise the nearest dark areas above and below
    ''' are found in a strip 20 * pointDistance tall, and the one that is still dark at the quarter
    ''' column is chosen. Its offset is doubled to the full distance, and findRingCenter refines the
    ''' result. Returns False when the choice is ambiguous or refinement fails.
    ''' </summary>
    Public Function findNextHollsteinPoint(ByRef thatBitmap As Bitmap, ByVal startX As Integer, ByVal startY As Integer, _
        ByRef newX As Integer, ByRef newY As Integer, ByVal pointDistance As Double) As Boolean

        ' presumptions: startpoint is at leaste (p_sampleDistance/4) wide open to the right
        ' the end point is at least (p_sampleDistance/4) wide open to the left
        '                       if both following conditions are meet:
        ' 1. pixels bewtween (startX+p_sampleDIstance/4) and (endX-p_sampleDistance/4) with 
        '    brightness >175 follow on each other
        ' 2. the border moves only 1 Pixel in y dir from startvalue (endvalues) to the second pixels

        Dim ptrDistance As Integer

        Dim vertDistance As Integer

        Dim halfPtrDist As Integer
        Dim topY As Integer
        Dim pt1 As Point
        Dim pt2 As Point

        Dim shortDistance As Integer

        ptrDistance = CInt(pointDistance)
        halfPtrDist = ptrDistance \ 2

        shortDistance = CInt(ptrDistance / 4)


        If grayMatrixSetup = False Then
            If setupGrayImage(thatBitmap) = False Then
                Exit Function
            End If
            ' The limits are set here only when the cache is built; otherwise the values from
            ' earlier calls are used.
            maxColIx = thatBitmap.Width - 1
            maxRowIx = thatBitmap.Height - 1
        End If

        Dim aLine() As Byte
        Dim yArrAbs As Integer
        Dim yHalfDistAbs As Integer

        Dim bottX As Boolean
        Dim highX As Boolean

        ReDim aLine(0)
        If grayMatrix(startX + halfPtrDist, startY) < 125 Then
            yHalfDistAbs = startY
        Else
            If Not CBool(getVerticalLine(startY, startX + halfPtrDist, 20 * pointDistance, aLine, yArrAbs)) Then
                Exit Function
            Else

                ' topY is the index of startY inside aLine. The upward search runs from just above
                ' it to index 0, and the downward search from just below it to the end. The +2 and
                ' -1 convert the results to absolute rows.
                topY = startY - yArrAbs
                Dim highTrans As Integer
                Dim bottTrans As Integer
                highTrans = blackAreaCenter(aLine, topY - 1, 0) + yArrAbs + 2
                bottTrans = blackAreaCenter(aLine, topY + 1, aLine.Length - 1) + yArrAbs - 1

                ' A blackAreaCenter result of 0 gives exactly yArrAbs + 2, meaning no dark area
                ' above was found.
                If highTrans > yArrAbs + 2 Then
                    ' Probes the quarter column at the row on the straight path toward the
                    ' candidate; shortDistance / halfPtrDist is about one half.
                    highX = grayMatrix(startX + shortDistance, startY - (startY - highTrans) * (shortDistance / halfPtrDist)) < 125
                End If

                If bottTrans > yArrAbs Then
                    'value was above thres
                    bottX = grayMatrix(startX + shortDistance, startY + (bottTrans - startY) * (shortDistance / halfPtrDist)) < 125

                End If

                ' If both probes are dark, or neither is, no candidate can be chosen.
                If bottX = highX Then
                    'two values incompatible - this may happen if there are multiple transitions, e,g, at a knot
                    Exit Function
                Else
                    yHalfDistAbs = IIf(highX = True, highTrans, bottTrans)

                End If
            End If
        End If


        'use differences
        vertDistance = CInt((yHalfDistAbs - startY) * ptrDistance / halfPtrDist)

        pt2 = New Point
        pt2.X = startX + ptrDistance
        pt2.Y = startY + vertDistance

        pt1 = New Point
        If findRingCenter(pt2, pt1, vertDistance) = True Then
            newX = pt1.X
            newY = pt1.Y

            findNextHollsteinPoint = True

        End If

ext:
        Exit Function

    End Function


    ''' <summary>
    ''' Like findNextHollsteinPoint, but the target column newX is given, the probe column sits at
    ''' 3/5 of the way, and the strip is 25 times the distance tall. The predicted row is then
    ''' corrected by the first dark area found from the bottom of a strip at newX. Example: startX
    ''' 100 and newX 150 give a distance of 50, a probe at +30 and a short probe at +15.
    ''' </summary>
    Public Function findNextCurvePoint(ByRef thatBitmap As Bitmap, ByVal startX As Integer, ByVal startY As Integer, _
    ByVal newX As Integer, ByRef newY As Integer, ByRef isDebug As Boolean) As Boolean

        Dim ptrDistance As Integer

        Dim halfPtrDist As Integer
        Dim shortDistance As Integer

        Dim newYPosX As Integer
        Dim yArr() As Byte
        Dim topYRowAbs As Integer


        Dim bottY As Integer
        Dim topY As Integer
        Dim topYRow As Integer

        Dim highX As Boolean
        Dim bottX As Boolean

        Dim getLeft As Boolean

        ptrDistance = newX - startX

        halfPtrDist = ptrDistance * 3 \ 5
        shortDistance = CInt(halfPtrDist / 2)

        getLeft = False

        If grayMatrixSetup = False Then
            If setupGrayImage(thatBitmap) = False Then
                GoTo toend
            End If
            maxColIx = thatBitmap.Width - 1
            maxRowIx = thatBitmap.Height - 1
        End If

        ReDim yArr(0)


        ' A dark probe column keeps startY as the result, with no further correction.
        If grayMatrix(startX + halfPtrDist, startY) < 125 Then
            'center of black line at x position
            newYPosX = startY
        Else
            If CBool(getVerticalLine(startY, startX + halfPtrDist, 25 * (ptrDistance), yArr, topYRowAbs)) = False Then
                Exit Function
            Else
                topY = startY - topYRowAbs
                topYRow = blackAreaCenter(yArr, topY - 1, 0)

                Dim topYPosAbs As Integer

                topYPosAbs = topYRow + topYRowAbs

                ' These frmMain calls run only when getLeft is True. getLeft is copied to isDebug
                ' only on paths that reach toend; Exit Function paths skip that step.
                If getLeft = True And topYRow > 0 Then frmMain.acceptRelDataToSend(startX + halfPtrDist, topYPosAbs, True, -1)

                bottY = blackAreaCenter(yArr, topY + 1, yArr.Length - 1)

                Dim bottRowIxAbs As Integer
                ' The +1 turns the index from the downward search back into an absolute row.
                bottRowIxAbs = bottY + topYRowAbs + 1
                If getLeft = True And bottY > 0 Then frmMain.acceptRelDataToSend(startX + halfPtrDist, bottRowIxAbs, True, -1)


                If topYRow > 0 Then
                    'if a transition was there
                    'get state of gray values one short distance left
                    ' of average of where null & 1 long distances are

                    highX = grayMatrix(startX + shortDistance, startY - (startY - topYPosAbs) * (shortDistance / halfPtrDist)) < 125

                    If getLeft = True Then
                        frmMain.acceptRelDataToSend(startX + shortDistance, startY - (startY - topYPosAbs) * (shortDistance / halfPtrDist), True, -1)
                    End If


                End If


                If bottY > 0 Then
                    'value was below thres
                    bottX = grayMatrix(startX + shortDistance, startY + (bottRowIxAbs - startY) * (shortDistance / halfPtrDist)) < 125

                    If getLeft = True Then
                        frmMain.acceptRelDataToSend(startX + shortDistance, startY + (bottRowIxAbs - startY) * (shortDistance / halfPtrDist), True, -1)
                    End If
                End If

                ' If neither probe is dark, the upper candidate is used when it exists, otherwise
                ' the lower one. With neither candidate the function fails.
                If highX = False And bottX = False Then
                    If topYRow > 0 Then
                        highX = True
                    ElseIf bottY <= 0 Then
                        'both transitions not found
                        Exit Function
                    End If
                End If

                'use differences
                If highX Then
                    ' Example: startY 200, upper row 188, distance 50 and probe 30 give 200 -
                    ' 12*50/30 = 180.
                    newYPosX = startY - ((startY - topYPosAbs) * ptrDistance / halfPtrDist)
                Else
                    newYPosX = startY + ((bottRowIxAbs - startY) * ptrDistance / halfPtrDist)
                End If

                If getVerticalLine(newYPosX, newX, 4 * ptrDistance, yArr, topYRowAbs) = False Then
                    Exit Function
                End If

                ' Searches the final strip from the bottom up. An index of 0 counts as not found,
                ' so the function then fails.
                bottY = blackAreaCenter(yArr, yArr.Length - 1, 0)
                If bottY > 0 Then
                    newYPosX = bottY + topYRowAbs
                Else
                    GoTo toend
                End If

            End If
        End If

        newY = newYPosX

        findNextCurvePoint = True


toend:

        isDebug = getLeft

    End Function

    ''' <summary>
    ''' Copies column x, from yCenter - heightReq/2 to yCenter + heightReq/2 clipped to the image
    ''' rows, into line. topYRow returns the first row copied. Example: yCenter 30 and heightReq 100
    ''' give rows 0 to 80, which is 81 entries. The only failure is x beyond maxColIx.
    ''' </summary>
    Private Function getVerticalLine(ByVal yCenter As Integer, ByVal x As Integer, ByVal heightReq As Integer, _
    ByRef line() As Byte, ByRef topYRow As Integer) As Boolean

        Dim lngHghtV As Integer
        Dim y1 As Integer
        Dim y2 As Integer
        Dim bottomY As Integer ' absolute y value of image
        Dim x1 As Integer


        If x > maxColIx Then
            getVerticalLine = False
            Exit Function
        End If

        'don't read from pixel line which is out of the screen
        y1 = yCenter - heightReq \ 2
        topYRow = System.Math.Max(y1, 0)

        y2 = yCenter + heightReq \ 2

        'note that grayValue() starts with (y=0,x=0), (y=0,x=1)
        bottomY = System.Math.Min(y2, maxRowIx)

        lngHghtV = bottomY - topYRow + 1
        ReDim line(lngHghtV - 1)

        For x1 = 0 To lngHghtV - 1
            line(x1) = grayMatrix(x, topYRow + x1)
        Next x1

        getVerticalLine = True

    End Function

    ''' <summary>
    ''' A run starts at a value below 125 and ends only at a value of 175 or more, so values between
    ''' these do not end it. Example going forward: a start of 10 and a bright value at 16 give
    ''' (10+16-1)\2 = 12. Going backward: 40 and 33 give (40+33+1)\2 = 37. A run that never closes
    ''' returns 0, and so does a run whose centre is at index 0.
    ''' </summary>
    Private Function blackAreaCenter(ByRef line() As Byte, ByVal startIx As Integer, _
                                    ByVal endIx As Integer) As Integer


        'If a area with gray value <125 exists, the center of the area is returned
        'If not 0 is returned
        Dim x As Integer
        Dim step1 As Integer

        Dim darkAreaStart As Integer
        Dim darkAreaVLng As Integer
        Dim areaWasDarkVB As Boolean
        Dim areaEndCompl As Boolean

        step1 = IIf(endIx > startIx, 1, -1)

        For x = startIx To endIx Step step1

            If areaWasDarkVB = False And line(x) < 125 Then
                areaWasDarkVB = True
                darkAreaStart = x
            End If

            If areaWasDarkVB = True And line(x) >= 175 Then
                areaEndCompl = True
                darkAreaVLng = x
                Exit For
            End If

        Next x

        If areaEndCompl Then
            blackAreaCenter = ((darkAreaStart + darkAreaVLng) - step1) \ 2
        Else
            blackAreaCenter = 0
        End If

    End Function


    ''' <summary>
    ''' Searches a box of ±11 columns around pPoint, with a row window shifted against the direction
    ''' of yChange. A local threshold is used for the box. In each column, it looks down for the
    ''' first gap that has dark rows above and below it. It extends a run of columns whose gap
    ''' centres stay within 4 rows, and returns True only if some gap is 1 to 10 rows tall.
    ''' </summary>
    Private Function findRingCenter(ByVal pPoint As Point, ByRef centerPoint As Point, ByVal yChange As Integer) As Boolean

        Dim lowXAbsV As Integer
        Dim highXAbsV As Integer
        Dim lowYAbsV As Integer
        Dim highYAbsV As Integer

        Dim thresV As Integer

        Dim emergResult As Boolean
        Dim highYFound As Boolean

        Dim lowY As Integer
        Dim lowPosY As Integer  'first y value where border found
        Dim highPosY As Integer  'last y value where border found

        Dim yValue As Integer    'gray value at some point
        Dim sgrXIx As Integer

        Dim sgrSearchFin As Boolean
        Dim lowYFound As Boolean


        Dim tmp As Boolean

        Dim pX0 As Integer
        Dim pX0highY As Integer
        Dim pXCenter As Integer


        Const maxX As Integer = 11
        Dim maxHrows As Integer
        Dim maxVrows As Integer

        lowXAbsV = Math.Max(0, pPoint.X - maxX)

        highXAbsV = Math.Min(pPoint.X + maxX, xWidth - 1)

        maxHrows = 0
        highPosY = 0
        lowPosY = 0
        sgrSearchFin = False
        tmp = False


        centerPoint.X = pPoint.X
        centerPoint.Y = pPoint.Y


        ' Example: yChange -100 searches from pPoint.Y - 20 to pPoint.Y + 45.
        If yChange < -80 Then
            lowYAbsV = pPoint.Y - 20
            highYAbsV = pPoint.Y + 45
        ElseIf yChange > 80 Then
            lowYAbsV = pPoint.Y - 45
            highYAbsV = pPoint.Y + 20
        Else
            lowYAbsV = pPoint.Y - 35
            highYAbsV = pPoint.Y + 35
        End If

        lowYAbsV = Math.Max(0, lowYAbsV)
        highYAbsV = Math.Min(yHeight - 1, highYAbsV)


        'get thres to use for square
        thresV = thresHoldOfGrayMatrix(grayValue, lowXAbsV, highXAbsV, lowYAbsV, highYAbsV)

        For sgrXIx = lowXAbsV + 1 To highXAbsV

            'fast version: abort search after line with no transition

            highYFound = False
            emergResult = False
            lowYFound = False
            For lowY = lowYAbsV To highYAbsV

                'compare to that thres defined for square
                yValue = grayMatrix(sgrXIx, lowY)

                If highYFound = False And yValue <= thresV Then
                    'black area: higher gray values found before are OK
                    highYFound = True
                ElseIf highYFound = True And emergResult = False And yValue > thresV Then
                    'not black area: transition from black to other found
                    emergResult = True
                    ' lowPosY is the first bright row after the dark area, and highPosY is the
                    ' first dark row after it.
                    lowPosY = lowY
                ElseIf emergResult = True And lowYFound = False And yValue <= thresV Then
                    'black again: keep level of transition
                    lowYFound = True
                    highPosY = lowY
                    Exit For  'this level has a valid black area
                End If

            Next lowY


            If lowYFound = True Then
                pX0highY = lowPosY + (highPosY - lowPosY) \ 2

                ' The run starts at the first column whose gap centre is dark in the column to its
                ' left. pX0 keeps that column for the final X.
                If tmp = False Then
                    'if no transition was noted for former line
                    If grayMatrix(sgrXIx - 1, pX0highY) <= thresV Then
                        'note sgrXIx as possible new start point
                        tmp = True
                        sgrSearchFin = True
                        pX0 = sgrXIx
                    End If

                ElseIf sgrSearchFin Then


                    ' The run stops if the pixel to the left is more than 20 below the threshold,
                    ' or if the gap centre moves more than 4 rows from the current centre.
                    If grayMatrix(sgrXIx - 1, pX0highY) < thresV - 20 Or (Math.Abs(pX0highY - centerPoint.Y) > 4) Then
                        'square gray points must be darker than...
                        '1. the darkest left point accepted
                        '2. 20 brightness values darker than the darkest point of the ring 
                        Exit For
                    End If

                    'end of ring has now been reached
                End If

                If sgrSearchFin = True Then
                    'set new max breadth
                    maxHrows = sgrXIx

                    pXCenter = highPosY - lowPosY
                    ' The centre moves to the tallest gap seen so far, provided it is at most 10
                    ' rows tall.
                    If pXCenter <= 10 And pXCenter > maxVrows Then
                        maxVrows = pXCenter
                        centerPoint.X = sgrXIx
                        centerPoint.Y = lowPosY + (highPosY - lowPosY) \ 2

                    End If

                End If


            ElseIf sgrSearchFin Or tmp Then
                ' A column without a gap ends the search once a run has started.
                Exit For
            End If

        Next sgrXIx

        If maxVrows > 0 Then
            ' center on x direction
            centerPoint.X = CInt((pX0 + maxHrows) / 2)
            findRingCenter = True
        End If

ext:
        Exit Function
    End Function


    ''' <summary>
    ''' Copies the inclusive rectangle row by row into a flat array and returns the ThresholdRidler
    ''' result for it, capped at 200. Any error returns 127.
    ''' </summary>
    Private Function thresHoldOfGrayMatrix(ByRef grayV() As Byte, ByVal xStart As Integer, _
    ByVal xEnd As Integer, ByVal yStart As Integer, ByVal yEnd As Integer) As Integer

        Dim dimZ As Integer
        Dim multiDimArr() As Byte
        Dim pixIx As Integer
        Dim x As Integer
        Dim y As Integer
        Dim finalThres As Integer

        On Error GoTo errHand


        dimZ = (xEnd - xStart + 1) * (yEnd - yStart + 1)

        ReDim multiDimArr(dimZ - 1)
        pixIx = -1

        For y = yStart To yEnd
            For x = xStart To xEnd
                pixIx = pixIx + 1
                multiDimArr(pixIx) = grayMatrix(x, y)
            Next x
        Next y

        finalThres = CInt(CooRTreelib.ThresholdRidler(multiDimArr, 0, pixIx))

        If finalThres > 200 Then
            'if a region is black, do not accept white values as dividers
            thresHoldOfGrayMatrix = 200
        Else
            thresHoldOfGrayMatrix = finalThres
        End If

ext:
        Exit Function
errHand:
        thresHoldOfGrayMatrix = 127

    End Function


    ''' <summary>
    ''' Any index error returns 255, so reads outside the array count as bright.
    ''' </summary>
    Private Function grayMatrix(ByVal x As Integer, ByVal y As Integer) As Integer
        On Error GoTo errHand

        grayMatrix = grayValue(y * xWidth + x)

ext:

        Exit Function

errHand:
        grayMatrix = 255

    End Function


End Module
