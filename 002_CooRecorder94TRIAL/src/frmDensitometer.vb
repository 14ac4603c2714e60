' Shows a histogram of the color shades inside the densitometer rectangle the user sets on the
' main image, or, in spatial mode, the mean shade of each step along a sliced path. Control
' changes write their settings into one private CICollector and then call calculateHistogramData.
' That method reads DataBox.DensitometerPoints, fills colorPath and the per-shade arrays through
' the pathCalc helpers, updates the labels and redraws through densPict_Paint2, which renders
' densPict_Paint into a buffer. Most handlers do nothing until Load has set _IAmLoaded, and
' disableUpdates stops them from writing back or recalculating while code itself pushes collector
' values into the controls. Trackbar drags switch the shared p_CIFrameDisplay flag off for the
' drag and restore it afterwards.
Imports WindowsControlLibrarySyrenia1
Imports CooRecorder94TRIAL.pathCalc

Public Class frmDensitometer

    ''' <summary>
    ''' Set True only at the end of Load and False in FormClosed, so handlers fired while the
    ''' designer initializes the controls can ignore those events.
    ''' </summary>
    Private _IAmLoaded As Boolean = False
    Function IAmLoaded() As Boolean
        IAmLoaded = _IAmLoaded
    End Function

    Private moving As Boolean = False
    ''' <summary>
    ''' One bin per shade 0..255, filled by calibratedShadeOfRectangleBetweenPoints in rectangle
    ''' mode and drawn as white bars.
    ''' </summary>
    Private frequency(255) As Integer
    ''' <summary>
    ''' One bar height per path sample in spatial mode, reallocated whenever colorPath.spatialColor
    ''' changes length.
    ''' </summary>
    Private spatialToShow() As Integer = {}
    Friend colorPath As colorPathInfoT
    ''' <summary>
    ''' Eight corner points filled by getSpatialRectangleCornerPoints in spatial mode and public so
    ''' other code can read them.
    ''' </summary>
    Public cornerPoints(7) As Point

    ''' <summary>
    ''' Per-shade counts filled together with frequency and drawn over the white bars in the
    ''' border-frame and calibrating usage colors.
    ''' </summary>
    Private colorShadesUsed(255) As Integer
    Private colorShadesUnUsed(255) As Integer
    ''' <summary>
    ''' Created lazily and kept for the times densPict_Paint is called without a Graphics.
    ''' </summary>
    Private densPictGraphics As Graphics

    Private _myCiCollector As CICollector = Nothing

    Private redPen As Pen = Pens.Red
    Private greenPen As Pen
    Private bluePen As Pen
    Private grayPen As Pen
    Private unUsedPen As Pen
    Private stdPen As Pen
    ''' <summary>
    ''' The 1-pixel pen draws minor grid lines and the 2-pixel pen draws lines at multiples of 50.
    ''' </summary>
    Private scalePen1 As Pen = New Pen(Color.Black, 1)
    Private scalePen2 As Pen = New Pen(Color.Black, 2)
    Private aPen As Pen
    Private afont As Font = New Font("Helvetica", 10)

    Private frequenciesHead As String = "Color shade frequencies within frame"
    Private colorShadesAlongPathHead As String = "Mean color shades along a sliced path"
    Private defaultHeight As Integer
    Private defaultWidth As Integer

    ''' <summary>
    ''' True while copyDataFromCICollector copies collector values into the controls, so their
    ''' change handlers neither write back into the collector nor recalculate.
    ''' </summary>
    Private disableUpdates As Boolean = False

    ''' <summary>
    ''' A counter rather than a Boolean: chk_sRGB_LinRGB_CheckedChanged and copySetupBlueSettings
    ''' raise it around their own checkbox assignments, and the shared handler exits while it is
    ''' above zero.
    ''' </summary>
    Private disableCheckboxOrRadiobuttonFire As Integer = 0

    ''' <summary>
    ''' Pixels per path sample in the spatial plot, toggled by the zoom button between 0.5 and 1.
    ''' </summary>
    Private densPictHorizScale As Single = 0.5
    Private lastPercentage As Integer = 100
    Private myBrush As SolidBrush = New SolidBrush(Color.Red)
    ''' <summary>
    ''' Holds the p_CIFrameDisplay value from the width/length trackbar MouseDown so MouseUp can
    ''' restore it.
    ''' </summary>
    Private blueDisplayWhenTrbWidthPressed As Boolean

    Private BlueDisplayWhenTrbPercentPressed As Boolean = p_CIFrameDisplay
    Private imageDestoyedWhenTrbPercentPressed As Boolean

    Private _showPathUsage As Boolean = True

    ''' <summary>
    ''' Caches one brush per color index 0..3 in a static array and creates each on first request
    ''' from the border-frame usage color; an index above 3 falls outside the array and raises.
    ''' </summary>
    Private Function type2Brush(ByVal colorIx As Integer) As SolidBrush
        Static bg(3) As SolidBrush
        If bg(colorIx) Is Nothing Then
            bg(colorIx) = New SolidBrush(usageColorFromCode(myCICollector, CICollData.usageT.eBORDERFRAME))
        End If
        Return bg(colorIx)
    End Function

    ''' <summary>
    ''' A user close only hides the form and cancels the close, so this instance and its settings
    ''' survive for the next showDensitometer; closeDown then returns the main form to normal mode.
    ''' Other close reasons let the form close, and FormClosed clears _IAmLoaded.
    ''' </summary>
    Private Sub frmWindows_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If e.CloseReason = CloseReason.UserClosing Then
            Me.Visible = False
            e.Cancel = True
            closeDown()
            frmMain.Activate()
        End If
    End Sub

    Private Sub frmDensitometer_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        _IAmLoaded = False
    End Sub

    ''' <summary>
    ''' Escape cancels the main form's special mode, and T toggles the densitometer button, matching
    ''' the "(T)" in the title that clearOldData sets.
    ''' </summary>
    Private Sub frmDensitometer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            frmMain.specialModeCancel(True)
        Else
            Select Case e.KeyCode.ToString
                Case "T", "t"
                    frmMain.tsBtn_Densitometer_Click()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' moving is raised only while the form is placed at the top and three quarters of the way
    ''' across the main window.
    ''' </summary>
    Private Sub frmDensitometer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        moving = True
        Me.Top = 35
        Me.Left = 3 * frmMain.Width / 4
        moving = False

        ' Called for its side effect: it creates the default collector that
        ' copyDataFromCICollector then reads through the field directly.
        myCICollector()
        ' The copy-from scroller runs in reverse, so putting it at its maximum stands for
        ' collector 1; the text is set by hand because the ValueChanged handler exits until
        ' _IAmLoaded is True.
        scrCICollectorCopyFrom.Maximum = p_CICollectors
        scrCICollectorCopyFrom.Value = p_CICollectors
        txtCICollectorCopyFrom.Text = "1"

        chkColorChannelFrameDisplay.Checked = p_CIFrameDisplay
        densPict.BackColor = Color.DarkOrange

        copyDataFromCICollector()
        lblHeader.Text = frequenciesHead
        ' Stored so showDensitometer can restore this size each time the form is shown again.
        defaultHeight = Me.Height
        defaultWidth = Me.Width
        ' Starts at horizontal scale 1.
        btnZoom_Click(True)
        lblColor.Text = ""
        ' Set before the resize call because frmDensitometer_Resize lays out the controls only
        ' once the form is loaded.
        _IAmLoaded = True
        frmDensitometer_Resize()
    End Sub
    ''' <summary>
    ''' Copies the collector's fields into the controls with disableUpdates raised, so none of the
    ''' triggered handlers writes the values back or recalculates. Any error, for example a
    ''' usePercent outside the trackbar range, jumps to L0, so the flag is always cleared.
    ''' </summary>
    Private Sub copyDataFromCICollector()
        On Error GoTo L0

        disableUpdates = True
        With _myCiCollector
            trbPercent.Value = .usePercent
            chkSpatialDistribution.Checked = .selectAlongPath
            Select Case .woodType
                Case seasonWoodTypeT.eLATEWOOD
                    rdLatewood.Checked = True
                Case seasonWoodTypeT.eEARLYWOOD
                    rdEarlywood.Checked = True
                Case seasonWoodTypeT.eFULLRING
                    rdFullring.Checked = True
            End Select
            chkDarkSide.Checked = .darkSide
            ' colorIx values 0 to 3 select red, green, blue and gray; any other value leaves the
            ' radio buttons unchanged.
            Select Case .colorIx
                Case 0
                    rdRed.Checked = True
                Case 1
                    rdGreen.Checked = True
                Case 2
                    rdBlue.Checked = True
                Case 3
                    rdGray.Checked = True
            End Select
            ' Goes through the property setter, which ignores a width outside the trackbar range.
            densitoMeterFrameWidth = .frameWidth
        End With
