' Builds a bitmap chart of dated samples: one horizontal bar per sample made from its year
' segments, an optional sample-depth histogram counting the samples that cover each year, and an
' optional histogram of sample start years grouped in bins, all on one year axis with labelled
' vertical scale lines. Each timelines object adds itself to a timeLinesRequest's collection and
' then receives its segments. initialize derives the year span, copies the collection into the
' samples array and widens the plotted range so that names and end years fit. plotImage must run
' after initialize: it sorts the samples, counts the distributions, sizes the bitmap and draws the
' sections from the bottom of the image upwards, placing each section above the top of the
' previous one. getTimeLinesGif runs both steps and saves the result as a GIF.
Option Strict On
''' <summary>
''' Holds the presentation settings, the sample list, the derived year ranges and counts, and the
''' bitmap being drawn; timelines objects read its settings and pixel scale and write into its plot
''' range and per-year count arrays.
''' </summary>
Public Class timeLinesRequest
    'A request for a timeline presentation

    Public myForm As frmTimeLine
    ''' <summary>
    ''' Filled by the timelines constructor; setupSamples copies it into samples(), and plotting
    ''' sorts and draws that array rather than this collection.
    ''' </summary>
    Public sampleCollection As New Microsoft.VisualBasic.Collection
    Private txtFontSmall As New Font("Verdana", 6.5, FontStyle.Regular)
    Public txtFont As New Font("Verdana", 8, FontStyle.Regular)
    Public txtFontHd As New Font("Verdana", 10, FontStyle.Bold)
    Private _linePen As Pen
    Private thinPen As New Pen(Color.Black, 1)
    Private dottedPen As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Off-screen surface used only through textGraphics to measure strings; all visible drawing
    ''' goes through imageGraphics.
    ''' </summary>
    Private textBitmap As New Bitmap(200, 50, System.Drawing.Imaging.PixelFormat.format32bppArgb)
    Public textGraphics As Graphics = Graphics.FromImage(textBitmap)

    Public imageBitmap As Bitmap
    ''' <summary>
    ''' Drawn centred across the top of the image as the chart title.
    ''' </summary>
    Public collectionName As String = "c:\tmp\Untitled.rwl"
    Public topMargin As Integer = 40, sideMargin As Integer = 10, bottomMargin As Integer = 35
    'Setup of presentation
    Public lineThick, lineSpacing As Integer, yearLength As Single
    Public sortByEndYear As Boolean = True
    Public sortByStartYear As Boolean = False
    Public sortByName As Boolean = False
    Public descendingSort As Boolean = False

    Public showTimeLines As Boolean = True
    Public showNamesLeftSide As Boolean = True
    Public showNamesRightSide As Boolean = False
    Public showNamesAlternatly As Boolean = False
    Public useDottedCenturyLines As Boolean = False
    Public showEndYears As Boolean = True
    ''' <summary>
    ''' Pixels of bar height per sample covering a year in the depth plot.
    ''' </summary>
    Public showSampleDepth As Boolean = True, heightPerSampleDepth As Single
    ''' <summary>
    ''' heightPerSprout is pixels per sample start counted in a bin; binWidthForSprouts is the bin
    ''' width in years.
    ''' </summary>
    Public showSproutDistribution As Boolean = True, heightPerSprout As Single
    Public binWidthForSprouts As Integer = 10

    ''' <summary>
    ''' minYear and maxYear span all segments; the OfPlot pair is that span widened so names and
    ''' end-year labels fit.
    ''' </summary>
    Public minYear As Integer
    Public maxYear As Integer
    Public minYearOfPlot As Integer
    Public maxYearOfPlot As Integer
    Private imageGraphics As Graphics
    ''' <summary>
    ''' Flipped by showNamesNowLeftSide when names alternate; plotImage resets it to False, so the
    ''' first drawn line gets its name on the left and the next on the right.
    ''' </summary>
    Private alternaterOfnamesPosition As Boolean = False
    ''' <summary>
    ''' Largest per-year and per-bin counts; they set the heights of the two histograms.
    ''' </summary>
    Public maxStemsEver As Integer = 0
    Public maxSproutsEver As Integer = 0

    ''' <summary>
    ''' While True, initialize chooses yearLength from the year span; after the first initialize the
    ''' current yearLength is kept.
    ''' </summary>
    Public newSetup As Boolean = True

    Public oldLeft As Integer = 0
    Public oldTop As Integer = 0
    Public oldWidth As Integer = 0
    Public oldHeight As Integer = 0

    Public samples() As timelines
    ''' <summary>
    ''' Both arrays are indexed by year - minYear.
    ''' </summary>
    Public stemsByYear() As Integer
    Public sproutsByYear() As Integer

    Sub New()
        setDefault()
    End Sub

    ''' <summary>
    ''' Resets layout values and some display flags; flags not assigned here keep their current
    ''' values.
    ''' </summary>
    Public Sub setDefault()
        lineThick = 3
        lineSpacing = 7
        yearLength = 1.5
        heightPerSampleDepth = 1.5
        heightPerSprout = 3
        binWidthForSprouts = 10
        useDottedCenturyLines = False

        useDottedCenturyLines = False
        showNamesLeftSide = True
        showSampleDepth = True
        showSproutDistribution = False
        sortByEndYear = True
    End Sub

    Public Sub clearSamplesFromRequest()
        sampleCollection.Clear()
    End Sub

    ''' <summary>
    ''' Passing Nothing keeps any existing myForm. Clearing imageBitmap means makeBitmap allocates a
    ''' new bitmap, so a bitmap from an earlier plot cannot be saved; plotImage returns False when
    ''' the image would be too high or too wide or when drawing fails.
    ''' </summary>
    Public Function getTimeLinesGif(fullGifFileName As String) As Boolean
        'Initializes the timelines and produces codes gifImage code. Returns true if succesfull.
        initialize(Nothing)

        imageBitmap = Nothing
        If plotImage(Nothing) AndAlso Not (imageBitmap Is Nothing) Then
            imageBitmap.Save(fullGifFileName, System.Drawing.Imaging.ImageFormat.Gif)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The order matters: calculateExtendedYears starts from the span found by getMinMaxYears and
    ''' loops over the array built by setupSamples.
    ''' </summary>
    Public Sub initialize(ByVal aForm As frmTimeLine)
        If Not aForm Is Nothing Then myForm = aForm
        getMinMaxYears()
        setupSamples()
        calculateExtendedYears()
        If newSetup Then
            ' Example: years 1450 to 2349 give 900 years, so 1 pixel per year and a 900-pixel plot
            ' before margins.
            Dim chrCount As Integer = maxYear - minYear + 1
            If chrCount < 800 Then
                yearLength = 1.5
            ElseIf chrCount < 1000 Then
                yearLength = 1
            ElseIf chrCount < 1500 Then
                yearLength = 0.5
            Else
                yearLength = 0.3
            End If
            newSetup = False
        End If
    End Sub

    ''' <summary>
    ''' Copies layout, sort and display choices only; samples, year ranges, showTimeLines and
    ''' binWidthForSprouts stay as they are in this request.
    ''' </summary>
    Public Sub copySettings(req As timeLinesRequest)
        With req
            Me.lineThick = .lineThick
            Me.lineSpacing = .lineSpacing
            Me.yearLength = .yearLength
            Me.sortByEndYear = .sortByEndYear
            Me.sortByStartYear = .sortByStartYear
            Me.sortByName = .sortByName
            Me.descendingSort = .descendingSort
            Me.showNamesLeftSide = .showNamesLeftSide
            Me.showNamesRightSide = .showNamesRightSide
            Me.showNamesAlternatly = .showNamesAlternatly
            Me.useDottedCenturyLines = .useDottedCenturyLines
            Me.showEndYears = .showEndYears
            Me.showSampleDepth = .showSampleDepth
            Me.heightPerSampleDepth = .heightPerSampleDepth
            Me.showSproutDistribution = .showSproutDistribution
            Me.heightPerSprout = .heightPerSprout
        End With
    End Sub

    ''' <summary>
    ''' Stores this request's settings in treelib.TimeLinesDefaultData, from which
    ''' retrieveTimeLinesDefaultData restores them into a request.
    ''' </summary>
    Public Sub SaveTimeLinesDefaultData()
        treelib.TimeLinesDefaultData.copySettings(Me)
    End Sub
    Public Sub retrieveTimeLinesDefaultData()
        If Not treelib.TimeLinesDefaultData Is Nothing Then
            Me.copySettings(treelib.TimeLinesDefaultData)
        End If
    End Sub
    ''' <summary>
    ''' With alternation on, every call flips the shared flag, so it must be called exactly once per
    ''' line and before showNamesNowRightSide for the same line.
    ''' </summary>
    Public Function showNamesNowLeftSide() As Boolean
        If Me.showNamesAlternatly Then
            alternaterOfnamesPosition = Not (alternaterOfnamesPosition)
            Return alternaterOfnamesPosition
        Else
            Return Me.showNamesLeftSide
        End If
    End Function
    ''' <summary>
    ''' Does not flip the flag, so after showNamesNowLeftSide it returns the opposite side for the
    ''' same line and can be called repeatedly.
    ''' </summary>
    Public Function showNamesNowRightSide() As Boolean
        If Me.showNamesAlternatly Then
            Return Not (alternaterOfnamesPosition)
        Else
            Return Me.showNamesRightSide
        End If
    End Function


    ''' <summary>
    ''' Builds the pen once and replaces it only when lineThick changes, disposing the old one.
    ''' </summary>
    Public Function linePen() As Pen
        If _linePen Is Nothing OrElse _linePen.Width <> lineThick Then
            If Not (_linePen Is Nothing) Then _linePen.Dispose()
            _linePen = New Pen(Color.Black, lineThick)
        End If
        Return _linePen
    End Function

    ''' <summary>
    ''' The array keeps the collection's insertion order; an empty collection gives a zero-length
    ''' array.
    ''' </summary>
    Public Sub setupSamples()
        ReDim samples(sampleCollection.Count - 1)
        Dim i As Integer = 0
        For Each sapl As timelines In sampleCollection
            samples(i) = sapl
            i += 1
        Next
    End Sub
    ''' <summary>
    ''' Scans the segments themselves; with no segments minYear stays 99999 and maxYear -99999.
    ''' </summary>
    Public Sub getMinMaxYears()
        Dim minY As Integer = 99999, maxY As Integer = -99999
        For Each sapl As timelines In sampleCollection
            For Each seg As segment In sapl.segments
                minY = Math.Min(minY, seg.segStartYear)
                maxY = Math.Max(maxY, seg.segEndYear)
            Next
        Next
        minYear = minY : maxYear = maxY

    End Sub
    ''' <summary>
    ''' Starts the plot range at the data span and lets each sample widen it; an error ends the sub
    ''' with the range widened only by the samples already processed.
    ''' </summary>
    Public Sub calculateExtendedYears()
        'Calculate years before minYear and after maxYear for the plotting
        Dim i As Integer
        On Error GoTo ErrLine

        minYearOfPlot = minYear
        maxYearOfPlot = maxYear

        If Me.showTimeLines Then
            For i = 0 To samples.Length - 1
                samples(i).calculateExtendedYearsAndMinMaxYears(Me.textGraphics, Me)
            Next
        End If

        Exit Sub
