Module syrenia
    ''' <summary>
    ''' Maximum side in pixels of one image slice: libgdiplus (cairo) draws no bitmap side of 32767
    ''' pixels or more.
    ''' </summary>
    Private Const MAXBUF As Integer = 32766
    ''' <summary>
    ''' Shared by every imgSlice and read by their properties. It must be set before any slice
    ''' rectangle is computed; syreniaDrawBIGImage does this.
    ''' </summary>
    Private source As _source

    ''' <summary>
    ''' The requested source rectangle reduced to the slicing axis: X/Width when tooWideImg, else
    ''' Y/Height.
    ''' </summary>
    Public Class _source

        Public srcRec As Rectangle
        Public tooWideImg As Boolean

        Public Sub New(ByVal _tooWide As Boolean)
            tooWideImg = _tooWide
        End Sub
        Public Sub setup(ByVal _srcRec As Rectangle)
            srcRec = _srcRec
        End Sub

        Public Function offset() As Integer
            Return IIf(tooWideImg, srcRec.X, srcRec.Y)
        End Function
        Public Function length() As Integer
            Return IIf(tooWideImg, srcRec.Width, srcRec.Height)
        End Function

        ''' <summary>
        ''' Inclusive last pixel. Example: X = 100 and Width = 50 end at 149.
        ''' </summary>
        Public Function dataEndsAt() As Integer
            Return offset() + length() - 1
        End Function

    End Class
    ''' <summary>
    ''' One slice owns one bitmap covering image pixels sliceStartsAtSrc to sliceEndsAtSrc, both
    ''' inclusive, along the slicing axis. Across that axis it spans the whole image.
    ''' </summary>
    Public Class imgSlice
        ' the source rectangle in an array of sliced images
        Public tooWideImg As Boolean
        Public sliceBitmap As Bitmap ' |the bitmap for this slice
        Public sliceOwnRect As Rectangle
        Public sliceStartsAtSrc As Integer
        Public sliceEndsAtSrc As Integer
        Public dataToCopy As Boolean
        ' sliceRect = rectangle, valid only for data inside the slice. = blt SOURCE
        Public sliceRect As Rectangle
        ' destRect = destination of sliceRect when BLT to destination.
        Public destRect As Rectangle

        Public Function sliceLength() As Integer
            If tooWideImg Then
                Return sliceOwnRect.Width
            Else
                Return sliceOwnRect.Height
            End If
        End Function
        ''' <summary>
        ''' Setting the length also copies the full cross-axis size of the source rectangle.
        ''' </summary>
        Public Property sliceRectLength() As Integer
            Get
                Return IIf(tooWideImg, sliceRect.Width, sliceRect.Height)
            End Get
            Set(ByVal value As Integer)
                If tooWideImg Then
                    sliceRect.Width = value
                    sliceRect.Height = source.srcRec.Height
                Else
                    sliceRect.Height = value
                    sliceRect.Width = source.srcRec.Width
                End If
            End Set
        End Property
        Public Property sliceRect_Offset() As Integer
            Get
                Return IIf(tooWideImg, sliceRect.X, sliceRect.Y)
            End Get
            Set(ByVal value As Integer)
                If tooWideImg Then
                    sliceRect.X = value
                Else
                    sliceRect.Y = value
                End If
            End Set
        End Property

        Public ReadOnly Property sourceBeginsBeforeSlice() As Boolean
            Get
                Return source.offset() <= sliceStartsAtSrc And source.dataEndsAt() > sliceStartsAtSrc
            End Get
        End Property
        Public ReadOnly Property sourceBeginsWithinSlice() As Boolean
            Get
                Return source.offset() >= sliceStartsAtSrc And source.offset() < sliceEndsAtSrc
            End Get
        End Property
        Public ReadOnly Property sourceEndsWithinSlice() As Boolean
            Get
                Return source.dataEndsAt() > sliceStartsAtSrc And source.dataEndsAt() <= sliceEndsAtSrc
            End Get
        End Property
        Public ReadOnly Property sourceEndsAfterSlice() As Boolean
            Get
                Return source.dataEndsAt() > sliceEndsAtSrc
            End Get
        End Property

        ''' <summary>
        ''' True when the source starts or ends inside the slice, or covers it completely.
        ''' </summary>
        Public ReadOnly Property dataWithinSlice() As Boolean
            Get
                If Not (sourceBeginsWithinSlice Or sourceEndsWithinSlice) Then
                    If Not (sourceBeginsBeforeSlice And sourceEndsAfterSlice) Then
                        Return False
                    End If
                End If
                Return True
            End Get
        End Property
        ''' <summary>
        ''' Converts the source rectangle to slice-local coordinates along the slicing axis; the
        ''' cross axis keeps image coordinates. Example with slices of 32766: a source at X = 30000,
        ''' Width = 5000 gives slice 0 offset 30000 and length 32766 - 30000 = 2766.
        ''' </summary>
        Public Function setupSliceSourceRectangle() As Boolean
            If dataWithinSlice Then
                sliceRect = source.srcRec
                ' Checked first, so a source starting exactly at the slice start takes offset 0.
                If sourceBeginsBeforeSlice Then
                    sliceRect_Offset = 0
                ElseIf sourceBeginsWithinSlice Then
                    sliceRect_Offset = source.offset() - sliceStartsAtSrc
                End If

                If sourceEndsWithinSlice Then
                    sliceRectLength = source.dataEndsAt() - Math.Max(source.offset(), sliceStartsAtSrc)
                ElseIf sourceEndsAfterSlice Then
                    sliceRectLength = sliceEndsAtSrc - sliceStartsAtSrc + 1 - sliceRect_Offset
                Else
                    MsgBox("Error in setupSliceSourceRectangle")
                End If
            Else
                ' Slices without data get length 0 and are skipped when drawing.
                sliceRectLength = 0
            End If
        End Function

        ''' <summary>
        ''' Clearing sliceBitmap makes a second call do nothing.
        ''' </summary>
        Public Sub release()
            ' releases the bitmap
            If sliceBitmap IsNot Nothing Then
                sliceBitmap.Dispose()
                sliceBitmap = Nothing
            End If
        End Sub

    End Class
    Dim cancelled As Boolean = False

    Private Function getBitmapSegment(ByVal aBitmap As Bitmap, ByVal x As Integer, ByVal y As Integer) As Bitmap
        Dim ret As Rectangle
        Return getBitmapSegment(aBitmap, x, y, ret)
    End Function
    ''' <summary>
    ''' The caller owns the returned bitmap and must release it with Dispose. rectInImg
    ''' receives the covered rectangle in image coordinates.
    ''' </summary>
    Private Function getBitmapSegment(ByVal aBitmap As Bitmap, ByVal x As Integer, ByVal y As Integer, ByRef rectInImg As Rectangle) As Bitmap
        ' returns a bitmap of a portion of at most MAXBUF x MAXBUF pixels
        ' of the bitmap (or whatever is left at the end of the bitmap)
        Dim newBitMap As Bitmap
        Dim cx, cy As Integer

        ' When the whole bitmap fits, it is copied whole.
        If x = 0 And y = 0 And aBitmap.Width <= MAXBUF And aBitmap.Height <= MAXBUF Then
            rectInImg.Size = aBitmap.Size
            rectInImg.X = x
            rectInImg.Y = y

            Return aBitmap.Clone
        Else
            ' copies the portion into a new bitmap first
            cx = Math.Min(MAXBUF, aBitmap.Width - x)
            cy = Math.Min(MAXBUF, aBitmap.Height - y)

            ' Clone copies the pixels directly: no Graphics can draw from a source this large.
            newBitMap = aBitmap.Clone(New Rectangle(x, y, cx, cy), aBitmap.PixelFormat)
            rectInImg.Size = newBitMap.Size
            rectInImg.X = x
            rectInImg.Y = y
            Return newBitMap
        End If
    End Function

    Public Function syreniaDrawImage(ByVal reset As Boolean, _
                                   ByVal g As Graphics, _
                                   ByVal thisBitmap As Bitmap, _
                                   ByVal destRect As Rectangle, _
                                   ByVal srcRect As Rectangle, _
                                   ByVal unitType As GraphicsUnit) As Boolean

        ' draws the srcRect portion of the image stretched into destRect.
        ' Images larger than MAXBUF in any direction are drawn by syreniaDrawBIGImage.
        ' Use reset to clear the cancel flag and to release the big-image slices.
        ' unitType is not used.

        On Error GoTo terr

        ' Reset releases all big-image slices and clears cancelled. It
        ' draws nothing and returns False.
        If reset Then
            syreniaDrawBIGImage(reset, g, thisBitmap, destRect, srcRect, unitType)
            cancelled = False
            Exit Function
        End If

        ' After the user cancels an error message, drawing is skipped until reset.
        If cancelled Or thisBitmap Is Nothing Then
            Return False
        End If

        If thisBitmap.Width > MAXBUF Or thisBitmap.Height > MAXBUF Then
            Return syreniaDrawBIGImage(reset, g, thisBitmap, destRect, srcRect, unitType)
        End If

        ' NearestNeighbor drops eliminated rows and columns instead of blending them.
        g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        g.DrawImage(thisBitmap, destRect, srcRect, GraphicsUnit.Pixel)

        Return True
terr:
        MsgBox("An error occurred in SyreniaDrawImage:" & vbCrLf & Err.Description)
    End Function
    Public Function sliceImageInto_Bitmaps(ByRef img As Bitmap, ByVal tooWide As Boolean) As imgSlice()
        Dim imgSize As Integer
        Dim numSlices As Integer
        Dim sliceArr() As imgSlice
        Dim ix As Integer
        imgSize = Math.Max(img.Width, img.Height)
        ' The Double is rounded into the Integer. Example: 70000 / 32766 + 0.5 = 2.64 gives 3
        ' slices.
        numSlices = imgSize / MAXBUF + 0.5
        ReDim sliceArr(numSlices - 1)
        For ix = 0 To numSlices - 1
            sliceArr(ix) = New imgSlice
            With sliceArr(ix)
                If tooWide Then
                    .sliceBitmap = getBitmapSegment(img, ix * MAXBUF, 0, .sliceOwnRect)
                Else
                    .sliceBitmap = getBitmapSegment(img, 0, ix * MAXBUF, .sliceOwnRect)
                End If
                .tooWideImg = tooWide
                .sliceStartsAtSrc = ix * MAXBUF
                ' Inclusive end. The last slice is shorter because getBitmapSegment clips it.
                .sliceEndsAtSrc = .sliceStartsAtSrc + CInt(IIf(tooWide, .sliceOwnRect.Width, .sliceOwnRect.Height)) - 1
            End With
        Next
        Return sliceArr
    End Function
    ''' <summary>
    ''' ByRef so the caller's array becomes Nothing, which syreniaDrawBIGImage takes as the signal
    ''' to slice again.
    ''' </summary>
    Public Sub deleteImageSlices(ByRef sliceArr() As imgSlice)
        Dim ix As Integer
        If Not sliceArr Is Nothing Then
            For ix = 0 To sliceArr.Length - 1
                sliceArr(ix).release()
            Next
        End If
        sliceArr = Nothing
    End Sub
    Public Function syreniaDrawBIGImage(ByVal reset As Boolean, _
                                      ByVal g As Graphics, _
                                      ByRef thisBitmap As Bitmap, _
                                      ByVal destRect As Rectangle, _
                                      ByVal srcRect As Rectangle, _
                                      ByVal unitType As GraphicsUnit) As Boolean

        ' this sub draws an image of arbitrarily large size.
        ' It slices the image into bitmaps of at most MAXBUF pixels
        ' along its longer side and stretches each slice into its part
        ' of the destination rectangle.

        Static imgSlices() As imgSlice = Nothing
        ' imgSlices is kept across calls and built from the first bitmap seen. A new image needs a
        ' reset call first.
        Static sliceArrLength As Integer = 0


        Dim sliceIsChanged As Boolean
        Dim whereSliceBegins, offsetInSlice As Integer
        Dim zoomFactor As Double
        ' for the HBitMaps array
        Dim ix As Integer

        Dim destIx, srcIx, endOfSrc As Integer
        Dim widerSlice As Boolean

        On Error GoTo terr

        ' at reset we release all slices
        If reset Then
            deleteImageSlices(imgSlices)
            cancelled = False
            Exit Function
        End If

        ' slice the picture when there are no slices
        widerSlice = thisBitmap.Width > MAXBUF And thisBitmap.Width > thisBitmap.Height
        ' Slices run along X only when the width exceeds MAXBUF and is the longer side; otherwise
        ' they run along Y.
        If imgSlices Is Nothing Then
            source = New _source(widerSlice)
            imgSlices = sliceImageInto_Bitmaps(thisBitmap, widerSlice)
            sliceArrLength = imgSlices.Length
        End If
        ' Must precede the loops below, because every slice property reads source.
        source.setup(srcRect)
        ' One zoom factor, taken from the widths, serves both axes. Example: a srcRect width of
        ' 4000 into 800 pixels gives 5, so 2767 source pixels take about 553.
        zoomFactor = srcRect.Width / destRect.Width

        whereSliceBegins = -1

        ' sets up the source and destination rectangles of all slices
        ' before drawing
        For ix = 0 To sliceArrLength - 1

            With imgSlices(ix)
                .setupSliceSourceRectangle()
                If Not .dataWithinSlice Then
                    .destRect.Width = 0 : .destRect.Height = 0
                Else
                    ' the destination rectangle is sized to the image data within the slice,
                    ' considering the zoomFactor

                    If whereSliceBegins < 0 Then whereSliceBegins = ix
                    ' Starts from the full destination; the side along the slicing axis is then
                    ' narrowed.
                    .destRect = destRect
                    ' each following slice starts where the slice before ends

                    If widerSlice Then
                        .destRect.Width = .sliceRect.Width / zoomFactor
                        ' Each slice starts where the previous one ended, so rounded widths leave
                        ' no gap between slices.
                        If ix > whereSliceBegins Then _
                         .destRect.X = imgSlices(ix - 1).destRect.X + imgSlices(ix - 1).destRect.Width
                    Else
                        .destRect.Height = .sliceRect.Height / zoomFactor
                        If ix > whereSliceBegins Then _
                          .destRect.Y = imgSlices(ix - 1).destRect.Y + imgSlices(ix - 1).destRect.Height
                    End If
                End If
            End With
        Next

        ' second FOR-NEXT loop
        For ix = 0 To sliceArrLength - 1
            With imgSlices(ix)
                If .dataWithinSlice Then
                    g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                    g.DrawImage(.sliceBitmap, .destRect, .sliceRect, GraphicsUnit.Pixel)
                End If
            End With
        Next

        Return True
terr:
        ' Cancel sets cancelled, which stops syreniaDrawImage until the next reset.
        If MsgBox(Err.Description, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then cancelled = True
    End Function


End Module