L0:
        disableUpdates = False
    End Sub
    ''' <summary>
    ''' Creates the collector on first use with its defaults: full ring, channel "B" at color index
    ''' 2, dark side, no border distance and 100 percent, which is also pushed to trbPercent.
    ''' </summary>
    Private Function myCICollector() As CICollector
        If _myCiCollector Is Nothing Then
            _myCiCollector = New CICollector(-1)
            With _myCiCollector
                .woodType = seasonWoodTypeT.eFULLRING
                .channel = "B"
                .colorIx = 2
                .borderDistance = 0
                .darkSide = True
                .frameWidthLimitingFactor = 1
                .usePercent = 100
                trbPercent.Value = .usePercent
            End With
        End If
        Return (_myCiCollector)
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Order matters: the special mode is cancelled and the DataBox group closed before the main
    ''' form leaves densitometer mode and reloads any image that the frame display overwrote.
    ''' </summary>
    Private Sub closeDown()
        frmMain.specialModeCancel(True)
        DataBox.closeGroup()
        frmMain.toggleMode(frmImgDisplay.modeT.NOMODE)
        frmMain.reloadDestroyedImage()
    End Sub

    ''' <summary>
    ''' The calibration checkbox is enabled only when calibration data exists. The first show makes
    ''' the main form the owner; later shows restore the default size and re-read the frame-display
    ''' flag, which may have changed elsewhere.
    ''' </summary>
    Public Sub showDensitometer()
        chkEnableCalibration.Enabled = _calibrationHolder.calibrationAvailable
        chkEnableCalibration.Checked = _calibrationHolder.calibrationActiveForSomeColor
        lblColor.Text = ""
        If Not _IAmLoaded Then
            Me.Owner = frmMain
            Me.Show()
        Else
            Me.Height = defaultHeight
            Me.Width = defaultWidth
            chkColorChannelFrameDisplay.Checked = p_CIFrameDisplay
            Me.Show()
        End If

    End Sub
    Public Sub closeDensitometer()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Frame display is switched off for the whole drag, so the recalculations fired by
    ''' ValueChanged do not draw overlays on every step.
    ''' </summary>
    Private Sub trbWidth_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trbWidth.MouseDown, trbLength.MouseDown
        blueDisplayWhenTrbWidthPressed = p_CIFrameDisplay
        p_CIFrameDisplay = False
    End Sub

    ''' <summary>
    ''' Restores the saved flag and does one full recalculation with it; dragging the length
    ''' trackbar also resizes the form in spatial mode.
    ''' </summary>
    Private Sub trbWidth_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trbWidth.MouseUp, trbLength.MouseUp
        p_CIFrameDisplay = blueDisplayWhenTrbWidthPressed
        If sender Is trbLength Then
            adjustFormWidth()
        End If
        calculateHistogramData()
    End Sub

    ''' <summary>
    ''' The labels follow the trackbars once the form is loaded. p3 is moved to the point at
    ''' trbLength.Value along the line from p1 towards p2, which is skipped when both points
    ''' coincide because the line has no direction.
    ''' </summary>
    Private Sub trbDensitoMeterWidthAndLength_Scrollers(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbWidth.ValueChanged, trbLength.ValueChanged
        On Error GoTo L0
        If Not _IAmLoaded Then Exit Sub
        lblLength.Text = trbLength.Value.ToString
        lblWidth.Text = trbWidth.Value.ToString
        If disableUpdates Then Exit Sub
        With DataBox.DensitometerPoints
            If .p1 = .p2 Then Exit Sub
            .p3 = Point.Ceiling(pointOnLine(.p1, .p2, trbLength.Value))
        End With
        calculateHistogramData()
L0:
    End Sub
    ''' <summary>
    ''' Spatial mode only. For example, length 600 at scale 0.5 with densPict.Left 10 gives 300 + 10
    ''' + 25 = 335, raised to the 365 minimum; length 1000 at scale 1 gives 1035.
    ''' </summary>
    Private Sub adjustFormWidth()
        If chkSpatialDistribution.Checked Then
            Me.Width = Math.Max(365, CInt(trbLength.Value * densPictHorizScale + densPict.Left + 25))
        End If
    End Sub
    Public Function densitoMeterFrameLength() As Integer
        densitoMeterFrameLength = trbLength.Value
    End Function
    Public Property densitoMeterFrameWidth() As Integer
        Get
            densitoMeterFrameWidth = trbWidth.Value
        End Get
        Set(ByVal value As Integer)
            ' An out-of-range width is ignored silently instead of raising.
            If value >= trbWidth.Minimum And value <= trbWidth.Maximum Then
                trbWidth.Value = value
            End If
        End Set
    End Property
    Public Sub resetDensitoMeterTrackbars()
        setDensitometerFrameWidthAndLength(0, 0)
    End Sub
    ''' <summary>
    ''' Both values are clamped into their trackbar ranges first, so resetDensitoMeterTrackbars,
    ''' which passes 0 and 0, ends up at the two minimums.
    ''' </summary>
    Public Sub setDensitometerFrameWidthAndLength(ByVal width As Integer, ByVal length As Integer)
        width = minMaxEnclose(width, trbWidth.Minimum, trbWidth.Maximum)
        length = minMaxEnclose(length, trbLength.Minimum, trbLength.Maximum)
        trbWidth.Value = width
        trbLength.Value = length
    End Sub

    ''' <summary>
    ''' Returns a new Pen on each call, so the caller owns it.
    ''' </summary>
    Public Function usageDisplayPen() As Pen
        usageDisplayPen = New Pen(usageColorFromCode(myCICollector, CICollData.usageT.eBORDERFRAME), 1)
    End Function
    Public Function colorForBrushUsedArea() As Color
        colorForBrushUsedArea = blueTracer.usageColorFromCode(myCICollector, CICollData.usageT.eBORDERFRAME)
    End Function


    ''' <summary>
    ''' Recomputes the densitometer values and redraws the histogram. The static inHere flag makes
    ''' calls that arrive while a calculation is running return at once, and pan-picture painting
    ''' stays disabled until the end; both the normal and error paths clear the flag and re-enable
    ''' painting.
    ''' </summary>
    Public Sub calculateHistogramData()
        On Error GoTo L0
        Static inHere As Boolean
        ' Runs only in densitometer mode, or in start mode once at least one point has been set,
        ' the same condition HistogramDrawSpectra uses for drawing.
        If (Not DataBox.DENSITOMETERMODE) And Not (DataBox.STARTDENSITOMETERMODE And DataBox.specialPoints > 0) Then Exit Sub

        If inHere Then Exit Sub
        inHere = True
        lblColor.Text = ""

        disablePanpictpaint()


        Dim p1, p3 As Point
        Dim lbl As String
        Dim cVal As CColor
        Dim calVal As Double
        Dim xx As String

        With DataBox.DensitometerPoints
            p1 = .p1
            p3 = .p3
        End With
        ' Puts the image back if the frame display has overwritten it, so the shades are read from
        ' the real pixels.
        If DataBox.imageDestroyed Then
            frmMain.reloadDestroyedImage()
        End If
        If Not colorPath Is Nothing Then colorPath.clear()
        ' Fills colorPath with the path and extreme-point data for the rectangle from p1 to p3 at
        ' the current frame width, using the collector's settings.
        colorPathAndExtremePointInfo(colorPath, frmMain.thisBitmap, p1, p3, densitoMeterFrameWidth, Nothing, myCICollector)
        ' Spatial mode takes the shade around the extreme point and the rectangle corners;
        ' otherwise the shade comes from the whole rectangle, which also fills the three histogram
        ' arrays.
        If chkSpatialDistribution.Checked Then
            cVal = findColorShadeAroundExtremePoint(myCICollector, colorPath)
            Call getSpatialRectangleCornerPoints(frmMain.thisBitmap, p1, p3, colorPath, cornerPoints)
        Else 'chkSpatialDistribution.Checked
            cVal = calibratedShadeOfRectangleBetweenPoints(myCICollector, p1, p3, densitoMeterFrameWidth, frequency, colorShadesUsed, colorShadesUnUsed)
        End If
        calVal = cVal.origOrCalibratedColor
        ' First character of the color name, "=", then the value passed through CRound with one
        ' decimal.
        lbl = Mid(colorName(myCICollector.colorIx), 1, 1) & "=" & CRound(calVal, 1)

        xx = ""
        ' With calibration active for this channel, the form label gets a "c" prefix and the label
        ' drawn on the image adds the uncalibrated value in parentheses on a second line.
        If _calibrationHolder.calibrationActive(myCICollector.colorIx) Then
            lblColor.Text = "c" & lbl
            xx = lbl & vbCrLf & "(" & cVal.origColor.ToString & ")"
        Else
            lblColor.Text = lbl
            xx = lbl
        End If
        DataBox.DensitometerPoints.lbl = xx
        ' The title always shows the calibrated mean of the whole rectangle, whatever percentage
        ' and wood type are selected.
        Me.Text = "Densitometer  " & Mid(colorName(myCICollector.colorIx), 1, 1) & "=" & CRound(colorPath.meanRectColor.calibratedColor, 1) & " (100% of the whole frame)"

        ' The pickup-rectangle data on thatBitmap is purged only in rectangle mode with the frame
        ' display on, and not while the user is still setting points.
        If Not chkSpatialDistribution.Checked Then
            If p_CIFrameDisplay And Not DataBox.STARTDENSITOMETERMODE Then
                purgeAllPickupRectangleData(myCICollector, frmMain.thatBitmap)
            End If
        End If
        ' The repaint request is set before painting is re-enabled so the pan picture redraws once
        ' with the new data.
        requestPanPictRepaint = True
        enablePanpictPaint()
        densPict_Paint2()
        inHere = False
        Exit Sub
L0:
        ' The error path still clears the guard and re-enables painting, so one failure does not
        ' block later calculations.
        inHere = False
        enablePanpictPaint()
    End Sub

    Private Sub btnCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalculate.Click
        calculateHistogramData()
    End Sub
    ''' <summary>
    ''' Acts only once the form is loaded and visible. If a rectangle exists it recalculates so the
    ''' overlay follows the checkbox; otherwise it reloads the image to remove any overlay.
    ''' </summary>
    Private Sub chkColorChannelFrameDisplay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkColorChannelFrameDisplay.CheckedChanged
        If Me.Visible And IAmLoaded() Then
            p_CIFrameDisplay = chkColorChannelFrameDisplay.Checked
            If (DataBox.specialPoints = 1 AndAlso DataBox.STARTDENSITOMETERMODE) Or DataBox.DENSITOMETERMODE Then
                calculateHistogramData()
            Else
                frmMain.reloadDestroyedImage()
            End If
        End If
    End Sub

    Private Sub densPict_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles densPict.Paint

        densPict_Paint(e.Graphics)

    End Sub
    ''' <summary>
    ''' Returns False, the default, when frequency is Nothing.
    ''' </summary>
    Private Function HistogramDrawSpectra() As Boolean
        If frequency Is Nothing Then Exit Function
        HistogramDrawSpectra = DataBox.DENSITOMETERMODE Or (DataBox.STARTDENSITOMETERMODE And DataBox.specialPoints > 0)
    End Function
    ''' <summary>
    ''' Draws into g, or straight onto densPict when g is Nothing. readyDataScale is pixels per
    ''' shade: a width of 517 gives 510 / 255 = 2, and readyScale = CInt(1.5) = 2 is then the bar
    ''' pen width.
    ''' </summary>
    Private Sub densPict_Paint(ByVal g As Graphics)
        On Error GoTo L0
        If g Is Nothing Then
            If densPictGraphics Is Nothing Then densPictGraphics = densPict.CreateGraphics
            g = densPictGraphics
        End If
        Dim frequencyHeight(255) As Integer
        Dim colorUsedHeight(255) As Integer
        Dim colorNoUsedHeight(255) As Integer
        Dim xS As Single
        Dim zS As Integer
        Dim col As Boolean
        Dim i As Integer
        Dim pen2Use As Boolean
        Dim p2Use As Pen
        Dim s As Single
        Dim ss As Single
        Dim x1, x2 As Integer
        Dim maxFreq As Integer
        Dim boldFont As Font
        Dim readyDataScale As Single = (densPict.Width - 7) / 255
        Dim readyScale As Integer = CInt(readyDataScale - 0.5)
        g.Clear(densPict.BackColor)
        If HistogramDrawSpectra() Then
            ' The pens are recreated on each paint so their colors follow the current usage color
            ' codes.
            If bluePen IsNot Nothing Then bluePen.Dispose()
            If unUsedPen IsNot Nothing Then unUsedPen.Dispose()
            bluePen = New Pen(usageColorFromCode(myCICollector, CICollData.usageT.eBORDERFRAME), readyScale)
            unUsedPen = New Pen(usageColorFromCode(myCICollector, CICollData.usageT.eCALIBRATING), readyScale)
            ' Spatial mode: the first contiguous run of used shades is shaded as a background band
            ' at the path's horizontal scale, then one white line per path sample is drawn, with
            ' horizontal grid lines.
            If chkSpatialDistribution.Checked Then
                x2 = -1
                x1 = -1
                For i = 0 To colorPath.shadeUsed.Length - 1
                    If colorPath.shadeUsed(i) Then
                        x1 = i
                        x2 = i
                        Exit For
                    End If
                Next
                For i = x1 + 1 To colorPath.shadeUsed.Length - 1
                    If Not colorPath.shadeUsed(i) Then Exit For
                    x2 = i
                Next
                g.FillRectangle(type2Brush(myCICollector.colorIx), x1 * densPictHorizScale, 0, (x2 - x1 + 1) * densPictHorizScale, densPict.Height)
                stdPen = Pens.White
                If spatialToShow.Length <> colorPath.spatialColor.Length Then
                    ReDim spatialToShow(colorPath.spatialColor.Length - 1)
                End If
                ' Bar height scales shade 255 to the plot height minus 5; with a height of 305,
                ' origColor 255 gives 300 and origColor 51 gives 60.
                For i = 0 To colorPath.spatialColor.Length - 1
                    spatialToShow(i) = colorPath.spatialColor(i).origColor * (densPict.Height - 5) / 255
                    g.DrawLine(stdPen, CSng((i + 1)) * densPictHorizScale, CSng(densPict.Height - 1), CSng((i + 1)) * densPictHorizScale, CSng(densPict.Height - spatialToShow(i)))
                Next
                ' Grid lines every 10 shades: multiples of 50 are always drawn, with the 2-pixel
                ' pen when the plot is taller than 200; the others are drawn only in tall plots.
                col = densPict.Height > 200
                For i = 10 To 255 Step 10
                    Dim y As Integer = i * (densPict.Height - 5) / 255
                    If 50 * (i \ 50) = i Then
                        pen2Use = True
                        If col Then
                            p2Use = scalePen2
                        Else
                            p2Use = scalePen1
                        End If
                    Else
                        pen2Use = col
                        p2Use = scalePen1
                    End If
                    If pen2Use Then
                        g.DrawLine(p2Use, 1, densPict.Height - y, densPict.Width, densPict.Height - y)
                    End If
                Next
            Else
                ' Rectangle mode: the white pen is as wide as one shade column, and vertical grid
                ' lines at x = 1 + i * readyDataScale mark every 10 shades, with thicker lines at
                ' multiples of 50.
                If stdPen IsNot Nothing AndAlso stdPen IsNot Pens.White Then stdPen.Dispose()
                stdPen = New Pen(Color.White, readyScale)
                For i = 10 To 255 Step 10
                    If 50 * (i \ 50) = i Then
                        p2Use = scalePen2
                    Else
                        p2Use = scalePen1
                    End If
                    xS = 1 + i * readyDataScale
                    g.DrawLine(p2Use, xS, densPict.Height - 1, xS, 0)
                Next
                ' zS is the tallest bin. Below 5 counts only the grid is drawn, and the method
                ' returns before the start-mode prompt.
                zS = 0
                For i = 0 To 255
                    zS = Math.Max(zS, frequency(i))
                Next
                If zS < 5 Then Exit Sub
                ' Every series is scaled by the same tallest bin, so the used and unused bars stay
                ' in proportion to the totals. With zS 400 and height 305, a count of 100 gives 75
                ' pixels.
                For i = 0 To 255
                    frequencyHeight(i) = frequency(i) * (densPict.Height - 5) / zS
                    colorUsedHeight(i) = colorShadesUsed(i) * (densPict.Height - 5) / zS
                    colorNoUsedHeight(i) = colorShadesUnUsed(i) * (densPict.Height - 5) / zS
                Next
                ss = 0
                ' Shade i fills pixel columns from CInt(i * scale + 1) up to, but not including,
                ' CInt((i + 1) * scale + 1); at scale 2, shade 3 covers x = 7 and 8. Each column
                ' gets one vertical line per series.
                For i = 0 To 255
                    xS = CInt(i * readyDataScale + 1)
                    ss = CInt((i + 1) * readyDataScale + 1)
                    While xS < ss
                        ' The white total is drawn only where it exceeds both subsets; the used
                        ' and unused bars are then drawn over it in their usage colors.
                        If frequencyHeight(i) > colorUsedHeight(i) And frequencyHeight(i) > colorNoUsedHeight(i) Then _
                        g.DrawLine(stdPen, xS, densPict.Height - 1, xS, densPict.Height - frequencyHeight(i))
                        If colorUsedHeight(i) > 0 Then _
                        g.DrawLine(bluePen, xS, densPict.Height - 1, xS, densPict.Height - colorUsedHeight(i))
                        If colorNoUsedHeight(i) > 0 Then _
                        g.DrawLine(unUsedPen, xS, densPict.Height - 1, xS, densPict.Height - colorNoUsedHeight(i))
                        xS = xS + 1
                    End While
                Next

            End If
        End If

        ' The prompt is drawn while the user still has to place the rectangle's points.
        If DataBox.STARTDENSITOMETERMODE Then
            boldFont = New Font("Helvetica", 10, FontStyle.Bold)
            g.DrawString("Please set two points to draw", boldFont, Brushes.Black, 30, 20)
            g.DrawString("a rectangle on your image!", boldFont, Brushes.Black, 30, 40)
            boldFont.Dispose()
        End If
        Exit Sub
L0:

    End Sub
    ''' <summary>
    ''' Paints into an off-screen BufferedGraphics and renders it to densPict in one step. A static
    ''' flag drops calls made while a paint is running, and both Graphics objects are disposed on
    ''' the normal and error paths.
    ''' </summary>
    Private Sub densPict_Paint2()

        On Error GoTo L1
        Static inHere As Boolean = False
        If inHere Then Exit Sub
        inHere = True
        Dim myCurrentBufferedGraphics As BufferedGraphicsContext = BufferedGraphicsManager.Current
        Dim cg As Graphics = densPict.CreateGraphics()
        Dim g As BufferedGraphics = myCurrentBufferedGraphics.Allocate(cg, densPict.DisplayRectangle)
        Dim h As Graphics = g.Graphics
        densPict_Paint(h)
        g.Render()
L1:
        If g IsNot Nothing Then g.Dispose()
        If cg IsNot Nothing Then cg.Dispose()
        inHere = False
        Exit Sub

    End Sub

    Private Sub trbPercent_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trbPercent.MouseDown
        BlueDisplayWhenTrbPercentPressed = p_CIFrameDisplay
    End Sub
    ''' <summary>
    ''' ValueChanged recalculated with frame display off during the drag, so one more recalculation
    ''' on release draws the frame.
    ''' </summary>
    Private Sub trbPercent_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trbPercent.MouseUp
        If p_CIFrameDisplay Then
            calculateHistogramData()
        End If
    End Sub
    ''' <summary>
    ''' The label always follows the trackbar. After Load, and outside copyDataFromCICollector, the
    ''' new percentage goes into the collector, and the recalculation runs with frame display
    ''' switched off and then restored.
    ''' </summary>
    Private Sub trbPercent_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbPercent.ValueChanged
        lblPercent.Text = trbPercent.Value.ToString
        If Not _IAmLoaded Or disableUpdates Then
            Exit Sub
        End If
        Dim temp As Boolean = p_CIFrameDisplay
        p_CIFrameDisplay = False
        myCICollector.usePercent = trbPercent.Value
        calculateHistogramData()
        p_CIFrameDisplay = temp
        Exit Sub
    End Sub
    Private Sub chkDarkSide_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDarkSide.CheckedChanged
        ' The designer's Checked fires this before trbPercent has its range: Load sets up the collector.
        If disableUpdates Or Not IAmLoaded() Then Exit Sub
        myCICollector.darkSide = chkDarkSide.Checked
        If IAmLoaded() Then
            calculateHistogramData()
        End If
    End Sub

    ''' <summary>
    ''' Selecting latewood, like earlywood below, stores the wood type, re-enables the percentage
    ''' trackbar and recalculates once the form is loaded.
    ''' </summary>
    Private Sub rdLatewood_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdLatewood.CheckedChanged
        If disableUpdates Then Exit Sub
        If rdLatewood.Checked Then
            myCICollector.woodType = seasonWoodTypeT.eLATEWOOD
            trbPercent.Enabled = True
            If IAmLoaded() Then
                calculateHistogramData()
            End If
        End If
    End Sub

    Private Sub rdEarlywood_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdEarlywood.CheckedChanged
        If disableUpdates Then Exit Sub
        If rdEarlywood.Checked Then
            myCICollector.woodType = seasonWoodTypeT.eEARLYWOOD
            trbPercent.Enabled = True
            If IAmLoaded() Then
                calculateHistogramData()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Full ring in spatial mode locks the percentage: the trackbar is disabled and forced to 100
    ''' with a warning when it was lower.
    ''' </summary>
    Private Sub rdFullring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdFullring.CheckedChanged
        If disableUpdates Then Exit Sub
        If rdFullring.Checked Then
            myCICollector.woodType = seasonWoodTypeT.eFULLRING
            If chkSpatialDistribution.Checked Then
                trbPercent.Enabled = False
                If trbPercent.Value < 100 Then
                    setPercentTo100AndWarn()
                End If
            End If
            If IAmLoaded() Then
                calculateHistogramData()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Setting the value fires trbPercent_ValueChanged, which writes usePercent to the collector
    ''' and recalculates once the form is loaded.
    ''' </summary>
    Private Sub setPercentTo100AndWarn()
        trbPercent.Value = 100
        MsgBox("Warning: Percentage changed to 100%")
    End Sub
    ''' <summary>
    ''' Switching between rectangle and spatial mode swaps the header text and alignment, shows the
    ''' zoom button only in spatial mode, applies the full-ring percentage lock, then resizes, lays
    ''' out and recalculates.
    ''' </summary>
    Private Sub chkSpatialDistribution_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSpatialDistribution.CheckedChanged
        If disableUpdates Then Exit Sub
        If chkSpatialDistribution.Checked Then
            lblHeader.Text = colorShadesAlongPathHead
            lblHeader.Left = btnZoom.Left + btnZoom.Width + 5
            lblHeader.TextAlign = ContentAlignment.TopLeft
            If rdFullring.Checked Then
                trbPercent.Enabled = False
                If trbPercent.Value < 100 Then setPercentTo100AndWarn()
            End If
        Else
            lblHeader.Left = densPict.Left
            lblHeader.Text = frequenciesHead
            lblHeader.TextAlign = ContentAlignment.TopCenter
            trbPercent.Enabled = True
        End If
        If IAmLoaded() Then
            btnZoom.Visible = chkSpatialDistribution.Checked
            adjustFormWidth()
            frmDensitometer_Resize()
            calculateHistogramData()
        End If
    End Sub

    ''' <summary>
    ''' Shared by the four color radios; only the newly checked button acts. Its Tag is mapped to a
    ''' color index through calibrationLookup, and the channel name is derived from that index.
    ''' </summary>
    Private Sub rd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdRed.CheckedChanged, rdGreen.CheckedChanged, rdBlue.CheckedChanged, rdGray.CheckedChanged
        Dim rb As RadioButton = CType(sender, RadioButton)
        If disableUpdates Then Exit Sub
        If IAmLoaded() And rb.Checked Then
            With myCICollector
                .colorIx = calibrationLookup.colorIndex(rb.Tag.ToString)
                .channel = colorName(.colorIx)
            End With

            calculateHistogramData()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while points are already being picked. Otherwise it toggles the main form's
    ''' densitometer button, and calls it a second time when the first call did not leave DataBox in
    ''' start mode.
    ''' </summary>
    Private Sub btnNewRectangle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewRectangle.Click
        If DataBox.STARTDENSITOMETERMODE Then
            Exit Sub
        End If
        disablePanpictpaint()
        frmMain.tsBtn_Densitometer_Click()
        If DataBox.STARTDENSITOMETERMODE Then
        Else
            frmMain.tsBtn_Densitometer_Click()
        End If
        requestPanPictRepaint = True
        enablePanpictPaint()
        densPict_Paint2()
    End Sub
    ''' <summary>
    ''' Repaints only when the form is loaded and visible, without recalculating.
    ''' </summary>
    Public Sub redrawHistogram()
        If IAmLoaded() And Me.Visible Then
            densPict_Paint2()
        End If
    End Sub
    Private Sub frmDensitometer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        frmDensitometer_Resize()
    End Sub
    ''' <summary>
    ''' Lays out from the bottom up. densPict is at least 260 wide and, in rectangle mode, at most
    ''' 1040, about 4 pixels per shade. The bottom buttons follow the form height but never rise
    ''' above 455, or 310 in spatial mode; each group is stacked above the one below it,
    ''' grpColorSpace sits under grpWoodToSelect, and the plot takes the height left above the
    ''' header.
    ''' </summary>
    Private Sub frmDensitometer_Resize()
        If _IAmLoaded Then
            With densPict
                Dim pw As Integer = 260
                If chkSpatialDistribution.Checked Then
                    .Width = Math.Max(pw, Me.Width - densPict.Left - SystemInformation.FrameBorderSize.Width - 15)
                Else
                    .Width = Math.Max(pw, Math.Min(1040, Me.Width - densPict.Left - SystemInformation.FrameBorderSize.Width - 15))
                End If
            End With
            Dim plotBottomHeight As Integer = 515
            If chkSpatialDistribution.Checked Then
                plotBottomHeight = 370
            End If

            btnNewRectangle.Top = Math.Max(plotBottomHeight - 60, Me.Height - SystemInformation.CaptionHeight - 2 * SystemInformation.FrameBorderSize.Height - btnNewRectangle.Height - 10)
            btnClose.Top = btnNewRectangle.Top
            With btnCopyFrom
                .Top = btnNewRectangle.Top - .Height - 20
                txtCICollectorCopyFrom.Top = .Top
                scrCICollectorCopyFrom.Top = .Top
                btnCalculate.Top = .Top
            End With

            With Me.chkEnableCalibration
                .Top = btnCopyFrom.Top - .Height - 14
            End With
            With Me.chkColorChannelFrameDisplay
                .Top = chkEnableCalibration.Top - .Height - 3
            End With
            With Me.chkSpatialDistribution
                .Top = chkColorChannelFrameDisplay.Top - .Height - 3
            End With
            With grpWoodToSelect
                .Top = chkSpatialDistribution.Top - .Height - 8
                Dim m As Boolean = chkSpatialDistribution.Checked
                ' The dark-side choice is available only in rectangle mode.
                chkDarkSide.Enabled = Not m
            End With
            With grpColorSpace
                .Top = grpWoodToSelect.Top + grpWoodToSelect.Height + 7
            End With

            With Me.grpSampleArea
                .Top = grpWoodToSelect.Top - .Height - 6
            End With
            With Me.lblHeader
                .Top = grpSampleArea.Top - .Height - 10
            End With
            densPict.Height = lblHeader.Top - densPict.Top - 5
            With densPict
                .Height = lblHeader.Top - .Top - 5
                lblHeader.Width = .Width
            End With
            btnZoom.Top = densPict.Top + densPict.Height

        End If
        densPict.Invalidate()
    End Sub

    ''' <summary>
    ''' Returns False, the default, outside spatial mode.
    ''' </summary>
    Function showPathUsage() As Boolean
        If chkSpatialDistribution.Checked Then
            showPathUsage = chkColorChannelFrameDisplay.Checked And _showPathUsage
        End If
    End Function
    ''' <summary>
    ''' The scroller is reversed: with Maximum 5, Value 2 shows collector 4. Maximum is first
    ''' brought up to date with p_CICollectors, and Value is clamped when the count shrinks.
    ''' </summary>
    Private Sub scrCICollectorCopyFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles scrCICollectorCopyFrom.ValueChanged
        Dim rev As Integer = 0

        If Not _IAmLoaded Then Exit Sub
        With scrCICollectorCopyFrom
            If p_CICollectors <> .Maximum Then
                .Maximum = p_CICollectors
                If .Value > .Maximum Then
                    .Value = .Maximum
                End If
            End If
            rev = .Maximum - .Value + 1
        End With
        txtCICollectorCopyFrom.Text = rev.ToString
    End Sub


    ''' <summary>
    ''' The typed index must not exceed the number of collectors. After the copy the controls are
    ''' refreshed from the collector, and borderDistance is reset to 0 before recalculating.
    ''' </summary>
    Private Sub btnCopyFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyFrom.Click
        Dim index As Integer

        index = CInt(txtCICollectorCopyFrom.Text)
        If index <= p_CICollectors Then
            _myCiCollector.copyToMe(p_CICollector(index))
            copyDataFromCICollector()
            _myCiCollector.borderDistance = 0
            calculateHistogramData()
        End If
    End Sub
    ''' <summary>
    ''' At scale 0.5 a click zooms in to 1; at 1 it zooms out to 0.5.
    ''' </summary>
    Private Sub btnZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoom.Click
        btnZoom_Click(densPictHorizScale < 1)

    End Sub
    Private Sub btnZoom_Click(ByVal zoomIn As Boolean)
        densPictHorizScale = CSng(IIf(zoomIn, 1, 0.5))
        ' The icon shows the action the next click takes: zoom in at scale 0.5, zoom out at 1.
        btnZoom.ImageIndex = imlIcons.Images.IndexOfKey(CStr(IIf(densPictHorizScale < 1, "ZOOMIN", "ZOOMOUT")))
        adjustFormWidth()
        densPict.Invalidate()
    End Sub
    ''' <summary>
    ''' Passes the state to the main form and the calibration form before recalculating with it.
    ''' </summary>
    Private Sub chkEnableCalibration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableCalibration.CheckedChanged
        frmMain.turnCalibrationON_OFF(chkEnableCalibration.Checked)
        frmColorCalibration.synchronizeCalibration()
        calculateHistogramData()
    End Sub
    ''' <summary>
    ''' Setting Checked fires chkEnableCalibration_CheckedChanged, so calibration is passed on again
    ''' and the values are recalculated.
    ''' </summary>
    Public Sub synchronizeDensitometer()
        If IAmLoaded() Then
            chkEnableCalibration.Checked = p_CI_CalibrationEnable
        End If
    End Sub
    ''' <summary>
    ''' Resets the color label and the title shown while no measurement is present.
    ''' </summary>
    Public Sub clearOldData()
        lblColor.Text = ""
        Me.Text = "Densitometer (T)"
    End Sub


    ''' <summary>
    ''' Shared by three checkboxes and the gamma-default button. Raw dark format forces linear RGB
    ''' on and disables its checkbox; sRGB output can be changed only with raw or linear input and
    ''' is forced on otherwise. The default button sets raw off and linear and sRGB output on. The
    ''' counter makes the handler ignore the events its own assignments fire.
    ''' </summary>
    Private Sub chk_sRGB_LinRGB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseLinearRGBforArithmethics.CheckedChanged, chkOutputNormal_sRGB.CheckedChanged, chkImageInRawDarkFormat.CheckedChanged, btnGammaDefault.Click
        On Error GoTo L0
        If disableCheckboxOrRadiobuttonFire > 0 Then Exit Sub
        disableCheckboxOrRadiobuttonFire += 1


        If sender Is btnGammaDefault Then
            chkImageInRawDarkFormat.Checked = False
            chkUseLinearRGBforArithmethics.Checked = True
            chkOutputNormal_sRGB.Checked = True
        End If
        chkUseLinearRGBforArithmethics.Enabled = Not chkImageInRawDarkFormat.Checked
        chkOutputNormal_sRGB.Enabled = chkImageInRawDarkFormat.Checked Or chkUseLinearRGBforArithmethics.Checked
        If Not chkOutputNormal_sRGB.Enabled Or Not chkUseLinearRGBforArithmethics.Checked Then
            chkOutputNormal_sRGB.Checked = True
        End If
        If chkImageInRawDarkFormat.Checked Then
            chkUseLinearRGBforArithmethics.Checked = True
        End If
        If Not chkUseLinearRGBforArithmethics.Checked Then
            chkOutputNormal_sRGB.Checked = True
        End If
        ' The result is pushed to the setup form and then used for a new calculation.
        frmSetupBlue.copyDensitometerSettings()
        calculateHistogramData()
L0:
        disableCheckboxOrRadiobuttonFire -= 1
    End Sub
    ''' <summary>
    ''' Mirrors the setup form's three checkboxes, with the counter raised so the shared handler
    ''' does not copy them back to the setup form; the enabled states are taken from the setup form
    ''' first, then one recalculation follows.
    ''' </summary>
    Public Sub copySetupBlueSettings()
        On Error GoTo L0
        If Not IAmLoaded() Then Exit Sub
        disableCheckboxOrRadiobuttonFire += 1
        With frmSetupBlue
            chkUseLinearRGBforArithmethics.Enabled = Not .chkImageInRawDarkFormat.Checked
            chkOutputNormal_sRGB.Enabled = .chkImageInRawDarkFormat.Checked Or .chkUseLinearRGBforArithmethics.Checked

            chkImageInRawDarkFormat.Checked = .chkImageInRawDarkFormat.Checked
            chkUseLinearRGBforArithmethics.Checked = .chkUseLinearRGBforArithmethics.Checked
            chkOutputNormal_sRGB.Checked = .chkOutputNormal_sRGB.Checked

        End With
        calculateHistogramData()
L0:
        disableCheckboxOrRadiobuttonFire -= 1
    End Sub

End Class