ErrLine:
        i = 0
    End Sub

    ''' <summary>
    ''' Pixel positions are measured from minYearOfPlot, so calculateExtendedYears must have run
    ''' first.
    ''' </summary>
    Public Sub calculateSamplesLeftAndRightPixelPos()
        Dim i As Integer
        For i = 0 To samples.Length - 1
            samples(i).calculateLeftAndRightPixelPos(Me)
        Next
    End Sub

    ''' <summary>
    ''' Reuses the bitmap and its Graphics when the size is unchanged; in every case the surface is
    ''' filled white before drawing.
    ''' </summary>
    Private Sub makeBitmap(ByVal width As Integer, ByVal height As Integer)
        On Error GoTo ErrLine
        If imageBitmap Is Nothing OrElse imageBitmap.Width <> width OrElse imageBitmap.Height <> height Then
            If Not imageGraphics Is Nothing Then imageGraphics.Dispose()
            If Not imageBitmap Is Nothing Then imageBitmap.Dispose()
            imageBitmap = New Bitmap(width, height, System.Drawing.Imaging.PixelFormat.format32bppArgb)
            imageGraphics = Graphics.FromImage(imageBitmap)
        End If
        imageGraphics.FillRectangle(Brushes.White, New Rectangle(0, 0, width, height))

        Exit Sub
ErrLine:
        MsgBox("Could not create a bitmap of that size!")
    End Sub
    ''' <summary>
    ''' With no segments the span is negative and the counts are left untouched. Each sample adds
    ''' one per year its segments cover, and the maximum over all years gives the depth plot height.
    ''' </summary>
    Public Sub calculateStemDistribution()
        Dim i As Integer, j As Integer
        Dim n As Integer = maxYear - minYear + 1
        If n < 0 Then Exit Sub
        ReDim stemsByYear(n - 1)
        For i = 0 To samples.Length - 1
            samples(i).countStems(Me)
        Next
        Me.maxStemsEver = 0
        For j = 0 To n - 1
            maxStemsEver = Math.Max(maxStemsEver, stemsByYear(j))
        Next
    End Sub

    ''' <summary>
    ''' A bin starts at minYear or at a multiple of binWidthForSprouts; with width 10 and minYear
    ''' 1453, 1453 and 1460 start bins but 1461 does not.
    ''' </summary>
    Private Function startOfBin(thisYear As Integer) As Boolean
        If Not (thisYear = minYear) Then
            If Not (thisYear \ binWidthForSprouts * binWidthForSprouts = thisYear) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' A bin ends on the year before a multiple of the width or at maxYear; with width 10, 1459
    ''' ends a bin because 1460 is a multiple.
    ''' </summary>
    Private Function endOfBin(thisYear As Integer) As Boolean
        Dim i As Integer = thisYear + 1
        If thisYear < maxYear Then
            If Not (i \ binWidthForSprouts * binWidthForSprouts = i) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Counts samples by start year, then sums each bin from its start year until endOfBin; since
    ''' endOfBin is True at maxYear, yr + j never runs past the array. Returns False when an error
    ''' occurs.
    ''' </summary>
    Public Function calculateSproutDistribution() As Boolean
        Dim yr As Integer, i As Integer, j As Integer, lastSproutYear As Integer
        Dim nY As Integer, startBin As Boolean, binEndYear As Integer, scnt As Integer
        On Error GoTo err1
        nY = maxYear - minYear + 1
        ReDim sproutsByYear(nY - 1)
        For i = 0 To samples.Length - 1
            ' A sample's startYear is the minimum of its segment starts, so it lies between
            ' minYear and maxYear.
            sproutsByYear(samples(i).startYear - minYear) += 1
        Next
        maxSproutsEver = 0
        lastSproutYear = 0
        startBin = False
        scnt = 0
        For yr = 0 To nY - 1
            lastSproutYear = minYear + yr
            startBin = startOfBin(lastSproutYear)
            If startBin Then
                i = lastSproutYear
                scnt = 0
                For j = 0 To binWidthForSprouts - 1
                    scnt += sproutsByYear(yr + j)
                    binEndYear = i + j
                    If endOfBin(binEndYear) Then Exit For
                Next j
                maxSproutsEver = Math.Max(maxSproutsEver, scnt)
            End If
        Next yr
        Return True

err1:
        ' Inside a VB function its bare name is the return variable, not a call; it is still
        ' unassigned here, so the result is False.
        Return calculateSproutDistribution
    End Function


    ''' <summary>
    ''' Draws into imageBitmap and returns True only when drawing completes; the early exits and the
    ''' error path return False. lineItr is a y cursor that moves upwards as each section is drawn.
    ''' </summary>
    Public Function plotImage(timeLineObject As frmTimeLine) As Boolean
        ' Plot timeline, stem distribution and sprout distribution  
        On Error GoTo ErrLine

        ' A Static local in an instance method lives per object, so one comparer bound to this
        ' request is reused across redraws.
        Static hr As samplesComparer
        If hr Is Nothing Then
            hr = New samplesComparer(Me)
        End If
        Array.Sort(samples, hr)

        ' Resets alternation so every redraw places names the same way.
        alternaterOfnamesPosition = False
        Dim yPos As Integer
        Dim useTimeLinesWidth As Integer = 0
        ' Custom-made block for dotted lines
        Dim stm As Single()
        Dim pn As Pen


        Dim useNameWidth As Integer, ImageWidth As Integer, ImageHeight As Integer
        Dim i As Integer, k As Integer, doTimeLines As Boolean
        Dim w1 As String
        Dim w2 As Integer
        Dim w1h As Integer
        Dim p1 As Pen
        Dim tmpLeft As Integer, tmpRight As Integer, stemRightPos As Integer
        Dim StemsWidth As Integer
        Dim LeftPosOfPlot As Integer, EndPosOfPlot As Integer
        Dim yrLgth As Double
        Dim note As String
        Dim maxVals As Single
        Dim maxValStems As Integer
        Dim stYr As Integer
        Dim TextSize As SizeF
        Dim lineItr As Integer, lineWidth As Integer
        Dim LeftEndPosOfLine As Integer, rightEndPosOfLine As Integer, leftNamesPos As Integer
        Dim leftEndOfHLinePos As Single
        Dim rightEndOfHlinePos As Single, hLineValue As Integer, rightEndPosOfHlinePos As Single
        Dim textOffSet As Single, textwidth As Single
        Dim cnt As Integer, hBarItr As Integer, hBarPos As Integer, LeftEndPosOfBar As Integer
        Dim eny As Integer, sty As Integer, yc As Integer, yearDistance As Integer
        Dim sumSprouts As Integer
        Dim bottomOfthisPlot As Integer, totBinHeight As Integer, maxSprouts As Integer, maxCnt As Integer
        Dim startBin As Boolean, endBin As Boolean, binCount As Integer, binWidth As Integer, leftBinStartPos As Integer

        Dim sproutCnt As Integer, lastSproutYear As Integer
        Dim x As Integer
        Dim sprHintMaxSprouts As Integer, sprOfInterval As Integer, barWidth As Integer, rightEndPosOfBar As Single
        Dim hLinePartitions As Integer
        Dim leftEndOfHP As Single, rightEndOfHP As Single, heightOfHPartitions As Single, horizontalPos As Single, vrtScrPos As Integer

        Const TIME_LINES_GIF_HEIGHT As Integer = 3000

        ' The setup of the dottedPen
        Dim lengths() As Single = {1, 4}        ' dashes and spaces length
        ' Dash pattern of 1 pixel drawn and 4 pixels skipped for the century scale lines.
        stm = lengths
        If Me.useDottedCenturyLines Then
            If Not (dottedPen Is Nothing) Then dottedPen.Dispose()
            dottedPen = New Pen(Color.Black, 1)
            dottedPen.DashPattern = stm
            pn = dottedPen
        Else
            pn = thinPen
        End If
        ' sideMargin is reset on every plot and widened to 40 when timelines are hidden.
        Me.sideMargin = 10
        calculateStemDistribution()
        If showTimeLines Then
            calculateSamplesLeftAndRightPixelPos()
        Else
            sideMargin += 30
        End If
        If showSproutDistribution Then
            ' A failed count turns the sprout plot off for this and later plots until the flag is
            ' set again.
            If Not calculateSproutDistribution() Then
                showSproutDistribution = False
            End If
        End If
        ' Example: 40 + 35 + 15 = 90, plus 20 samples × (3 + 7) + 20 = 220, plus 20 stems × 1.5 +
        ' 30 = 60, gives 370 pixels.
        ImageHeight = topMargin + bottomMargin + 15
        If Me.showTimeLines Then ImageHeight += samples.Length * (Me.lineThick + Me.lineSpacing) + 20
        If showSampleDepth Then ImageHeight += CType(maxStemsEver * heightPerSampleDepth + 30, Integer)
        If showSproutDistribution Then ImageHeight += CType(maxSproutsEver * heightPerSprout + 30, Integer)
        ' The return value was never set, so leaving here returns False.
        If ImageHeight > 10000 Then
            MsgBox("Your settings will create a too high image. Please change your settings to make the image smaller!" & ControlChars.NewLine & "Then click the button ""Redraw plot!""")
            Exit Function
        End If

        ' Example: a plotted range of 1571 to 1744 is 174 years; at 1.5 pixels per year that is
        ' 261 pixels, plus 20 for margins.
        ImageWidth = CType((maxYearOfPlot - minYearOfPlot + 1) * yearLength, Integer) + 2 * sideMargin
        If ImageWidth > TIME_LINES_GIF_HEIGHT Then
            note = ""
            ' Rescales so the plot is about 1000 pixels wide, e.g. a 2500-year range gives 0.4;
            ' yearLength is only ever lowered here.
            yrLgth = 1000 / (maxYearOfPlot - minYearOfPlot + 1)
            If yearLength > yrLgth Then
                Me.yearLength = CType(yrLgth, Single)
                myForm.fillFormFromRequest(Me)
                note = ControlChars.NewLine & "The year length has now been changed to " & Mathlib.CRound(yearLength, 1) & " years per pixel."
            End If
            MsgBox("Your settings will create a too wide image. Please change your settings to make the image smaller!" & note & ControlChars.NewLine & "We will now try to automatically click the button ""Redraw plot!""")
            ' With a form this triggers a redraw with the new scale; getTimeLinesGif passes
            ' Nothing, so there the call simply returns False.
            If Not (timeLineObject Is Nothing) Then timeLineObject.printTimeLines(True, Me)
            Exit Function
        End If

        doTimeLines = showTimeLines Or showSampleDepth Or showSproutDistribution
        makeBitmap(ImageWidth, ImageHeight)

        Dim format1 As New System.Drawing.StringFormat
        format1.FormatFlags = StringFormatFlags.DirectionVertical
        w1 = "CDendro, www.syrenia.example"
        TextSize = textGraphics.MeasureString(w1, txtFontSmall)
        w1h = CType(TextSize.Width, Integer)
        ' The string is drawn vertically at the left edge, its measured length lifting it clear of
        ' the bottom margin.
        imageGraphics.DrawString(w1, txtFontSmall, Brushes.Black, 0, ImageHeight - w1h - 25, format1)
        ' yPos is the baseline of the time axis; the first timeline sits 15 pixels above it.
        yPos = imageBitmap.Height - bottomMargin
        lineItr = yPos - 15
        LeftPosOfPlot = 0 : tmpLeft = 0 : tmpRight = 0

        If showTimeLines Then
            lineWidth = lineThick + lineSpacing
            ' For end-year and name sorts sorted index 0 is drawn at the bottom; otherwise the
            ' array is drawn in reverse so index 0 ends at the top.
            If sortByEndYear Or sortByName Then
                For i = 0 To samples.Length - 1
                    samples(i).plotLine(Me, imageGraphics, lineItr)
                    lineItr -= lineWidth
                Next
            Else
                For i = samples.Length - 1 To 0 Step -1
                    samples(i).plotLine(Me, imageGraphics, lineItr)
                    lineItr -= lineWidth
                Next
            End If
            ' Top is above bottom here, so the scale lines are drawn through the timeline area
            ' with year labels above it.
            plotVerticalScaleLines(pn, lineItr, yPos)
            lineItr -= 25
        End If
        '----------------------------------------------
        ' The distribution of stems
        If showSampleDepth Then
            ' i indexes stemsByYear in step with stYr; vrtScrPos tracks the smallest y, i.e. the
            ' top of the tallest bar.
            i = 0 : vrtScrPos = 9999
            For stYr = minYear To maxYear
                tmpLeft = sideMargin + CType((stYr - minYearOfPlot) * yearLength, Integer)
                stemRightPos = sideMargin + CType((stYr + 1 - minYearOfPlot) * yearLength, Integer)
                ' This is the y of the bar top: with lineItr 300, 12 samples and 1.5 pixels each
                ' it is 282.
                StemsWidth = CType(lineItr - stemsByYear(i) * (heightPerSampleDepth), Integer)
                vrtScrPos = Math.Min(vrtScrPos, StemsWidth)
                imageGraphics.DrawLine(Me.thinPen, tmpLeft, lineItr, tmpLeft, StemsWidth)
                ' When a year is wider than one pixel, the rest of its column is filled with
                ' one-pixel vertical lines.
                If stemRightPos > tmpLeft + 1 Then
                    tmpLeft += 1
                    Do While tmpLeft < stemRightPos
                        imageGraphics.DrawLine(Me.thinPen, tmpLeft, lineItr, tmpLeft, StemsWidth)
                        tmpLeft += 1
                    Loop
                End If
                i += 1
            Next
            ' Grid lines are drawn only at multiples of the chosen interval, with the count
            ' labelled at both ends.
            useNameWidth = getSuitableHLineInterval(maxStemsEver)
            hLineValue = 0
            rightEndPosOfHlinePos = 0
            leftEndOfHLinePos = sideMargin + CType(minYear - minYearOfPlot, Integer) * yearLength
            rightEndOfHlinePos = sideMargin + CType(maxYear - minYearOfPlot, Integer) * yearLength
            For hLineValue = 1 To maxStemsEver
                If hLineValue \ useNameWidth * useNameWidth = hLineValue Then
                    rightEndPosOfHlinePos = lineItr - hLineValue * heightPerSampleDepth
                    imageGraphics.DrawLine(Me.thinPen, leftEndOfHLinePos, rightEndPosOfHlinePos, rightEndOfHlinePos, rightEndPosOfHlinePos)
                    TextSize = textGraphics.MeasureString(hLineValue.ToString, txtFont)
                    textOffSet = TextSize.Height / 2
                    textwidth = TextSize.Width
                    imageGraphics.DrawString(hLineValue.ToString, txtFont, Brushes.Black, leftEndOfHLinePos - textwidth, rightEndPosOfHlinePos - textOffSet)
                    imageGraphics.DrawString(hLineValue.ToString, txtFont, Brushes.Black, rightEndOfHlinePos + 2, rightEndPosOfHlinePos - textOffSet)
                End If
            Next
            ' Scale lines run from 10 pixels above the tallest bar to 5 below the baseline; the
            ' next section starts 20 pixels above the tallest bar.
            plotVerticalScaleLines(pn, vrtScrPos - 10, lineItr + 5)
            lineItr = vrtScrPos - 20
        End If
        '----------------------------------------------
        ' Plotting of sprout distribution
        If showSproutDistribution Then
            lineItr -= 15
            startBin = False : bottomOfthisPlot = 9999
            totBinHeight = 0
            cnt = -1
            LeftEndPosOfLine = CType(sideMargin + (minYear - minYearOfPlot + 1) * yearLength, Integer)
            rightEndPosOfLine = sideMargin + CType((maxYear - minYearOfPlot + 1) * yearLength, Integer)
            imageGraphics.DrawLine(Me.thinPen, LeftEndPosOfLine, lineItr, rightEndPosOfLine, lineItr)  ' a horizontal line

            For stYr = minYear To maxYear
                cnt += 1
                tmpLeft = sideMargin + CType((stYr - minYearOfPlot) * yearLength, Integer)
                startBin = startOfBin(stYr)
                ' Each bin sums its years until endOfBin; tmpRight is the pixel just after the
                ' bin's last year, e.g. for a 10-year bin 1460 to 1469 at 1.5 pixels it lies 15
                ' pixels right of tmpLeft.
                If startBin Then
                    i = stYr
                    totBinHeight = 0
                    For hBarItr = 0 To binWidthForSprouts - 1
                        lastSproutYear = i + hBarItr
                        totBinHeight += sproutsByYear(cnt + hBarItr)
                        If endOfBin(lastSproutYear) Then
                            binWidth = lastSproutYear - i + 1
                            tmpRight = sideMargin + CType((lastSproutYear - minYearOfPlot + 1) * yearLength, Integer)
                            binCount = tmpRight - tmpLeft
                            Exit For
                        End If
                    Next
                    hBarPos = CType(lineItr - totBinHeight * heightPerSprout, Integer)
                    bottomOfthisPlot = Math.Min(bottomOfthisPlot, hBarPos)

                    imageGraphics.DrawLine(Me.thinPen, tmpLeft, lineItr, tmpLeft, hBarPos)  ' left vertical line
                    imageGraphics.DrawLine(Me.thinPen, tmpRight, lineItr, tmpRight, hBarPos) ' right vertical line
                    ' Bins no wider than 2 pixels are left as two vertical lines without a top or
                    ' fill.
                    If binCount > 2 Then
                        imageGraphics.DrawLine(Me.thinPen, tmpLeft, hBarPos, tmpRight, hBarPos) ' horizontal line
                        imageGraphics.FillRectangle(Brushes.LightGray, New Rectangle(tmpLeft + 1, hBarPos + 1, tmpRight - tmpLeft - 1, lineItr - hBarPos - 1))

                    End If
                End If
            Next

            sprOfInterval = getSuitableHLineInterval(maxSproutsEver)
            sproutCnt = 0
            rightEndPosOfBar = 0
            leftEndOfHP = sideMargin + CType(minYear - minYearOfPlot, Integer) * yearLength
            rightEndOfHP = sideMargin + CType(maxYear - minYearOfPlot, Integer) * yearLength
            ' Uses at least the interval so one grid line is drawn even when every bin count is
            ' smaller.
            maxCnt = Math.Max(maxSproutsEver, sprOfInterval)
            For sproutCnt = 1 To maxCnt
                If sproutCnt \ sprOfInterval * sprOfInterval = sproutCnt Then
                    rightEndPosOfBar = lineItr - sproutCnt * heightPerSprout
                    imageGraphics.DrawLine(Me.thinPen, leftEndOfHP, rightEndPosOfBar, rightEndOfHP, rightEndPosOfBar)

                    TextSize = textGraphics.MeasureString(sproutCnt.ToString, txtFont)
                    textOffSet = TextSize.Height / 2
                    textwidth = TextSize.Width
                    imageGraphics.DrawString(sproutCnt.ToString, txtFont, Brushes.Black, leftEndOfHP - textwidth, rightEndPosOfBar - textOffSet)
                    imageGraphics.DrawString(sproutCnt.ToString, txtFont, Brushes.Black, rightEndOfHP + 2, rightEndPosOfBar - textOffSet)
                End If
            Next
            plotVerticalScaleLines(pn, bottomOfthisPlot - 10, lineItr + 5)
            ' bottomOfthisPlot holds the top of the tallest bin, the smallest y in this section.
            lineItr = bottomOfthisPlot
        End If
        ' With equal top and bottom no lines are drawn, only year labels just below the baseline.
        If doTimeLines Then plotVerticalScaleLines(pn, yPos, yPos)
        TextSize = textGraphics.MeasureString(Me.collectionName, Me.txtFontHd)
        w1h = CType(TextSize.Width, Integer)
        imageGraphics.DrawString(Me.collectionName, txtFontHd, Brushes.Black, CType((ImageWidth - w1h) / 2, Integer), 0)
        Return True

' Falling out of the function after the message returns False.
ErrLine:
        If Err.Description <> "" Then MsgBox("Error in plotImage!" & ControlChars.NewLine & Err.Description & ControlChars.NewLine & "Try to click the button ""Redraw plot""!")
    End Function

    ''' <summary>
    ''' Example: a maximum of 37 gives 1 line at 100, 1 at 50, 2 at 25 and 4 at 10 (30, 20, 10, 0),
    ''' so the interval is 10.
    ''' </summary>
    Private Function getSuitableHLineInterval(ByVal maxSamplesEver As Integer) As Integer
        If HLinesOfInterval(maxSamplesEver, 100) > 6 Then
            Return 100
        ElseIf HLinesOfInterval(maxSamplesEver, 50) > 2 Then
            Return 50
        ElseIf HLinesOfInterval(maxSamplesEver, 25) > 2 Then
            Return 25
        ElseIf HLinesOfInterval(maxSamplesEver, 10) > 3 Then
            Return 10
        Else
            Return 5
        End If
    End Function
    ''' <summary>
    ''' Counts multiples from maxSamplesEver down to 0, zero included.
    ''' </summary>
    Private Function HLinesOfInterval(ByVal maxSamplesEver As Integer, ByVal intermediateSamples As Integer) As Integer
        Dim cnt As Integer = 0
        For i As Integer = maxSamplesEver To 0 Step -1
            If i \ intermediateSamples * intermediateSamples = i Then cnt += 1
        Next
        Return cnt
    End Function

    Private Function getSuitableVLineInterval() As Integer
        If VLinesOfInterval(500) > 8 And VLinesDistance(500) < 200 Then
            Return 500
        ElseIf VLinesOfInterval(100) > 1 And VLinesDistance(100) < 200 Then
            Return 100
        ElseIf VLinesOfInterval(50) > 1 And VLinesDistance(50) < 200 Then
            Return 50
        ElseIf VLinesOfInterval(25) > 1 And VLinesDistance(25) < 200 Then
            Return 25
        Else
            Return 10
        End If
    End Function
    Private Function VLinesDistance(ByVal intermediateYears As Integer) As Integer
        Return CType(yearLength * intermediateYears, Integer)
    End Function

    ''' <summary>
    ''' Counts the multiples of intermediateYears inside the plotted year range.
    ''' </summary>
    Private Function VLinesOfInterval(ByVal intermediateYears As Integer) As Integer
        Dim cnt As Integer = 0
        For year As Integer = maxYearOfPlot To minYearOfPlot Step -1
            If year \ intermediateYears * intermediateYears = year Then cnt += 1
        Next
        Return cnt
    End Function

    ''' <summary>
    ''' Only repaints an existing bitmap white; its size and Graphics are kept.
    ''' </summary>
    Public Sub clearImage()
        If Not (imageBitmap Is Nothing) AndAlso imageBitmap.Width <> 0 Then
            imageGraphics.FillRectangle(Brushes.White, New Rectangle(0, 0, imageBitmap.Width, imageBitmap.Height))
        End If
    End Sub

    ''' <summary>
    ''' Walks years from right to left, positioning each year from the right edge: pixel = rightSide
    ''' - (maxYearOfPlot - year + 1) × yearLength. A label is drawn only when it ends left of the
    ''' previous label's left edge minus 3 pixels, so crowded labels are skipped while the lines are
    ''' still drawn. Lines are drawn only when top is above bottom; otherwise only labels are drawn,
    ''' below bottomOfLinePos.
    ''' </summary>
    Private Sub plotVerticalScaleLines(ByVal usePen As Pen, ByVal topOfLinePos As Integer, ByVal bottomOfLinePos As Integer)
        Dim year As Integer = 0, i As Integer = 0, j As Integer, oldEndOfText As Single = 0, txt As String, txtWidth As Single, FontWidth As Single
        Dim textPosition As Single = 0, linalTime As Integer
        Dim rightSide As Integer, leftPixelOfYear As Integer, labelLeftPixel As Single
        Dim upperScrLine As Boolean, lowerScrLine As Boolean
        j = 0 : i = 0 : year = 0
        linalTime = getSuitableVLineInterval()
        oldEndOfText = 0 : txtWidth = 0 : textPosition = 0
        rightSide = imageBitmap.Width - sideMargin
        upperScrLine = topOfLinePos < bottomOfLinePos
        lowerScrLine = Not (upperScrLine)
        For year = Me.maxYearOfPlot To Me.minYearOfPlot Step -1
            If year \ linalTime * linalTime = year Then
                leftPixelOfYear = rightSide - CType((maxYearOfPlot - year + 1) * yearLength, Integer)
                If upperScrLine Then imageGraphics.DrawLine(usePen, leftPixelOfYear, topOfLinePos, leftPixelOfYear, bottomOfLinePos)
                txtWidth = textGraphics.MeasureString(year.ToString, txtFont).Width
                FontWidth = txtWidth / 2
                textPosition = leftPixelOfYear - FontWidth
                If leftPixelOfYear + FontWidth < oldEndOfText Or oldEndOfText = 0 Then
                    If upperScrLine Then
                        imageGraphics.DrawString(year.ToString, txtFont, Brushes.Black, textPosition, CType(topOfLinePos - 12, Single))
                    Else
                        imageGraphics.DrawString(year.ToString, txtFont, Brushes.Black, textPosition, CType(bottomOfLinePos + 1, Single))
                    End If
                    oldEndOfText = textPosition - 3
                End If
            End If
        Next
    End Sub


End Class

''' <summary>
''' One sample's row: its name, its dated segments, its overall start and end years and the pixel
''' positions derived from the request's scale.
''' </summary>
Public Class timelines
    Public sampleName As String     ' Name of sample
    Public leftStartYearForName As Integer, rightEndYearForName As Integer
    Public leftNamePos As Integer  ' Extreme left position for name of this timeline
    Public leftPos As Integer, rightPos As Integer
    Public segments As Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Sentinels replaced by the first segment through Math.Min and Math.Max.
    ''' </summary>
    Public startYear As Integer = 99999, endYear As Integer = -99999 ' Start and end years of this timeline
    Private endYearPixels As Integer

    ''' <summary>
    ''' Registering in the request's collection here is what makes the sample part of the next
    ''' initialize.
    ''' </summary>
    Public Sub New(ByVal req As timeLinesRequest, ByVal _sampleName As String)
        sampleName = _sampleName
        segments = New Microsoft.VisualBasic.Collection
        req.sampleCollection.Add(Me)
    End Sub
    ''' <summary>
    ''' Widens startYear and endYear to cover the new segment; segments may be added in any order.
    ''' </summary>
    Public Sub acceptNewSegment(ByVal _segStartYear As Integer, ByVal _segEndYear As Integer)
        Dim newSegment As New segment(_segStartYear, _segEndYear)
        segments.Add(newSegment)
        startYear = Math.Min(startYear, _segStartYear)
        endYear = Math.Max(endYear, _segEndYear)
    End Sub

    ''' <summary>
    ''' Example: a 40-pixel name at 1.5 pixels per year gives extendsBy = 42 / 1.5 = 28; start 1600
    ''' gives a left name year of 1571, and a 24-pixel end year adds 16, so end 1700 reaches 1744.
    ''' The name allowance is added on the right as well as the left.
    ''' </summary>
    Public Sub calculateExtendedYearsAndMinMaxYears(ByVal g As Graphics, ByVal req As timeLinesRequest)
        '
        ' Calculate years before and after startYear and endYear for the plotting of next linewidths.
        ' Can be expanded to include sample names and end years.
        ' Calculate also the minimum and maximum year of all samples (minYearOfPlot and maxYearOfPlot)
        On Error GoTo ErrLine
        Dim NmWidthYears As Integer, endYPWidth As Integer, endYWidth As Integer, TextSize As SizeF, extendsBy As Integer
        TextSize = g.MeasureString(sampleName, req.txtFont)
        NmWidthYears = CType(TextSize.Width, Integer)
        endYearPixels = 0
        If req.showEndYears Then
            TextSize = g.MeasureString(endYear.ToString, req.txtFont)
            endYearPixels = CType(TextSize.Width, Integer)
        End If
        endYWidth = 2
        ' years before starYear
        extendsBy = CType((NmWidthYears + 2) / req.yearLength, Integer)
        endYPWidth = CType(endYearPixels / req.yearLength, Integer)
        leftStartYearForName = startYear - extendsBy - 1
        req.minYearOfPlot = Math.Min(req.minYearOfPlot, leftStartYearForName)
        ' years after endYear
        rightEndYearForName = endYear + extendsBy + endYPWidth
        req.maxYearOfPlot = Math.Max(req.maxYearOfPlot, rightEndYearForName)

        Exit Sub
ErrLine:
        endYPWidth = 0
    End Sub

    ''' <summary>
    ''' Example: sideMargin 10, minYearOfPlot 1571 and 1.5 pixels per year put startYear 1600 at 10
    ''' + 30 × 1.5 = 55.
    ''' </summary>
    Public Sub calculateLeftAndRightPixelPos(ByVal req As timeLinesRequest)
        With req
            leftNamePos = CType(.sideMargin + (leftStartYearForName - .minYearOfPlot + 1) * .yearLength, Integer)
            leftPos = CType(.sideMargin + (startYear - .minYearOfPlot + 1) * .yearLength, Integer)
            rightPos = CType(.sideMargin + (endYear - .minYearOfPlot + 1) * .yearLength, Integer)
        End With
    End Sub

    ''' <summary>
    ''' The text is centred on yPos using the font height. Left-side placement must be queried
    ''' before right-side placement, since with alternation only the left query flips the shared
    ''' flag.
    ''' </summary>
    Public Sub plotLine(ByVal req As timeLinesRequest, ByVal g As Graphics, ByVal yPos As Integer)
        Dim textLinePos As Integer = CType(yPos - req.txtFont.Height / 2 - 1, Integer)
        Dim endYearLeftPixel As Integer
        If req.showNamesNowLeftSide() Then
            g.DrawString(sampleName, req.txtFont, Brushes.Black, CType(leftNamePos, Single), CType(textLinePos, Single))
        End If
        For Each seg As segment In segments
            seg.calcStartEndPos(req)
            g.DrawLine(req.linePen, CType(seg.leftPos, Integer), yPos, CType(seg.rightPos, Integer), yPos)
        Next
        If req.showNamesNowRightSide Then g.DrawString(sampleName, req.txtFont, Brushes.Black, CType(rightPos, Single), CType(textLinePos, Single))
        If req.showEndYears Then
            If req.showNamesNowRightSide Then
                ' With a name on the right, the end year is right-aligned to the end of the
                ' extended range so it follows the name; otherwise it starts at the bar's right
                ' end.
                endYearLeftPixel = CType(req.sideMargin + (rightEndYearForName - req.minYearOfPlot) * req.yearLength - endYearPixels, Integer)
                g.DrawString(endYear.ToString, req.txtFont, Brushes.Black, CType(endYearLeftPixel, Single), CType(textLinePos, Single))
            Else
                g.DrawString(endYear.ToString, req.txtFont, Brushes.Black, CType(rightPos, Single), CType(textLinePos, Single))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each year inside each segment adds one to stemsByYear; the index is aYear - minYear, which
    ''' holds while the segments are unchanged since minYear was found.
    ''' </summary>
    Public Sub countStems(ByVal req As timeLinesRequest)
        ' Counts the number of stems by year for the Depth plotting

        Dim i As Integer, cnt As Integer, aYear As Integer

        For Each seg As segment In segments
            cnt = seg.segEndYear - seg.segStartYear + 1
            For i = 0 To cnt - 1
                aYear = seg.segStartYear + i
                req.stemsByYear(aYear - req.minYear) += 1
            Next i

        Next
    End Sub

End Class
