' Shows a loaded bitmap in the panPict panel at an adjustable zoom, with scrollbars and hand-drag
' panning. Mouse clicks enter, select or replace points depending on the current mode, and a curve
' box below the image compares a sample tree-ring series with a reference at a year offset. Scale,
' resize and centre requests only set the flags scaleChanged, reSized and centerRequest.
' updScalingAndPosData applies them on the next paint, working out imgX/imgY, imgLeft/imgTop, the
' source rectangle and the scrollbar ranges; panpictPaintNew then draws the image and its
' overlays. An image point becomes a panel point by x * _XYscale + imgLeft, and a panel point goes
' back by (x - imgLeft) / _XYscale. Overridable stubs such as addNewData, findData and drawPoints
' are left for the inheriting form to fill in. Every offset change recomputes the correlation and
' redraws both the curves and the image.
#Region "Imports statements"
Imports System.IO
Imports System.Drawing.Color
Imports System.Drawing
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing.Bitmap
Imports System.Drawing.Graphics
Imports System.Drawing.Imaging
Imports WindowsControlLibrarySyrenia1
Imports System.Drawing.Drawing2D
#End Region
Partial Public Class frmImgDisplay
#Region "Variables"
#Region "Public instance specified variables"
    ''' <summary>
    ''' Index into p() of the selected point. Every check in this form treats 0 as no selection, so
    ''' index 0 is never used for a selected point.
    ''' </summary>
    Public selectedData As Integer
    ''' <summary>
    ''' The displayed bitmap, owned by this form. _openImage may swap it for a 24bpp copy, and
    ''' _closeImage disposes it.
    ''' </summary>
    Public thisBitmap As Bitmap
#End Region


#Region "Private instance unspecified variables"
    ''' <summary>
    ''' The active mouse mode. It is changed only through _setMode, so leaving REPLACEMODE always
    ''' notifies frmMain.
    ''' </summary>
    Private _currentMode As modeT
    ''' <summary>
    ''' Flipped by the default right-click action through toggle_GroupedData.
    ''' </summary>
    Private _groupedData As Boolean
    ''' <summary>
    ''' Size of the bitmap in image pixels, set when an image is opened.
    ''' </summary>
    Private photoX As Integer
    Private photoY As Integer
    ''' <summary>
    ''' Width of the panel in panel pixels, set by setPanPictWidthHeight during resizing.
    ''' </summary>
    Private panelX As Integer  'Calibrated
    Private panelY As Integer  'Calibrated
    ''' <summary>
    ''' Panel pixels per image pixel. Both _setXYScale overloads cap it at maxXYScale.
    ''' </summary>
    Private _XYscale As Double = 1 'Calibrated
    ''' <summary>
    ''' Zoom ceiling. _openImage resets it for each image from the pixel count, so larger images get
    ''' a lower ceiling.
    ''' </summary>
    Private maxXYScale As Single = 5
    ''' <summary>
    ''' Image pixel drawn at the panel's top-left corner. It is recomputed from imgLeft/imgTop on
    ''' every paint.
    ''' </summary>
    Private topLeftSourceCornerX As Integer 'Calibrated
    Private topLeftSourceCornerY As Integer 'Calibrated
    ''' <summary>
    ''' Last mouse position on the panel, in panel pixels. It is stored on every move, even off the
    ''' image, and used by the concentric circles and getCursorPixCoord.
    ''' </summary>
    Private cursorOnPanelX As Integer = 0      'Calibrated
    Private cursorOnPanelY As Integer = 0      'Calibrated
    ''' <summary>
    ''' Size of the image on screen (photo size times scale), recomputed only when the scale
    ''' changes.
    ''' </summary>
    Private imgX As Integer     'Calibrated
    Private imgY As Integer     'Calibrated
    ''' <summary>
    ''' Panel position of the image's top-left corner. It is negative when scrolled and kept within
    ''' panelX - imgX .. 0 whenever the image is larger than the panel.
    ''' </summary>
    Private imgLeft As Integer  'Calibrated
    Private imgTop As Integer   'Calibrated
    ''' <summary>
    ''' Number of image pixels that fit in the panel at the current scale, capped at the photo size.
    ''' </summary>
    Private sourceRectWidth As Integer      'Calibrated
    Private sourceRectHeight As Integer     'Calibrated
    Private topLeftDestCornerX As Integer     'Calibrated
    Private topLeftDestCornerY As Integer     'Calibrated
    Private destRectWidth As Integer     'Calibrated
    Private destRectHeight As Integer     'Calibrated
    ''' <summary>
    ''' Image-pixel point to bring to the panel centre on the next updScalingAndPosData, honoured
    ''' only while centerRequest is set.
    ''' </summary>
    Private centerReqX As Integer           'NOT Calibrated
    Private centerReqY As Integer           'NOT Calibrated
    ''' <summary>
    ''' Last mouse position that calcXYLocation found over the image, in panel pixels;
    ''' XOnImage/YOnImage hold the same point in image pixels.
    ''' </summary>
    Private XOnPanel As Integer             'NOT Calibrated
    Private YOnPanel As Integer             'NOT Calibrated
    Private XOnImage As Integer             'NOT Calibrated
    Private YOnImage As Integer             'NOT Calibrated
    ''' <summary>
    ''' True only when the last calcXYLocation point lay inside both the panel and the drawn image.
    ''' </summary>
    Private XYValid As Boolean
    ''' <summary>
    ''' One-shot flags, consumed and cleared together at the end of updScalingAndPosData.
    ''' </summary>
    Private scaleChanged As Boolean
    Private reSized As Boolean
    Private VScrolled As Boolean
    Private HScrolled As Boolean
    Private centerRequest As Boolean
    ''' <summary>
    ''' Set in Load, so Resize events raised while the form is still being built are ignored.
    ''' </summary>
    Private loadedOrAlmostLoaded As Boolean
    ''' <summary>
    ''' Hand-drag state. The start positions are captured on mouse down, and each move offsets the
    ''' image by the panel distance from that start.
    ''' </summary>
    Private handMouseDown As Boolean
    Private dragStartXOnPanel As Integer
    Private dragStartYOnPanel As Integer
    Private imgLeftAtDragStart As Integer
    Private imgTopAtDragStart As Integer
    ''' <summary>
    ''' Logical range of both image scrollbars; Value / SMAX gives the scroll position as a fraction
    ''' from 0 to 1.
    ''' </summary>
    Private Const SMAX As Integer = 1000
    ''' <summary>
    ''' Image coordinates of the last entered or replaced point. Shift-constrained entry and the
    ''' crossing-line previews read them.
    ''' </summary>
    Private lastSetX As Integer
    Private lastSetY As Integer
    ''' <summary>
    ''' Cleared by reset_SetOnSameLineMechanism so the next Shift-click is not constrained to the
    ''' last point.
    ''' </summary>
    Public lastSet As Boolean
    ''' <summary>
    ''' Cached drawing surface for the panel. Resizing recreates it, closing an image disposes it,
    ''' and every paint overwrites it with the graphics being painted.
    ''' </summary>
    Private panPictGraphics As Graphics
    ''' <summary>
    ''' Created lazily from panPict.BackColor on the first paint; it fills the panel area not
    ''' covered by the image.
    ''' </summary>
    Private panelBrush As SolidBrush
    Private _dataModePerpendicular As Boolean = False 'Keeps track of whether data point input mode is "perpendicular" or not.
    ''' <summary>
    ''' Panel pixels per year in the curve box. For example, a 555-pixel-wide box divided by 11.1
    ''' gives a scroller page of 50 years.
    ''' </summary>
    Public yearDiff As Double = 11.1
    'The next variable registers that the horisontal scroller of pBoxCooR (=curveScroller) has been used for showing
    'large curve values rapidly, i.e. only _plotCurve is called. The display only takes place when the scroller is released (KeyUp)
    Private _bigCurveShifting As Boolean = False
    ''' <summary>
    ''' Counts arrow-key shifts since the last KeyUp. bigCurveShifting needs more than one before
    ''' correlation work is skipped.
    ''' </summary>
    Private keyRepeats As Integer
    'The next variable registers that the mouse button has been pressed and not yealded inside the pBoxCooR.
    'If the left or right button has been pressed we may want to enable the Image-scroller to show the selected point.
    Private pBoxCooRMouseIsDown As Boolean = False

    ''' <summary>
    ''' Year shift of the sample series against the reference. Writes through the offset property
    ''' trigger recalculation; adjustOffset changes it silently.
    ''' </summary>
    Private _offset As Integer = 0 'Tells offset of keeping track of offset to be used inside the module.
    ''' <summary>
    ''' Reference and sample series shown in the curve box. The sample is drawn at the offset and
    ''' the reference at 0.
    ''' </summary>
    Public refTree As New treeData(True)
    Public sampleTree As New treeData(False)
    ''' <summary>
    ''' Highest scroll value of the curve scroller. btnOlderTimes_Update jumps there when later
    ''' times are shown at the right.
    ''' </summary>
    Public curveScrollerMax As Integer
    Public showSelectedPoints As Boolean = False
#End Region
#End Region


#Region "Declarations of public sensitive avents and enumerals to be specified by the inheriting class"
    ''' <summary>
    ''' Default right-click behaviour. An inheriting form can override it to do something else.
    ''' </summary>
    Public Overridable Sub right_mouseaction()
        toggle_GroupedData()
    End Sub
    Public Overridable Sub adjustButtonsAndMouse()
    End Sub

    ''' <summary>
    ''' Default point entry. It draws a plus numbered from a Static counter that keeps growing
    ''' across calls and images, labelled with txtLine's text, and marks it as a season-wood point
    ''' in SEASONWOODMODE.
    ''' </summary>
    Public Overridable Sub addNewData(ByVal x As Integer, ByVal y As Integer, ByVal savePointLabel As Boolean)
        Static pointNumber As Integer
        pointNumber += 1
        Dim thisPointType As CooRparameters.ePointTypeT
        If currentMode() = modeT.SEASONWOODMODE Then
            thisPointType = CooRparameters.ePointTypeT.eSEASONWOODPNT
        Else
            thisPointType = CooRparameters.ePointTypeT.eSTDPNT
        End If
        drawPlus(x, y, CStr(pointNumber), txtLine.Text, thisPointType, False, False, "", False)
    End Sub


    ''' <summary>
    ''' The empty Overridable members here are hooks. With no override they do nothing, so replace
    ''' clicks, data lookups and buffer releases have no effect.
    ''' </summary>
    Public Overridable Sub replaceAPoint(ByVal pointIx As Integer, ByVal x As Integer, ByVal y As Integer)
    End Sub

    Public Overridable Sub releaseBufferedData()
    End Sub
    ''' <summary>
    ''' Multiplies the current scale. _setXYScale first records the current view centre, so the zoom
    ''' keeps the same image point in the middle.
    ''' </summary>
    Public Sub changeScale(ByVal multiplyBy As Double)
        _setXYScale(_XYscale * multiplyBy)
    End Sub
    Public Function XYScale() As Double
        Return _XYscale
    End Function
    Public Sub setXYScale(ByVal v As Double)
        _setXYScale(v)
    End Sub
    Public Sub do_MouseDown(ByVal Shift As Boolean)
        _do_MouseDown(Shift)
    End Sub
    ''' <summary>
    ''' Enlarges by 1.5 around the current centre, limited by maxXYScale.
    ''' </summary>
    Public Sub zoomIn()
        _requestCurrentCenter()
        changeScale(1.5)
    End Sub
    Public Sub zoomOut()
        ' Refuses to zoom out further once the scaled image is under 15 panel pixels in either
        ' direction. Because 1.5 × 0.7 = 1.05, zooming in and then out does not return exactly to
        ' the previous scale.
        If imgX < 15 Or imgY < 15 Then Exit Sub
        _requestCurrentCenter()
        changeScale(0.7)
    End Sub
    ''' <summary>
    ''' Top position of the panel. doResize reads it only on its first run, and the default is 100.
    ''' </summary>
    Public Overridable Function childsPanPictTop() As Integer
        Dim pTop As Integer = 100
        childsPanPictTop = pTop
    End Function

    Public Overridable Sub takeCareOfKeyDown(ByVal keyCode As Integer, ByVal Shift As Boolean, ByVal ctrl As Boolean, ByVal xOnSource As Integer, ByVal yOnSource As Integer)

    End Sub

    Public Overridable Sub findData(ByVal x As Integer, ByVal y As Integer)
    End Sub

    ''' <summary>
    ''' Paints with reset set, so a panel whose last image draw failed is tried again.
    ''' </summary>
    Public Sub repaint()
        bufferedPanPictPaint(True)
    End Sub


    ''' <summary>
    ''' Int truncates, so a scale of 0.256 shows as "25%".
    ''' </summary>
    Public Overridable Sub showScale(ByVal scale As Double)
        lblZoom.Text = Int(scale * 100) & "%"
    End Sub
    Public Overridable Sub setSelectCommands()
    End Sub

    Public Overridable Sub enableMenues(ByVal status As enableMenusStatus)
    End Sub

    Public Sub reset_SetOnSameLineMechanism()
        lastSet = False
    End Sub

    ''' <summary>
    ''' Setting Value in code does not raise Scroll, so the handler is called directly to move the
    ''' image. setScroll keeps the new value within 0 .. Maximum.
    ''' </summary>
    Public Sub makeVScrollerChange(ByVal v As Integer)
        setScroll(VScroller, VScroller.Value + v)
        VScroller_Scroll(Nothing, Nothing)
        panPict.Focus()
    End Sub

    Public Sub makeHScrollerChange(ByVal v As Integer)
        setScroll(HScroller, HScroller.Value + v)
        HScroller_Scroll(Nothing, Nothing)
        panPict.Focus()
    End Sub

    ''' <summary>
    ''' Checks image-pixel coordinates against the part of the image currently shown.
    ''' </summary>
    Public Function withinSourceRectangle(ByVal x As Integer, ByVal y As Integer) As Boolean
        Dim within As Boolean = _withinSourceRectangle(x, y)
        Return within
    End Function

#End Region

#Region "Public"
    ''' <summary>
    ''' Mouse modes. The helpers below test _currentMode against these values.
    ''' </summary>
    Public Enum modeT As Integer
        NOMODE
        ZOOMINMODE
        HANDMODE
        DATAINPUTMODE
        SELECTMODE
        REPLACEMODE
        SEASONWOODMODE
        CRACKMARKERMODE
        HELPLINEMODE
        DISTTOPITHMODE
        STARTDENSITOMETERMODE
        DENSITOMETERMODE
        ''' <summary>
        ''' Given explicitly as 11, the same value that DENSITOMETERMODE receives by counting from
        ''' NOMODE = 0.
        ''' </summary>
        MAXMODE = 11 'This is the highest level
    End Enum

    ''' <summary>
    ''' Passed to enableMenues to describe the state of the data.
    ''' </summary>
    Public Enum enableMenusStatus As Integer
        closed
        open
        changed
        NONE
    End Enum


    ''' <summary>
    ''' Returns False when nothing is selected or when reading p() raises an error, because On Error
    ''' jumps past the Return and the Boolean result stays at its default.
    ''' </summary>
    Public Function selectedDataVisible() As Boolean
        On Error GoTo dAna2
        If selectedData > 0 Then
            Return p(selectedData).isVisible
        End If
dAna2:
    End Function


    ''' <summary>
    ''' Bounds are inclusive. With the corner at (100,50) and a 400×300 source, (500,350) is inside
    ''' and (501,350) is not. Points left of or above the corner take the empty branch and return
    ''' False.
    ''' </summary>
    Private Function _withinSourceRectangle(ByVal x As Integer, ByVal y As Integer) As Boolean
        If x < topLeftSourceCornerX Or y < topLeftSourceCornerY Then
        ElseIf x <= topLeftSourceCornerX + sourceRectWidth AndAlso y <= topLeftSourceCornerY + sourceRectHeight Then
            Return True
        End If
    End Function


    ''' <summary>
    ''' Accepts a point only if it lies on the panel and on the drawn image. For example, imgLeft
    ''' -200, scale 2 and x = 50 give XinImage 250 and XOnImage 125, with CInt rounding half-way
    ''' values to even.
    ''' </summary>
    Private Sub calcXYLocation(ByVal x As Integer, ByVal y As Integer)
        If imageLoaded And x >= 0 And x <= panPict.Width And x >= imgLeft And x <= imgLeft + imgX _
                And y >= 0 And y <= panPict.Height And y >= imgTop And y <= imgTop + imgY Then
            XOnPanel = x
            YOnPanel = y
            Dim XinImage As Integer = x - imgLeft
            Dim YinImage As Integer = y - imgTop
            XOnImage = CInt(XinImage / _XYscale)
            YOnImage = CInt(YinImage / _XYscale)
            XYValid = True
        Else
            XYValid = False
        End If
    End Sub

    ''' <summary>
    ''' Same panel-to-image conversion without the validity check, so the result can lie outside the
    ''' image or be negative.
    ''' </summary>
    Public Sub getCursorPixCoord(ByRef x As Integer, ByRef y As Integer)
        x = CInt((cursorOnPanelX - imgLeft) / _XYscale)
        y = CInt((cursorOnPanelY - imgTop) / _XYscale)
    End Sub

    ''' <summary>
    ''' Scrollbars start at 0..SMAX until calibrateScrollBar adjusts them. The loaded flag is set
    ''' before doResize, because doResize exits without it.
    ''' </summary>
    Private Sub frmImgDisplay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VScroller.Minimum = 0
        VScroller.Maximum = SMAX
        HScroller.Minimum = 0
        HScroller.Maximum = SMAX
        loadedOrAlmostLoaded = True
        doResize()
    End Sub


    Private Sub ImageFormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If loadedOrAlmostLoaded Then doResize()
    End Sub

    ''' <summary>
    ''' True when an image is loaded and its scaled size is narrower or shorter than the panel.
    ''' Returns False with no image.
    ''' </summary>
    Public Function smallImage() As Boolean
        If imageLoaded Then
            If imgX < panelX Or imgY < panelY Then
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Lays out the image panel, its scrollbars and the optional curve controls from the form size.
    ''' On calls after the first it keeps the current view centre and repaints.
    ''' </summary>
    Public Sub doResize()
        If loadedOrAlmostLoaded = False Then Exit Sub
        Static phase As Integer = 100
        Static initialized As Boolean
        'Appearently this subroutine is called before some elements in the FORM are allocated:

        If initialized = False Then
            ' The panel top is read from childsPanPictTop only on the first run; later runs reuse
            ' the stored Static value.
            phase = childsPanPictTop()

            panPict.Top = phase
            VScroller.Top = phase
        End If
        ' Height left for the panel below its top after the horizontal scrollbar and a 63-pixel
        ' margin. Max keeps it from going negative.
        Dim phaseHeight As Integer = Max(0, Me.Height - phase - HScroller.Height - 63)
        Dim freeWidth As Integer = Me.Width - 2 * SystemInformation.BorderSize.Width - panPict.Left - VScroller.Width - 25
        ' With the curve display on, the curve height plus 31 pixels is taken from the panel, and
        ' the curve box, scroller and buttons are stacked in the space freed below.
        If (p_enableRingWidthCurveDisplay) Then
            phaseHeight = Max(0, phaseHeight - p_CurveHeight - 31)

            Dim curveTop As Integer = phase + phaseHeight + HScroller.Height + 1

            pBoxCooR.Top = curveTop + 36

            ' Puts the scroller at the bottom of a p_CurveHeight-tall strip; pBoxCooR then fills
            ' the strip above it, 2 pixels short.
            curveScroller.Top = pBoxCooR.Top + (p_CurveHeight - curveScroller.Height)

            curveScroller.Width = freeWidth
            pBoxCooR.Height = curveScroller.Top - pBoxCooR.Top - 2
            pBoxCooR.Width = freeWidth

            panOffset.Top = pBoxCooR.Top - panOffset.Height + 1
            panOffset.Left = pBoxCooR.Left + (pBoxCooR.Width \ 3)

            cmdCorr.Top = pBoxCooR.Top - cmdCorr.Height + 1
            cmdCorr.Left = panOffset.Left + panOffset.Width + 1
            lblClickForCorrc.Left = cmdCorr.Left

            lblClickForCorrc.Top = cmdCorr.Top - lblClickForCorrc.Height
            chkSampleDetrend.Top = cmdCorr.Top - 12
            chkSampleDetrend.Left = cmdCorr.Left + cmdCorr.Width + 20
            chkRefDetrend.Top = chkSampleDetrend.Top + chkSampleDetrend.Height
            chkRefDetrend.Left = chkSampleDetrend.Left
            btnShowSelected.Left = chkRefDetrend.Left + chkRefDetrend.Width + 5
            btnShowSelected.Top = cmdCorr.Top

            lblOlderTimes.Top = pBoxCooR.Top - lblOlderTimes.Height - 1
            lblOlderTimes.Left = pBoxCooR.Left + pBoxCooR.Width - lblOlderTimes.Width

            btnOlderTimes.Top = cmdCorr.Top
            btnOlderTimes.Left = lblOlderTimes.Left - btnOlderTimes.Width - 10

            txtRingWidth.Top = pBoxCooR.Top - txtRingWidth.Height - 1

            txtRingWidth.Left = panOffset.Left \ 2
        End If

        ' The curve controls' visibility follows the flag on every resize, so switching the
        ' display on or off takes effect at the next resize.
        pBoxCooR.Visible = p_enableRingWidthCurveDisplay
        curveScroller.Visible = p_enableRingWidthCurveDisplay
        lblOlderTimes.Visible = p_enableRingWidthCurveDisplay
        btnOlderTimes.Visible = p_enableRingWidthCurveDisplay
        txtRingWidth.Visible = p_enableRingWidthCurveDisplay
        panOffset.Visible = p_enableRingWidthCurveDisplay
        cmdCorr.Visible = p_enableRingWidthCurveDisplay
        lblClickForCorrc.Visible = p_enableRingWidthCurveDisplay
        btnShowSelected.Visible = p_enableRingWidthCurveDisplay
        chkSampleDetrend.Visible = p_enableRingWidthCurveDisplay
        chkRefDetrend.Visible = p_enableRingWidthCurveDisplay

        ' A height floored at 0 is skipped by setPanPictWidthHeight, which leaves the previous
        ' panel height in place.
        setPanPictWidthHeight(freeWidth, phaseHeight)

        ' The cached surface belongs to the old panel size, so it is recreated. If none exists
        ' yet, bufferedPanPictPaint creates one later.
        If Not (panPictGraphics Is Nothing) Then
            panPictGraphics.Dispose()
            panPictGraphics = panPict.CreateGraphics()
        End If
        ' The first run only marks initialisation, since the image may not be ready. Later runs
        ' store the current centre before repainting so the view stays on the same image point.
        If initialized Then
            _requestCurrentCenter()
            bufferedPanPictPaint(True)
        Else
            initialized = True
        End If
        reSized = True
    End Sub


    ''' <summary>
    ''' Non-positive sizes are ignored per dimension. A valid size also moves the adjacent
    ''' scrollbar, and reSized makes the next update recalibrate the scrollbars.
    ''' </summary>
    Private Sub setPanPictWidthHeight(ByVal newWidth As Integer, ByVal newHeight As Integer)
        If newWidth > 0 Then
            panPict.Width = newWidth
            panelX = newWidth
            VScroller.Left = panPict.Left + panelX + 2
            HScroller.Width = newWidth
        End If
        If newHeight > 0 Then
            panPict.Height = newHeight
            panelY = newHeight
            VScroller.Height = newHeight
            HScroller.Top = panPict.Top + panelY + 2
        End If
        reSized = True
    End Sub

    ''' <summary>
    ''' Records the current centre before changing the scale, so updScalingAndPosData recentres on
    ''' it. For example, with maxXYScale 8 a request of 12 becomes 8.
    ''' </summary>
    Private Sub _setXYScale(ByVal d As Double)
        _requestCurrentCenter()
        _XYscale = Min(d, maxXYScale)
        scaleChanged = True
    End Sub

    ''' <summary>
    ''' Centres on a given image point instead of the current centre; the zoom-mode click uses it to
    ''' zoom towards the clicked spot.
    ''' </summary>
    Private Sub _setXYScale(ByVal d As Double, ByVal xCenter As Integer, ByVal yCenter As Integer)

        centerReqX = xCenter
        centerReqY = yCenter
        centerRequest = True
        _XYscale = Min(d, maxXYScale)
        scaleChanged = True
    End Sub

    ''' <summary>
    ''' Prefers the selected point and falls back to the last set point. When neither exists it
    ''' returns False and leaves x and y unchanged.
    ''' </summary>
    Public Function getCurrentPoint(ByRef x As Integer, ByRef y As Integer) As Boolean
        If selectedData > 0 Then
            x = p(selectedData).x
            y = p(selectedData).y
            Return True
        ElseIf lastSet Then
            x = lastSetX
            y = lastSetY
            Return True
        End If
    End Function


    Public Sub setCurrentPoint(ByVal x As Integer, ByVal y As Integer)
        lastSet = True
        lastSetX = x
        lastSetY = y
    End Sub

    ''' <summary>
    ''' True only while a point is selected; the last set point does not count.
    ''' </summary>
    Public Function currentPointExist() As Boolean
        Return selectedData > 0
    End Function
    ''' <summary>
    ''' Closes any previous image first. A missing file shows a message and returns False with erMsg
    ''' left empty, without reaching the error text.
    ''' </summary>
    Private Function _openImage(ByVal imgName As String, ByRef erMsg As String) As Boolean
        On Error GoTo Eh
        erMsg = ""
        _closeImage()
        If lookfile(imgName) = False Then
            MsgBox("Image file " & imgName & " not found!")
            Exit Function
        End If
        imgFilename = imgName

        ' When CI measurements are on, an 8bpp indexed image is redrawn into a 24bpp copy. The
        ' copy takes the horizontal resolution for both axes, and the original is disposed.
        thisBitmap = New Bitmap(imgName, False)
        If p_CI_MeasurementsEnable Then
            If thisBitmap.PixelFormat = System.Drawing.Imaging.PixelFormat.Format8bppIndexed Then
                Dim thisWidth As Integer = thisBitmap.Width
                Dim thisHeight As Integer = thisBitmap.Height
                Dim resolution As Single = thisBitmap.HorizontalResolution
                Dim nt As New Bitmap(thisWidth, thisHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                nt.SetResolution(resolution, resolution)
                Dim NewImg As Graphics = Graphics.FromImage(nt)
                NewImg.DrawImage(thisBitmap, 0, 0)
                NewImg.Dispose()
                thisBitmap.Dispose()
                thisBitmap = nt
            End If
        End If
        photoX = thisBitmap.Width
        photoY = thisBitmap.Height
        ' Zoom ceiling from pixel count: 3000×2000 = 6,000,000 gives 8, 1200×1000 = 1,200,000
        ' gives 10, and 800×600 gives 20.
        Dim totPix As Long = photoX * photoY
        If totPix > 2000000 Then maxXYScale = 8 Else If totPix > 1000000 Then maxXYScale = 10 Else maxXYScale = 20

        ' Fits the whole image to the panel. If that fit would enlarge the image past 1, the scale
        ' is reset to 1 so small images are shown at natural size.
        _matchTopanel()

        If _XYscale > 1 Then _setXYScale(1)
        imageLoaded = True
        _openImage = True
' Reached both on success and after any error. The memory hint is added only when the result is
' still False, for example when the Bitmap cannot be created.
Eh:
        If Not _openImage Then erMsg = Err.Description & vbNewLine & "It might be possible to open this image on a machine with more memory!"
    End Function

    ''' <summary>
    ''' Does nothing when no bitmap is loaded. Otherwise it releases the bitmap, the cached surface
    ''' and the brush, calls syreniaDrawImage with True and empty rectangles, and then calls
    ''' releaseBufferedData.
    ''' </summary>
    Private Sub _closeImage()
        Dim EmptyRectangle As Rectangle
        If Not (thisBitmap Is Nothing) Then
            thisBitmap.Dispose()
            thisBitmap = Nothing
            syreniaDrawImage(True, Nothing, Nothing, EmptyRectangle, EmptyRectangle, GraphicsUnit.World)
            imageLoaded = False
            If Not (panPictGraphics Is Nothing) Then
                panPictGraphics.Dispose()
                panPictGraphics = Nothing
            End If
            If Not panelBrush Is Nothing Then
                panelBrush.Dispose()
                panelBrush = Nothing
            End If
            releaseBufferedData()
        End If
    End Sub


    ''' <summary>
    ''' Choosing NOMODE or the mode already active switches to NOMODE. Toggling HANDMODE twice
    ''' therefore ends in NOMODE, and the function returns the resulting mode.
    ''' </summary>
    Private Function _toggleMode(ByVal newMode As modeT) As modeT
        If newMode = modeT.NOMODE Or newMode = _currentMode Then
            _setMode(modeT.NOMODE)
        Else
            _setMode(newMode)
        End If
        _toggleMode = _currentMode
    End Function


    ''' <summary>
    ''' Leaving REPLACEMODE for any other mode first calls frmMain.terminateReplacemodex.
    ''' </summary>
    Private Function _setMode(ByVal newMode As modeT) As modeT
        If _currentMode = modeT.REPLACEMODE And newMode <> modeT.REPLACEMODE Then
            frmMain.terminateReplacemodex()
        End If
        _currentMode = newMode

        _setMode = newMode
    End Function


    ''' <summary>
    ''' The smaller of the two ratios makes the whole image fit. A 4000×2000 photo in an 800×600
    ''' panel gives min(0.2, 0.3) = 0.2. Errors are swallowed and leave the scale unchanged.
    ''' </summary>
    Private Sub _matchTopanel()
        On Error GoTo dAna1
        _setXYScale(Min(CDbl(panelX) / photoX, CDbl(panelY) / photoY))
dAna1:
    End Sub
    ''' <summary>
    ''' Keys are ignored while frmMain's line-distance or point-label box has focus. Otherwise they
    ''' are passed on with the last computed image position.
    ''' </summary>
    Private Sub frmImgDisplay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If frmMain.txtVerticalLinesDist.Focused Or frmMain.txtPointLabel.Focused Then Exit Sub
        takeCareOfKeyDown(e.KeyCode, e.Shift, e.Control, XOnImage, YOnImage)
    End Sub

    ''' <summary>
    ''' The top scrollers appear only for an axis where the panel is larger than the image, with an
    ''' image loaded, curve data off and the checkbox ticked.
    ''' </summary>
    Public Sub onPaneScroll()
        Dim panePossible As Boolean = p_curveData = False
        frmMain.topHScroll.Visible = panePossible And imageLoaded And frmMain.chkTopScroll.Checked And panelX > imgX
        frmMain.TopVScroll.Visible = panePossible And imageLoaded And frmMain.chkTopScroll.Checked And panelY > imgY
        ' The checkbox is shown only when panePossible is True and the panel is wider or taller
        ' than the image.
        frmMain.chkTopScroll.Visible = panePossible And (panelX > imgX Or panelY > imgY)
    End Sub
    ''' <summary>
    ''' Turns the pending flags into geometry. The size follows a scale change; the source rectangle
    ''' and scrollbars follow a size or scale change; the position follows last. For example, a
    ''' 4000-pixel photo at 0.5 gives imgX 2000, and an 800-pixel panel then gives a source width of
    ''' min(4000, 1600) = 1600.
    ''' </summary>
    Private Sub updScalingAndPosData()
        If imageLoaded Then

            If scaleChanged Then
                imgX = CInt(photoX * _XYscale)
                imgY = CInt(photoY * _XYscale)
                showScale(_XYscale)
            End If

            If reSized Or scaleChanged Then
                sourceRectWidth = Min(photoX, CInt(panelX / _XYscale))
                sourceRectHeight = Min(photoY, CInt(panelY / _XYscale))
                calibrateScrollBar(HScroller, panelX, imgX)
                calibrateScrollBar(VScroller, panelY, imgY)
                onPaneScroll()
            End If

            ' The correlation hint is shown only while the horizontal image scrollbar is hidden.
            lblClickForCorrc.Visible = p_dendroCompatible And p_enableRingWidthCurveDisplay And Not HScroller.Visible

            Dim rel As Integer
            Dim diffPos As Integer
            ' An image wider than the panel moves only on a centre request. Otherwise imgLeft
            ' keeps the value set by scrolling or dragging.
            If imgX > panelX Then
                If centerRequest Then
                    ' centerReqX 1000 at scale 0.5 lies 500 panel pixels in, so imgLeft = 400 -
                    ' 500 = -100 for an 800-pixel panel, clamped to -1200 .. 0.
                    Dim XDistToCenterOnImage As Integer = CInt(centerReqX * _XYscale)
                    imgLeft = panelX \ 2 - XDistToCenterOnImage
                    imgLeft = minMaxEnclose(imgLeft, 0 - (imgX - panelX), 0)
                    setHScroll()
                End If
            Else
                ' A narrower image is centred by default. With frmMain's top scroller shown, its
                ' value clamped to 3..103 minus 3 gives a 0–100 percentage of the free space: free
                ' space 200 and value 53 give imgLeft 100.
                diffPos = panelX - imgX
                imgLeft = diffPos \ 2
                If (diffPos > 0) And (frmMain.topHScroll.Visible) Then
                    rel = minMaxEnclose(frmMain.topHScroll.Value, 3, 103) - 3
                    imgLeft = CInt(diffPos * rel / 100)
                End If
            End If
            ' The vertical axis follows the same rules as the horizontal one above, using panelY,
            ' imgY and frmMain.TopVScroll.
            If imgY > panelY Then
                If centerRequest Then
                    Dim YDistToCenterOnImage As Integer = CInt(centerReqY * _XYscale)
                    imgTop = panelY \ 2 - YDistToCenterOnImage
                    imgTop = minMaxEnclose(imgTop, 0 - (imgY - panelY), 0)
                    setVScroll()
                End If
            Else
                diffPos = panelY - imgY
                imgTop = diffPos \ 2
                If (diffPos > 0) And (frmMain.TopVScroll.Visible) Then
                    rel = minMaxEnclose(frmMain.TopVScroll.Value, 3, 103) - 3
                    imgTop = CInt(diffPos * rel / 100)
                End If
            End If
        Else
            imgLeft = 0
            imgTop = 0
        End If
        ' Clearing the flags here makes each request apply once. Scrolling done later is therefore
        ' not overridden by an old centre request.
        scaleChanged = False
        reSized = False
        centerRequest = False
    End Sub
    ''' <summary>
    ''' Losing focus while in replace mode hands control to frmMain's select button handler.
    ''' </summary>
    Private Sub panPict_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles panPict.LostFocus
        If currentMode() = modeT.REPLACEMODE Then frmMain.tsBtnSelect_Click()
    End Sub
    Private Sub panPict_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panPict.Paint
        bufferedPanPictPaint(False)
    End Sub

    ''' <summary>
    ''' While painting is disabled, only a request is recorded and the caller is expected to repaint
    ''' later. reset clears an earlier draw failure.
    ''' </summary>
    Public Sub bufferedPanPictPaint(ByVal reset As Boolean)

        If _disablePanPictPaint Then
            requestPanPictRepaint = True
            Exit Sub
        End If
        requestPanPictRepaint = False
        If panPictGraphics Is Nothing Then
            panPictGraphics = panPict.CreateGraphics()
        End If
        panpictPaintNew(panPictGraphics, reset)

    End Sub

    ''' <summary>
    ''' Static flags stop re-entrant painting and stop further drawing after syreniaDrawImage fails,
    ''' until a reset paint. Any error jumps to the end, which clears the painting flag.
    ''' </summary>
    Private Sub panpictPaintNew(ByVal g As Graphics, ByVal reset As Boolean)
        Static drawFailed As Boolean
        Static painting As Boolean
        On Error GoTo EH1
        ' The draw helpers below all use panPictGraphics, so it is pointed at the surface being
        ' painted.
        panPictGraphics = g
        If imageLoaded = False Then Exit Sub
        If reset Then drawFailed = False
        If painting Or drawFailed Then Exit Sub
        painting = True
        updScalingAndPosData()
        If panelBrush Is Nothing Then panelBrush = New SolidBrush(panPict.BackColor)
        ' The part scrolled off to the left, divided by the scale, gives the first visible image
        ' pixel: imgLeft -100 at scale 0.5 gives 200.
        If imgLeft < 0 Then
            topLeftSourceCornerX = CInt((0 - imgLeft) / _XYscale)
        Else
            topLeftSourceCornerX = 0
        End If
        If imgTop < 0 Then
            topLeftSourceCornerY = CInt((0 - imgTop) / _XYscale)
        Else
            topLeftSourceCornerY = 0
        End If
        Dim sourceRectangle As New Rectangle(topLeftSourceCornerX, topLeftSourceCornerY, sourceRectWidth, sourceRectHeight)
        Dim destRectanglePositionX As Integer
        Dim destRectanglePositionY As Integer
        Dim destRectangleWidth As Integer
        Dim destRectangleHeight As Integer
        'Seek first overall frame for the destination rectangle:
        Dim frameWidth As Integer
        Dim frameHeight As Integer
        ' If the image covers the panel width, the destination spans the whole panel from 0.
        ' Otherwise it has the image's own width at imgLeft.
        If imgX >= panelX Then
            frameWidth = panelX
            destRectanglePositionX = 0
        Else
            frameWidth = imgX
            destRectanglePositionX = imgLeft
        End If
        If imgY >= panelY Then
            frameHeight = panelY
            destRectanglePositionY = 0
        Else
            frameHeight = imgY
            destRectanglePositionY = imgTop
        End If
        'Seek second inner frame for the destination jrectangle
        destRectangleWidth = frameWidth
        destRectangleHeight = frameHeight
        Dim DestRectangle As New Rectangle(destRectanglePositionX, destRectanglePositionY, destRectangleWidth, destRectangleHeight)
        If imgX < panPict.Width Then
            'Fill remaining horizontal area of _panpict with Backcolor
            g.FillRectangle(panelBrush, 0, 0, imgLeft, panPict.Height)
            ' Fills the strips around a smaller image with the panel colour: from 0 to imgLeft and
            ' from the image's right edge to the panel edge.
            g.FillRectangle(panelBrush, imgLeft + imgX - 1, 0, panPict.Width, panPict.Height)
        End If
        If imgY < panPict.Height Then
            'Fill remaining vertical area of _panpict with Backcolor
            g.FillRectangle(panelBrush, 0, 0, panPict.Width, imgTop)
            g.FillRectangle(panelBrush, 0, imgTop + imgY, panPict.Width, panPict.Height)
        End If

        ' A False return from syreniaDrawImage sets drawFailed, which blocks later paints until
        ' one is made with reset set.
        drawFailed = Not syreniaDrawImage(False, g, thisBitmap, DestRectangle, sourceRectangle, GraphicsUnit.Pixel)
        ' Overlays are drawn after the image in a fixed order, so later ones cover earlier ones.
        ' The curve box is redrawn last.
        If p_verticalLineDraw Then
            drawVerticalLines()
        End If
        drawPoints(g)
        If DataBox.specialPoints = 1 AndAlso (DataBox.autoPlaceMode Or DataBox.setHelpLineMode) Then drawLinesCrossing2()
        If DataBox.STARTDENSITOMETERMODE And DataBox.specialPoints > 0 OrElse DataBox.DENSITOMETERMODE Then
            Dim updated As Boolean
            drawDensitometerRectangle(g, updated)
        End If
        spotRectangle.plotSpotRectangles(g)
        If DataBox.SetDistToPithMode Then drawConcentricCircles()
        If DataBox.helpLineActive Then drawHelpLine()
        If p_dendroCompatible AndAlso (Not DataBox.SpecialMode And currentPointExist() And dataMode() And dataModePerpendicular()) Then drawLinesCrossing3()

        displayCurves()
EH1:
        painting = False
    End Sub
#End Region


#Region "Private"
    ''' <summary>
    ''' Works out the image point now at the panel centre: (0 - imgLeft + panelX/2) / scale, so
    ''' imgLeft -100, panel 800 and scale 0.5 give 1000. On an axis where the image fits, or with no
    ''' image loaded, the photo's middle is used.
    ''' </summary>
    Private Sub _requestCurrentCenter()
        On Error GoTo dAna2
        If imageLoaded Then
            If imgX > panelX Then
                centerReqX = CInt((0 - imgLeft + panelX / 2) / _XYscale)
            Else
                centerReqX = photoX \ 2
            End If
            If imgY > panelY Then
                centerReqY = CInt((0 - imgTop + panelY / 2) / _XYscale)
            Else
                centerReqY = photoY \ 2
            End If
        Else
            centerReqX = photoX \ 2
            centerReqY = photoY \ 2
        End If
        centerRequest = True
dAna2:
    End Sub

#End Region


#Region "Public"


    ''' <summary>
    ''' Together with setImagePosition this lets a caller save and restore the scroll position. The
    ''' setter clears centerRequest so the next update does not move the image again.
    ''' </summary>
    Public Sub getImagePosition(ByRef imgLeftPos As Integer, ByRef imgTopPos As Integer)
        imgLeftPos = imgLeft
        imgTopPos = imgTop
    End Sub

    Public Sub setImagePosition(ByVal imgLeftPos As Integer, ByVal imgTopPos As Integer)
        imgLeft = imgLeftPos
        imgTop = imgTopPos
        centerRequest = False
    End Sub

    ''' <summary>
    ''' Maps the scrollbar value onto imgLeft: with imgX 2000 and panelX 800, value 500 gives -0.5 ×
    ''' 1200 = -600, clamped to -1200 .. 0.
    ''' </summary>
    Private Sub HScroller_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScroller.Scroll
        Static oldV As Double

        Dim scrollRelPos As Double
        Dim HsNew As Double = HScroller.Value
        ' oldV is kept across calls, so a repeated value with the image already in place causes
        ' no repaint. makeHScrollerChange calls this handler itself, because setting Value in code
        ' does not raise Scroll.
        Dim leftForValue As Integer = minMaxEnclose(CInt(-(HsNew / SMAX) * (imgX - panelX)), 0 - (imgX - panelX), 0)
        ' Skips the repaint when both the value and the position are unchanged, because a direct
        ' call from makeHScrollerChange can repeat the last value.
        If HsNew = oldV And imgLeft = leftForValue Then Exit Sub
        oldV = HsNew
        scrollRelPos = HsNew / SMAX
        imgLeft = -scrollRelPos * (imgX - panelX)
        imgLeft = minMaxEnclose(imgLeft, 0 - (imgX - panelX), 0)
        bufferedPanPictPaint(True)
        panPict.Focus()
    End Sub

    ''' <summary>
    ''' Vertical version of the horizontal handler: value / SMAX times (imgY - panelY) sets imgTop.
    ''' </summary>
    Private Sub VScroller_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroller.Scroll
        Static oldV As Double
        Dim scrollRelPos As Double
        Dim VsNew As Double = VScroller.Value
        Dim topForValue As Integer = minMaxEnclose(CInt(-(VsNew / SMAX) * (imgY - panelY)), 0 - (imgY - panelY), 0)
        If VsNew = oldV And imgTop = topForValue Then Exit Sub
        oldV = VsNew
        scrollRelPos = VsNew / SMAX
        imgTop = -scrollRelPos * (imgY - panelY)
        imgTop = minMaxEnclose(imgTop, 0 - (imgY - panelY), 0)
        bufferedPanPictPaint(True)
        panPict.Focus()
    End Sub

    ''' <summary>
    ''' Keeps v within 0 .. Maximum before it is rounded into Value, which otherwise raises an error
    ''' when out of range.
    ''' </summary>
    Private Sub setScroll(ByVal s As ScrollBar, ByVal v As Double)
        If v > s.Maximum Then v = s.Maximum
        If v < 0 Then v = 0
        s.Value = CInt(v)
    End Sub

    ''' <summary>
    ''' Inverse of the scroll mapping: imgTop -300 with imgY 1400 and panelY 600 gives 300 × 1000 /
    ''' 800 = 375. It runs only while the bar is visible, which is only when the image is taller
    ''' than the panel, so the divisor is positive.
    ''' </summary>
    Private Sub setVScroll()
        If VScroller.Visible Then
            Dim sv As Double = (-imgTop * SMAX) / (imgY - panelY)
            setScroll(VScroller, sv)
        End If
    End Sub

    Private Sub setHScroll()
        If HScroller.Visible Then
            Dim sv As Double = (-imgLeft * SMAX) / (imgX - panelX)
            setScroll(HScroller, sv)
        End If
    End Sub

    ''' <summary>
    ''' Hides the bar when the image fits. Otherwise the page size grows with how much of the image
    ''' is visible: image 2000 on panel 800 gives v = 7.5, LargeChange 133, SmallChange 13 and
    ''' Maximum 1132, so a user drag ends exactly at SMAX.
    ''' </summary>
    Private Sub calibrateScrollBar(ByVal s As ScrollBar, ByVal panelLng As Long, ByVal imglng As Long)
        On Error GoTo dAna6
        If panelLng >= imglng Then
            s.Visible = False
            GoTo dAna6
        End If
        Dim v As Double = 5 * (imglng / panelLng - 1)
        If v < 1 Then v = 1
        s.LargeChange = CInt(SMAX / v)
        s.Maximum = SMAX + s.LargeChange - 1
        s.SmallChange = CInt(SMAX / (10 * v))
        If s.SmallChange < 1 Then s.SmallChange = 1
        s.Visible = True
dAna6:
    End Sub

    ''' <summary>
    ''' Clicks off the image are ignored except in DISTTOPITHMODE. A right click runs
    ''' right_mouseaction, a pending vertical-line start takes the clicked x, and any other click
    ''' goes to _do_MouseDown with the Shift and Ctrl keys as they are now.
    ''' </summary>
    Private Sub panPict_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles panPict.MouseDown

        On Error GoTo dAna11
        calcXYLocation(e.X, e.Y)
        If XYValid = False And Not distToPithMode() Then
            Exit Sub
        End If
        panPict.Focus()
        If e.Button = MouseButtons.Right Then
            right_mouseaction()
        ElseIf p_setVerticalLineStartPoint Then 'Select start point for dotted verticalLines
            p_verticalLineStartPoint = XOnImage
            frmMain.setVerticalLineStartRequest(False)
            bufferedPanPictPaint(False)
        Else
            Dim Shift As Boolean = My.Computer.Keyboard.ShiftKeyDown
            Dim ctrl As Boolean = My.Computer.Keyboard.CtrlKeyDown

            _do_MouseDown(Shift, ctrl)
        End If
dAna11:
    End Sub

    ''' <summary>
    ''' The cursor is stored on every event, but the location and hover work run only when the
    ''' position has changed since the last event.
    ''' </summary>
    Private Sub panPict_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panPict.MouseMove
        On Error GoTo dAna4
        cursorOnPanelX = e.X
        cursorOnPanelY = e.Y
        Static OldCursorOnPanelX As Integer
        Static oldCursorOnPanelY As Integer
        If cursorOnPanelX <> OldCursorOnPanelX Or cursorOnPanelY <> oldCursorOnPanelY Then
            OldCursorOnPanelX = cursorOnPanelX
            oldCursorOnPanelY = cursorOnPanelY
            calcXYLocation(e.X, e.Y)
            do_MouseMove()
        End If
dAna4:
    End Sub

    Private Sub _do_MouseDown(ByVal Shift As Boolean)
        _do_MouseDown(Shift, False)
    End Sub
    ''' <summary>
    ''' Handles a left click according to the mode. In DISTTOPITHMODE with no special points it only
    ''' calls frmMain.setDistToPithData, even off the image; every other branch needs a valid image
    ''' position.
    ''' </summary>
    Private Sub _do_MouseDown(ByVal Shift As Boolean, ByVal controlKey As Boolean)
        Dim snappedtoCurve As Drawing.Point
        On Error GoTo dAna
        If distToPithMode() And DataBox.specialPoints = 0 Then
            frmMain.setDistToPithData()
            Exit Sub
        End If

        If XYValid = False Then Exit Sub

        ' A zoom click enlarges by 1.5 and centres on the clicked image point.
        If _currentMode = modeT.ZOOMINMODE Then
            _setXYScale(_XYscale * 1.5, XOnImage, YOnImage)
            setSelectCommands()
            bufferedPanPictPaint(True)
            Exit Sub

        ElseIf currentMode() = modeT.DATAINPUTMODE Or currentMode() = modeT.SEASONWOODMODE Or currentMode() = modeT.CRACKMARKERMODE _
            Or currentMode() = modeT.HELPLINEMODE Or currentMode() = modeT.DISTTOPITHMODE Or currentMode() = modeT.STARTDENSITOMETERMODE Then
            ' Point-entry modes. A new point number is requested only if nothing was selected, and
            ' the selection is cleared before the point is added.
            Dim newX As Integer = XOnImage
            Dim newY As Integer = YOnImage
            Dim newPointNumber As Boolean = selectedData = 0
            selectedData = 0
            requestPanPictRepaint = True
            ' Shift keeps the new point on a vertical or horizontal line through the last point,
            ' whichever is closer: with the last point at (100,100), a click at (104,160) becomes
            ' (100,160).
            If Shift And lastSet Then
                If Abs(XOnImage - lastSetX) < Abs(YOnImage - lastSetY) Then
                    newX = lastSetX
                Else
                    newY = lastSetY
                End If
            End If
            ' The second click of a densitometer start fixes the limited second point, switches to
            ' DENSITOMETERMODE and computes the histogram.
            If currentMode() = modeT.STARTDENSITOMETERMODE And DataBox.specialPoints = 1 Then
                saveAsLimitedSecondDensitometerPoint(newX, newY)
                toggleMode(modeT.DENSITOMETERMODE)
                DataBox.SpecialModeIs = DataBox.specialModeT.eDENSITOMETERMODE
                frmMain.mnuCancelTurnOFF()
                frmDensitometer.calculateHistogramData()
                setSelectCommands()
            Else
                ' With Ctrl in season-wood or crack mode, the point moves to
                ' DataBox.snapPointToPath's result only when that call returns True.
                If controlKey And (currentMode() = modeT.SEASONWOODMODE Or currentMode() = modeT.CRACKMARKERMODE) Then 'Clicking INSIDE a tree-ring a snap found will take place automatic.
                    If DataBox.snapPointToPath(New Point(newX, newY), snappedtoCurve) Then
                        newX = snappedtoCurve.X
                        newY = snappedtoCurve.Y
                    End If
                End If
                addNewData(newX, newY, newPointNumber)
                If Not DataBox.SpecialMode Then CIDataInvalidate()
                ' In special modes none of the follow-up runs. For closed groups with several
                ' groups and curve data, the groups are sorted left to right before findData.
                If Not DataBox.SpecialMode Then
                    If DataBox.closedGroup And p_dendroCompatible And (currentMode() = modeT.DATAINPUTMODE Or currentMode() = modeT.SEASONWOODMODE) Then
                        If currentMode() = modeT.DATAINPUTMODE Then findData(newX, newY)
                        frmMain.txtPointLabel.Text = ""
                    ElseIf DataBox.closedGroup And p_curveData And currentMode() = modeT.DATAINPUTMODE And DataBox.groups > 1 Then
                        'Always ask for left-right priority:
                        Dim appearedBefore As Boolean = False
                        DataBox.sortGroupsLeftToRight(appearedBefore)
                        findData(newX, newY)
                        frmMain.txtPointLabel.Text = ""
                    ElseIf currentMode() = modeT.DATAINPUTMODE Then
                        findData(newX, newY)
                    End If
                End If
                ' Stores the final point, after any Shift constraint or snap, as the anchor for
                ' the next constrained click.
                lastSetX = newX
                lastSetY = newY
                lastSet = True
            End If
            Exit Sub

        ElseIf currentMode() = modeT.HANDMODE Then
            ' Drag starts are kept in panel pixels and image positions, because do_MouseMove
            ' measures the drag from them.
            dragStartXOnPanel = XOnPanel
            dragStartYOnPanel = YOnPanel
            imgLeftAtDragStart = imgLeft
            imgTopAtDragStart = imgTop
            handMouseDown = True
        ElseIf currentMode() = modeT.REPLACEMODE And selectedData > 0 Then
            If selectedDataVisible() Then
                replaceAPoint(selectedData, XOnImage, YOnImage)
                lastSetX = XOnImage
                lastSetY = YOnImage
                lastSet = True
                If p_dendroCompatible Then frmMain.resortDendroPoints()
            End If
            setMode(modeT.SELECTMODE)
            setSelectCommands()
            enableMenues(enableMenusStatus.changed)
        End If
        ' A click with no mode becomes a select click.
        If currentMode() = modeT.NOMODE Then
            _setMode(modeT.SELECTMODE)
        End If
        If currentMode() = modeT.SELECTMODE Then
            selectedData = 0
            findData(XOnImage, YOnImage)
            setSelectCommands()
            ' For curve scrolling, a disabled point with a family number uses that number as its
            ' ring on the curve.
            If p_enableRingWidthCurveDisplay And selectedData > 0 Then
                'Convert ringnumber of selected point to fit the !! corresponding curve point !!:
                Dim theCurveRingNumber As Integer = p(selectedData).ringNumber
                If p(selectedData).disabled And p(selectedData).familyNumber > 0 Then theCurveRingNumber = p(selectedData).familyNumber
                If p_AutomaticImageAndCurveScrolling Then 'This Could be user optional
                    sampleTree.makeCurvePointVisible(theCurveRingNumber)
                End If
            End If
        End If
dAna:
    End Sub

    ''' <summary>
    ''' Formats the last computed image position (XOnImage, YOnImage) through mm and CRound, with 0
    ''' decimals when dpiForPixels is set.
    ''' </summary>
    Public Function lblCoordTxt(ByVal x As Integer, ByVal y As Integer) As String
        Dim displayDecimals As Integer = IIf(dpiForPixels, 0, p_decimals)
        Dim lblCoordStr As String
        Dim xstr As String = CRound(mm(XOnImage), displayDecimals)
        Dim ystr As String = CRound(mm(YOnImage), displayDecimals)
        lblCoordStr = xstr & "  " & ystr
        Return lblCoordStr
    End Function

    ''' <summary>
    ''' Updates the coordinate label, and then either drags the image or repaints the live preview
    ''' for the active special mode. Outside the source rectangle the label is cleared and nothing
    ''' else happens, except in DISTTOPITHMODE off the image.
    ''' </summary>
    Private Sub do_MouseMove()
        On Error GoTo dAna5
        If imageLoaded = False Then Exit Sub
        Dim OutsideSourceRectangle As Boolean
        If XYValid Then
            OutsideSourceRectangle = Not _withinSourceRectangle(XOnImage, YOnImage)
        Else
            OutsideSourceRectangle = Not distToPithMode()
        End If
        If OutsideSourceRectangle Then
            lblCoord.Text = ""
            GoTo dAna5
        End If
        If XYValid Then lblCoord.Text = lblCoordTxt(XOnImage, YOnImage)

        If handMouseDown Then
            Dim oldlLeft As Integer = imgLeft
            Dim oldlTop As Integer = imgTop
            Dim changeX As Integer
            Dim changeY As Integer
            ' Dragging moves only an axis where the image is larger than the panel, and only once
            ' the drag exceeds 1 pixel. The result is clamped so no gap opens: start -300 dragged
            ' +50 gives -250.
            If (imgX > panelX) Then
                changeX = XOnPanel - dragStartXOnPanel
                If Abs(changeX) > 1 Then
                    imgLeft = imgLeftAtDragStart + changeX
                    If imgLeft > 0 Then
                        imgLeft = 0
                    Else
                        If imgX + imgLeft < panelX Then imgLeft = panelX - imgX
                    End If
                End If
            End If
            If (imgY > panelY) Then
                changeY = YOnPanel - dragStartYOnPanel
                If Abs(changeY) > 1 Then
                    imgTop = imgTopAtDragStart + changeY
                    If imgTop > 0 Then
                        imgTop = 0
                    Else
                        If imgY + imgTop < panelY Then imgTop = panelY - imgY
                    End If
                    setVScroll()
                End If
            End If
            setVScroll()
            setHScroll()
            ' Repaints only if the drag actually moved the image.
            If oldlLeft <> imgLeft Or oldlTop <> imgTop Then
                bufferedPanPictPaint(False)
            End If
        ElseIf (DataBox.autoPlaceMode Or DataBox.setHelpLineMode) And DataBox.specialPoints = 1 Then
            bufferedPanPictPaint(False)
        ElseIf DataBox.STARTDENSITOMETERMODE And DataBox.specialPoints = 1 Then
            With DataBox.DensitometerPoints
                saveAsLimitedSecondDensitometerPoint(XOnImage, YOnImage)
            End With
            bufferedPanPictPaint(False)
        ElseIf DataBox.SetDistToPithMode And DataBox.specialPoints = 0 Then
            bufferedPanPictPaint(False)
        ElseIf p_dendroCompatible AndAlso (selectedData > 0 And dataMode() And dataModePerpendicular()) Then
            bufferedPanPictPaint(False)
        End If
dAna5:
    End Sub


    ''' <summary>
    ''' Ends a hand drag and brings both scrollbars in line with the final position.
    ''' </summary>
    Private Sub panPict_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panPict.MouseUp
        If handMouseDown Then
            setVScroll()
            setHScroll()
            handMouseDown = False
        End If
    End Sub

    Private Sub drawVerticalLines()
        ' Draws 41 lines at start + i × distance in image pixels: start 500 and distance 40 give
        ' lines from -300 to 1300.
        For i As Integer = -20 To 20
            Dim xFloat As Single = p_verticalLineStartPoint + i * p_verticalLineDistance
            Dim xi As Integer = CInt(xFloat)
            drawVerticalLine(xi)
        Next
    End Sub



    Private Sub drawVerticalLine(ByVal xOnImage As Integer)
        ' Converts to the panel and draws from the image top down to the panel's bottom edge.
        Dim xOnPanel As Integer = CInt(xOnImage * _XYscale + imgLeft)

        Dim yOnPanel As Integer = imgTop
        Dim usePen As Pen = use_Pen(ePointTypeT.eVERTICALLINE, False)
        panPictGraphics.DrawLine(usePen, xOnPanel, yOnPanel, xOnPanel, panelY)
    End Sub

    ''' <summary>
    ''' Draws the line between the cursor and the last set point, with perpendicular ticks at both
    ''' ends and at the midpoint. In densitometer start it adds ticks at the quarter points.
    ''' </summary>
    Private Sub drawLinesCrossing2()

        Dim xCurrent As Single = 0
        Dim yCurrent As Single = 0
        pointConvert(XOnImage, YOnImage, xCurrent, yCurrent)
        Dim xLastSet As Single = 0
        Dim yLastSet As Single = 0
        pointConvert(lastSetX, lastSetY, xLastSet, yLastSet)
        Dim xNew As Single = (xCurrent + xLastSet) / 2
        Dim yNew As Single = (yCurrent + yLastSet) / 2
        Dim usePen As Pen = use_Pen(ePointTypeT.eVERTICALLINE, False)
        panPictGraphics.DrawLine(usePen, xCurrent, yCurrent, xLastSet, yLastSet)
        Dim xHalfDiff As Single = (xLastSet - xCurrent) / 2
        Dim yHalfDiff As Single = (yLastSet - yCurrent) / 2
        ' The half differences are passed swapped so writePerpendicularLine draws at right angles:
        ' a segment from (0,0) to (100,0) gives a tick from (0,-50) to (0,50).
        writePerpendicularLine(usePen, xCurrent, yCurrent, yHalfDiff, xHalfDiff)
        writePerpendicularLine(usePen, xLastSet, yLastSet, yHalfDiff, xHalfDiff)
        writePerpendicularLine(usePen, xNew, yNew, yHalfDiff, xHalfDiff)
        If DataBox.STARTDENSITOMETERMODE Then
            writePerpendicularLine(usePen, xNew - xHalfDiff / 2, yNew - yHalfDiff / 2, yHalfDiff, xHalfDiff)
            writePerpendicularLine(usePen, xNew + xHalfDiff / 2, yNew + yHalfDiff / 2, yHalfDiff, xHalfDiff)
        End If
    End Sub

    ''' <summary>
    ''' Draws from the cursor to the current point with perpendicular ticks at both ends. It is
    ''' drawn only while a point is selected, so getCurrentPoint supplies real coordinates.
    ''' </summary>
    Private Sub drawLinesCrossing3()
        Dim xNow As Integer
        Dim yNow As Integer
        Dim xCurrent As Single = 0
        Dim yCurrent As Single = 0
        pointConvert(XOnImage, YOnImage, xCurrent, yCurrent)
        xNow = 0
        yNow = 0
        getCurrentPoint(xNow, yNow)
        Dim xCurrentPoint As Single = 0
        Dim yCurrentPoint As Single = 0
        pointConvert(xNow, yNow, xCurrentPoint, yCurrentPoint)
        Dim usePen As Pen = use_Pen(ePointTypeT.eVERTICALLINE, False)
        panPictGraphics.DrawLine(usePen, xCurrent, yCurrent, xCurrentPoint, yCurrentPoint)
        Dim xHalfDiff As Single = (xCurrentPoint - xCurrent) / 2
        Dim yHalfDiff As Single = (yCurrentPoint - yCurrent) / 2
        'Enlarge the difference to better distinguish perpendicularity
        xHalfDiff += xHalfDiff + xHalfDiff
        ' Adding the value to itself twice triples it: a 40-pixel segment gives a half of 20,
        ' tripled to 60, so each tick is 120 pixels long.
        yHalfDiff += yHalfDiff + yHalfDiff
        writePerpendicularLine(usePen, xCurrent, yCurrent, yHalfDiff, xHalfDiff)
        writePerpendicularLine(usePen, xCurrentPoint, yCurrentPoint, yHalfDiff, xHalfDiff)
    End Sub

    Private Sub drawConcentricCircles()

        Dim R As Double
        Dim shortestRad As Double
        Dim trWidth As Double
        Dim curveDone As Boolean
        Dim xCurrent As Single = 0
        Dim yCurrent As Single = 0
        ' The pith-distance preview measures from oldestPoint, converted to panel pixels, to the
        ' cursor, which is the assumed pith.
        Dim p0 As mPoint = oldestPoint()
        pointConvert(p0.x, p0.y, xCurrent, yCurrent)
        Dim usePen As Pen = use_Pen(ePointTypeT.eVERTICALLINE, False)
        Dim penWidth As Single = usePen.Width
        ' Draws at width 2. The original width is put back at the end of the drawing branch.
        usePen.Width = 2

        Dim xCircleCenter As Single = cursorOnPanelX
        Dim yCircleCenter As Single = cursorOnPanelY
        xCircleCenter = cursorOnPanelX
        yCircleCenter = cursorOnPanelY
        panPictGraphics.DrawLine(usePen, xCurrent, yCurrent, xCircleCenter, yCircleCenter)

        R = Math.Sqrt((xCurrent - xCircleCenter) * (xCurrent - xCircleCenter) + (yCurrent - yCircleCenter) * (yCurrent - yCircleCenter))
        shortestRad = R
        curveDone = False

        If shortestRad > 0 Then
            ' Circle around the cursor through the oldest point.
            panPictGraphics.DrawArc(usePen, CSng(xCircleCenter - shortestRad), CSng(yCircleCenter - shortestRad), CSng(2 * shortestRad), CSng(2 * shortestRad), 0, 360)
            'Plot the innermost ring, if any:
            For n As Integer = 0 To 5
                ' Adds up to six outward rings. Each positive trailing width is turned from mm
                ' into panel pixels by × scale / mm(1).
                trWidth = frmMain.sampleTree.trailingWidth(n)
                If trWidth > 0 Then
                    R += trWidth * _XYscale / mm(1)
                    panPictGraphics.DrawArc(usePen, CSng(xCircleCenter - R), CSng(yCircleCenter - R), _
                                            CSng(2 * R), CSng(2 * R), 0, 360)
                End If
            Next
            'Plot between point and pith:
            Dim wToPith() As Double = frmMain.sampleTree.widthsToPith()
            If wToPith.Length > 0 Then
                R = shortestRad
                For i As Integer = 0 To wToPith.Length - 1
                    trWidth = wToPith(i)
                    ' Inward rings subtract each width towards the pith. A ring is drawn only
                    ' while the radius stays positive.
                    R -= trWidth * _XYscale / mm(1)
                    If R > 0 Then panPictGraphics.DrawArc(usePen, CSng(xCircleCenter - R), CSng(yCircleCenter - R), _
                                            CSng(2 * R), CSng(2 * R), 0, 360)
                Next
            End If
            usePen.Width = penWidth
        End If
    End Sub


    ''' <summary>
    ''' Panel-pixel distance from the oldest point to the cursor.
    ''' </summary>
    Private Function distanceToCursor() As Single
        Dim xCurrent As Single = 0
        Dim yCurrent As Single = 0
        Dim p0 As mPoint = oldestPoint()
        pointConvert(p0.x, p0.y, xCurrent, yCurrent)



        Dim xCircleCenter As Single = cursorOnPanelX
        Dim yCircleCenter As Single = cursorOnPanelY

        Return Math.Sqrt((xCurrent - xCircleCenter) * (xCurrent - xCircleCenter) + (yCurrent - yCircleCenter) * (yCurrent - yCircleCenter))
    End Function
    Public Function distanceToCursor_mm() As Double
        ' Converts to mm: 200 panel pixels at scale 0.5 is 400 image pixels, times mm(1).
        Return distanceToCursor() * mm(1) / _XYscale
    End Function

    Private Sub pointConvert(ByVal xImage As Integer, ByVal yImage As Integer, ByRef xPix As Single, ByRef yPix As Single)
        ' Image to panel conversion, kept as Single for smooth line drawing.
        xPix = CSng(xImage * _XYscale + imgLeft)
        yPix = CSng(yImage * _XYscale + imgTop)
    End Sub
    ''' <summary>
    ''' The same conversion from image to panel coordinates, for whole points.
    ''' </summary>
    Public Sub pointConvert(ByVal pImage As Drawing.Point, ByRef pPanel As Drawing.Point)
        ' Same conversion rounded to whole panel pixels for the densitometer drawing.
        pPanel.X = CInt(pImage.X * _XYscale + imgLeft)
        pPanel.Y = CInt(pImage.Y * _XYscale + imgTop)
    End Sub

    ''' <summary>
    ''' Draws a segment centred on (x,y) from (x+xDiff, y-yDiff) to (x-xDiff, y+yDiff). Callers pass
    ''' the vector's components swapped, which turns the line at right angles.
    ''' </summary>
    Private Sub writePerpendicularLine(ByRef isPen As Pen, ByVal x As Single, ByVal y As Single, ByVal xDiff As Single, ByVal yDiff As Single)
        Dim xOne As Single = x + xDiff
        Dim yOne As Single = y - yDiff
        Dim xTwo As Single = x - xDiff
        Dim yTwo As Single = y + yDiff
        panPictGraphics.DrawLine(isPen, xOne, yOne, xTwo, yTwo)
    End Sub

    Private Sub drawHelpLine()
        If DataBox.helpLineActive Then
            Dim usePen As Pen = use_Pen(ePointTypeT.eVERTICALLINE, False)
            ' Both help-line end points are converted from image to panel pixels.
            Dim xOne As Single = CSng(DataBox.helpLinePoints.x1 * _XYscale + imgLeft)
            Dim yOne As Single = CSng(DataBox.helpLinePoints.y1 * _XYscale + imgTop)
            Dim xTwo As Single = CSng(DataBox.helpLinePoints.x2 * _XYscale + imgLeft)
            Dim yTwo As Single = CSng(DataBox.helpLinePoints.y2 * _XYscale + imgTop)


            panPictGraphics.DrawLine(usePen, xOne, yOne, xTwo, yTwo)
        End If
    End Sub

    Private Sub drawSegment(ByVal x1OnImage As Integer, ByVal y1OnImage As Integer, _
    ByVal x2OnImage As Integer, ByVal y2OnImage As Integer)
        ' Converts both end points to the panel and draws with the pen variant selected by True.
        Dim xOn1Panel As Integer = CInt(x1OnImage * _XYscale + imgLeft)
        Dim yOn1Panel As Integer = CInt(y1OnImage * _XYscale + imgTop)
        Dim xOn2Panel As Integer = CInt(x2OnImage * _XYscale + imgLeft)
        Dim yOn2Panel As Integer = CInt(y2OnImage * _XYscale + imgTop)
        Dim usePen As Pen = use_Pen(ePointTypeT.eVERTICALLINE, True)
        panPictGraphics.DrawLine(usePen, xOn1Panel, yOn1Panel, xOn2Panel, yOn2Panel)
    End Sub

    ''' <summary>
    ''' Draws a 15-pixel cross for a point, with an added X for the start point. Selected points get
    ''' a 40-pixel circle when automatic scrolling is on and the curve mouse is down, or when
    ''' frmMain shows selected points. The number is drawn right and below, the label above, and the
    ''' year one line below the number.
    ''' </summary>
    Private Sub drawPlus(ByVal xOnImage As Integer, ByVal yOnImage As Integer, _
     ByVal numberId As String, ByVal lbl As String, ByVal pointType As CooRparameters.ePointTypeT, ByVal selected As Boolean, ByVal isStartPoint As Boolean, _
     ByVal yearInfo As String, ByVal wasDated As Boolean)
        On Error GoTo dAna6
        Dim xx As Integer = CInt(xOnImage * _XYscale + imgLeft)
        Dim yy As Integer = CInt(yOnImage * _XYscale + imgTop)
        Dim usePen As Pen = use_Pen(pointType, selected)
        panPictGraphics.DrawLine(usePen, xx - 7, yy, xx + 7, yy)
        panPictGraphics.DrawLine(usePen, xx, yy - 7, xx, yy + 7)
        If isStartPoint Then
            panPictGraphics.DrawLine(usePen, xx - 7, yy - 7, xx + 7, yy + 7)
            panPictGraphics.DrawLine(usePen, xx - 7, yy + 7, xx + 7, yy - 7)
        End If
        If selected And (p_AutomaticImageAndCurveScrolling And pBoxCooRMouseIsDown Or frmMain.showSelectedPoints) Then
            panPictGraphics.DrawEllipse(usePen, xx - 20, yy - 20, 40, 40)
        End If
        If numberId <> "" Then
            panPictGraphics.DrawString(numberId, use_NumFont, use_Brush(pointType), xx + 2, yy + 1)
        End If
        If lbl <> "" Then
            panPictGraphics.DrawString(lbl, use_LabelFont, use_Brush(pointType), xx + 1, yy - 14)
        End If
        If p_dendroCompatible And DataBox.dated And (isStartPoint Or selected Or yearInfo <> "") AndAlso (yearInfo <> "" Or aNumber(numberId)) Then
            Dim s As String = yearInfo
            panPictGraphics.DrawString(s, use_YearFont, use_Brush(pointType), xx + 2, yy + 1 + use_NumFont.Height)
            ' "Dated" goes one line further down, and not for the point numbered "0".
            If wasDated And numberId <> "0" Then
                panPictGraphics.DrawString("Dated", use_YearFont, use_Brush(pointType), xx + 2, yy + 1 + 2 * use_NumFont.Height)
            End If
        End If
dAna6:
    End Sub

    ''' <summary>
    ''' Writes text at an image position, creating the panel surface if no paint has created it yet.
    ''' </summary>
    Public Sub panPictGraphicsDrawString(ByVal txt As String, ByVal xOnImage As Integer, ByVal yOnImage As Integer)
        If panPictGraphics Is Nothing Then panPictGraphics = panPict.CreateGraphics()
        Dim xx As Integer = CInt(xOnImage * _XYscale + imgLeft)
        Dim yy As Integer = CInt(yOnImage * _XYscale + imgTop)
        panPictGraphics.DrawString(txt, use_LabelFont, use_Brush(ePointTypeT.eSTDPNT), xx, yy)
    End Sub

    Public Sub drawSegment(ByVal ix1 As Integer, ByVal ix2 As Integer)
        ' Connects two points only when both are standard points.
        If isPointType(p(ix1)) = ePointTypeT.eSTDPNT And isPointType(p(ix2)) = ePointTypeT.eSTDPNT Then
            drawSegment(p(ix1).x, p(ix1).y, p(ix2).x, p(ix2).y)
        End If
    End Sub
    Public Sub drawPoint(ByVal ix As Integer, ByVal isSelected As Boolean, ByVal numberId As String, ByVal lbl As String, ByVal yearInfo As String, _
    ByVal wasDated As Boolean)
        Dim thisIx As Integer = ix
        ' Marks the point as start point when its index equals startPoint().
        drawPlus(p(thisIx).x, p(thisIx).y, numberId, lbl, isPointType(p(ix)), isSelected, ix = startPoint(), yearInfo, wasDated)
    End Sub

    ''' <summary>
    ''' Empty hook called on every paint; the inheriting form draws its stored points here.
    ''' </summary>
    Public Overridable Sub drawPoints(ByVal g As Graphics)

    End Sub


    ''' <summary>
    ''' frmMain can cancel the open based on the file name. The wait cursor is restored on every
    ''' path, errors included.
    ''' </summary>
    Public Function openImage(ByVal imgName As String, ByRef erMsg As String) As Boolean
        erMsg = ""
        On Error GoTo Eh

        If frmMain.cancelFor_CalibrationONwhen_NEWinFilename(imgName) Then Exit Function
        Me.Cursor = Cursors.WaitCursor
        openImage = _openImage(imgName, erMsg)
Eh:
        Me.Cursor = Cursors.Default
    End Function
    Public Sub closeImage()
        _closeImage()
    End Sub
    Public Sub matchTopanel()
        _matchTopanel()
    End Sub
    Public Function bigImage() As Boolean
        ' Runs the update first, so pending scale, size and centre requests are applied as a side
        ' effect.
        updScalingAndPosData()
        Dim bImg As Boolean = imageLoaded And (imgX > panelX Or imgY > panelY)
        Return bImg
    End Function

    Public Function setMode(ByVal newMode As modeT) As modeT
        Return _setMode(newMode)
    End Function

    Public Function toggleMode(ByVal newMode As modeT) As modeT
        toggleMode = _toggleMode(newMode)
    End Function

    Public Sub toggle_GroupedData()
        _groupedData = Not _groupedData
    End Sub

    Public Function currentMode() As modeT
        Return _currentMode
    End Function

    Public Function zoomInMode() As Boolean
        Return _currentMode = modeT.ZOOMINMODE
    End Function


    Public Function handMode() As Boolean
        Return _currentMode = modeT.HANDMODE
    End Function

    Public Function dataMode() As Boolean
        Return _currentMode = modeT.DATAINPUTMODE
    End Function
    Public Function dataModePerpendicular() As Boolean
        Return _dataModePerpendicular
    End Function

    Public Sub toggleDataModePerpendicular()
        _dataModePerpendicular = Not _dataModePerpendicular
    End Sub

    Public Function seasonwoodDataMode() As Boolean
        Return _currentMode = modeT.SEASONWOODMODE
    End Function

    Public Function crackMarkerMode() As Boolean
        Return _currentMode = modeT.CRACKMARKERMODE
    End Function

    Public Function helPlineMode() As Boolean
        Return _currentMode = modeT.HELPLINEMODE
    End Function

    Public Function distToPithMode() As Boolean
        Return _currentMode = modeT.DISTTOPITHMODE
    End Function

    Public Function DENSITOMETERMODE() As Boolean
        Return _currentMode = modeT.DENSITOMETERMODE
    End Function
    Public Function STARTDENSITOMETERMODE() As Boolean
        Return _currentMode = modeT.STARTDENSITOMETERMODE
    End Function


    Public Function replaceMode() As Boolean
        Return _currentMode = modeT.REPLACEMODE
    End Function

    Public Function selectMode() As Boolean
        Return _currentMode = modeT.SELECTMODE
    End Function
#End Region


#Region "Corr & offset for Ring-width curve : "
    ''' <summary>
    ''' True only from the second consecutive arrow-key shift, so a single press still gets a full
    ''' correlation.
    ''' </summary>
    Public Function bigCurveShifting() As Boolean
        Return keyRepeats > 1 And _bigCurveShifting
    End Function


    ''' <summary>
    ''' Releasing the key ends fast shifting and computes the correlation once for the final offset.
    ''' </summary>
    Private Sub pBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles pBoxCooR.KeyUp
        _bigCurveShifting = False
        keyRepeats = 0
        calcAndPlotCorr()
    End Sub


    ''' <summary>
    ''' The arrow direction is swapped when later times are at the right. Each step goes through the
    ''' offset setter, whose correlation work bigCurveShifting skips during repeats. Cancel marks
    ''' the key as handled.
    ''' </summary>
    Private Sub pBoxCooR_LeftOrRightKeyPressed(ByVal keyData As System.Windows.Forms.Keys, ByRef Cancel As Boolean) Handles pBoxCooR.LeftOrRightKeyPressed
        _bigCurveShifting = True
        keyRepeats += 1
        If keyData = Windows.Forms.Keys.Left Then
            If p_lateAtRight Then offset = offset + 1 Else offset = offset - 1
            Cancel = True
        ElseIf keyData = Windows.Forms.Keys.Right Then
            If p_lateAtRight Then offset = offset - 1 Else offset = offset + 1
            Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Image painting is held off while the clicked curve year selects a point and the image
    ''' scrolls to it, and is enabled again afterwards.
    ''' </summary>
    Private Sub pBoxCooR_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBoxCooR.MouseDown
        disablePanpictpaint()
        pBoxCooRMouseIsDown = True
        Dim xValue As Integer = e.X
        sampleTree.SelectPointFromXCoordOfCurve(e.X)
        If p_AutomaticImageAndCurveScrolling Then makeSelectedPointVisibleOnImage()
        enablePanpictPaint()
    End Sub
    Private Sub pBoxCooR_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pBoxCooR.MouseLeave
        pBoxCooRMouseIsDown = False
    End Sub
    Private Sub pBoxCooR_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBoxCooR.MouseUp
        pBoxCooRMouseIsDown = False
        ' Repaints so the selection circle drawn while the mouse was down disappears.
        If p_AutomaticImageAndCurveScrolling Then bufferedPanPictPaint(False)
    End Sub

    Private Sub pBoxCooR_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pBoxCooR.Paint
        displayCurves()
    End Sub


    ''' <summary>
    ''' Redraws the curve box through an off-screen buffer to avoid flicker. The Static busy flag
    ''' stops re-entry. The sample is drawn at the offset only in dendro mode with over 3 years, and
    ''' the reference at 0 with over 10 years.
    ''' </summary>
    Public Sub displayCurves()
        Static busy As Boolean = False
        If busy Or Not p_enableRingWidthCurveDisplay Then Exit Sub
        busy = True
        On Error GoTo Eh
        Dim bufGrContext As BufferedGraphicsContext = BufferedGraphicsManager.Current
        Dim pBoxGraphics As Graphics = pBoxCooR.CreateGraphics()
        Dim buff As BufferedGraphics = bufGrContext.Allocate(pBoxGraphics, pBoxCooR.DisplayRectangle)
        Dim g As Graphics = buff.Graphics
        g.Clear(Color.White)

        Dim totalLng As Integer = totLng(refTree, sampleTree, offset)
        calibrateCurveScroller(curveScroller)
        If p_dendroCompatible Then
            With frmMain.sampleTree
                If .years > 3 Then
                    .plotCurve(g, totalLng, offset, frmMain.curveScroller, p_lateAtRight)
                End If
            End With
        End If
        With frmMain.refTree
            If .years > 10 Then
                .plotCurve(g, totalLng, 0, frmMain.curveScroller, p_lateAtRight)
            End If
        End With
        buff.Render()

' Reached after success and after errors, so the buffer and the box graphics are always released
' and busy is cleared.
Eh:
        If buff IsNot Nothing Then buff.Dispose()
        If pBoxGraphics IsNot Nothing Then pBoxGraphics.Dispose()
        busy = False
    End Sub

    ''' <summary>
    ''' Span in years covering both series, with the reference ending at 0 and the sample ending at
    ''' -offset. Reference 100 years and sample 50 years at offset 20 give 100; at offset -10 the
    ''' sample reaches +10, giving 110. An empty series still counts position 0.
    ''' </summary>
    Public Function totLng(ByVal ref As treeData, ByVal sample As treeData, ByVal offset As Integer) As Integer
        Dim minX As Integer = 0
        Dim maxX As Integer = 0
        Dim minXSample As Integer = 0
        Dim maxXSample As Integer = 0
        If ref IsNot Nothing AndAlso ref.years > 0 Then
            maxX = 0
            minX = 0 - ref.years + 1
        End If
        If sample IsNot Nothing AndAlso sample.years > 0 Then
            maxXSample = 0 - offset
            minXSample = maxXSample - sample.years + 1
        End If
        Dim total As Integer = Max(maxX, maxXSample) - Min(minX, minXSample) + 1
        Return total
    End Function
    ''' <summary>
    ''' Writing the property also recomputes the correlation and updates DataBox's dated year.
    ''' </summary>
    Public Property offset() As Integer
        Get
            Return _offset
        End Get
        Set(ByVal v As Integer)
            setOffset(v, True)
        End Set
    End Property
    ''' <summary>
    ''' DataBox gets the sample's year (yearDatedTree - offset) only when asked and when the
    ''' reference has years and is dated.
    ''' </summary>
    Public Sub setOffset(ByVal newOffset As Integer, ByVal withDataBoxUpdate As Boolean)
        _offset = newOffset
        calcAndPlotCorr()
        If withDataBoxUpdate AndAlso refTree.years > 0 AndAlso refTree.dated Then DataBox.setYearDatedByOffset(refTree.yearDatedTree - _offset)
    End Sub

    ''' <summary>
    ''' Outside fast shifting, shows "correlation/t-value/overlap" when the reference has over 20
    ''' years and corrValueAtAnOffset succeeds. It also recomputes block correlations in steps of 20
    ''' and 10, clearing them on failure, and then redraws curves and image.
    ''' </summary>
    Public Sub calcAndPlotCorr()
        If Not bigCurveShifting() Then
            Dim cc As Single = 0
            Dim over As Integer = 0
            Dim tt As Single = 0
            If refTree.years > 20 AndAlso corrValueAtAnOffset(_offset, cc, tt, over) Then
                plotCmdCorrValues(cc, tt, over)
            Else
                cmdCorr.Text = "..corr-value.."
            End If
            'Determine CorrC, goodness of fit for all treeData.OfsetWidthlist.
            If Not blockCorrelationCalculus(frmMain.offset, 20, 10, frmMain.sampleTree.blockCorrValue) Then frmMain.sampleTree.blockCorrValue = Nothing
        Else
            cmdCorr.Text = "..corr-value.."
        End If
        txtOffset.Text = _offset.ToString
        displayCurves()
        repaint()
    End Sub


    Public Sub plotCmdCorrValues(ByVal cc As Single, ByVal tt As Single, ByVal overlap As Integer)
        ' The correlation is rounded to 2 decimals and the t-value to 1, separated by slashes.
        cmdCorr.Text = CRound(cc, 2) & "/" & CRound(tt, 1) & "/" & overlap.ToString
    End Sub


    ''' <summary>
    ''' Changes the offset without recalculation, redraw or DataBox update; the caller must refresh
    ''' afterwards.
    ''' </summary>
    Public Sub adjustOffset(ByVal yearAdjust As Integer)
        _offset += yearAdjust
    End Sub

    Public Sub resetCorrAndOffsetInfo()
        frmMain.offset = 0
        frmMain.txtOffset.Text = "0"
        frmMain.cmdCorr.Text = "..corr-value.."
    End Sub

    ''' <summary>
    ''' Years per page are the box width divided by yearDiff. When everything fits, the scroller is
    ''' hidden and the box takes its space. Otherwise, for example, 130 years with 50 per page give
    ''' curveScrollerMax 80, and Maximum is that plus LargeChange - 1 so a drag reaches 80.
    ''' </summary>
    Public Sub calibrateCurveScroller(ByRef scroller As HScrollBar)
        Dim curveScrollerLargeChange As Integer = CInt(pBoxCooR.Width / yearDiff)
        Dim totalLng As Integer = totLng(refTree, sampleTree, offset)
        If totalLng < curveScrollerLargeChange Then
            scroller.Visible = False
            frmMain.pBoxCooR.Height = scroller.Top + scroller.Height - frmMain.pBoxCooR.Top
        Else
            scroller.Visible = True
            frmMain.pBoxCooR.Height = scroller.Top - frmMain.pBoxCooR.Top - 2
            scroller.Minimum = 0
            curveScrollerMax = totalLng - curveScrollerLargeChange
            scroller.Maximum = curveScrollerMax + scroller.LargeChange - 1
        End If
    End Sub

    ''' <summary>
    ''' Every scroll value change redraws the curves through frmMain.
    ''' </summary>
    Private Sub curveScroller_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles curveScroller.ValueChanged
        frmMain.displayCurves()
    End Sub
    Private Sub btnOlderTimes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOlderTimes.Click
        p_lateAtRight = Not p_lateAtRight
        btnOlderTimes_Update()
    End Sub
    ''' <summary>
    ''' Updates the direction label, redraws, and jumps to the end that holds the latest years.
    ''' </summary>
    Public Sub btnOlderTimes_Update()
        If p_lateAtRight Then
            lblOlderTimes.Text = "--> later times -->"
        Else
            lblOlderTimes.Text = "--> older times -->"
        End If
        frmMain.displayCurves()
        If p_lateAtRight Then
            curveScroller.Value = curveScrollerMax
        Else
            curveScroller.Value = 0

        End If
    End Sub


    ''' <summary>
    ''' Moves the curve one year to the right on screen. The direction of the offset change follows
    ''' p_lateAtRight, and the offset is forced to 0 when either series is empty. offsetUpdated runs
    ''' only when the value changed.
    ''' </summary>
    Private Sub cmdRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRight.Click
        Dim oldOffset As Integer = offset
        Dim newOffset As Integer = offset
        If refTree.years = 0 Or sampleTree.years = 0 Then
            newOffset = 0
        ElseIf p_lateAtRight Then
            newOffset -= 1
        Else
            newOffset += 1
        End If
        If offset <> newOffset Then
            offset = newOffset
            offsetUpdated()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the right button.
    ''' </summary>
    Private Sub cmdLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLeft.Click
        Dim oldOffset As Integer = offset
        Dim newOffset As Integer = offset
        If refTree.years = 0 Or sampleTree.years = 0 Then
            newOffset = 0
        ElseIf p_lateAtRight Then
            newOffset += 1
        Else
            newOffset -= 1
        End If
        If offset <> newOffset Then
            offset = newOffset
            offsetUpdated()
        End If
    End Sub


    Private Sub chkDetrend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRefDetrend.CheckedChanged, chkSampleDetrend.CheckedChanged
        displayCurves()
    End Sub

    ''' <summary>
    ''' Refreshes the offset text and, if the reference is dated, the sample's dated year in
    ''' DataBox.
    ''' </summary>
    Private Sub offsetUpdated()
        txtOffset.Text = offset.ToString
        If refTree.dated Then DataBox.setYearDatedByOffset(refTree.yearDatedTree - offset)
    End Sub

    Private Sub cmdCorr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCorr.Click
        cmdCorr_Click()
    End Sub

    ''' <summary>
    ''' Jumps to the best correlation match. A message appears only when that fails and supplies
    ''' text.
    ''' </summary>
    Public Sub cmdCorr_Click()
        Dim ot As String = ""
        If Not setAtBestCorrMatch(ot) AndAlso ot <> "" Then
            MsgBox(ot)
        End If
        repaint()
    End Sub

    Private Sub txtOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOffset.Click
        MsgBox(ToolTip1.GetToolTip(txtOffset))
    End Sub
    ''' <summary>
    ''' A right click shows the tooltip text without its opening rows. A left click asks for an
    ''' offset, or for a year with a leading "y", which is turned into an offset: yearDatedTree 150
    ''' and input y140 give offset 10.
    ''' </summary>
    Private Sub txtOffset_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtOffset.MouseDown
        On Error GoTo dAna33
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim t As String = ToolTip1.GetToolTip(txtOffset)
            Dim tOut As String = removeTwoFirstRows(t)
            MsgBox(tOut, , "What does the Offset textbox say?")
            GoTo dAna33
        End If
        Dim curVal As String = txtOffset.Text
        Dim v As String = InputBox("Enter new offset (e.g. 20 or -15)" & vbNewLine & "or" & vbNewLine & _
            "enter a year number preceded by ""y"", e.g. y2012", "Set new offset towards the reference", curVal, _
            panOffset.Left + frmMain.Left, panOffset.Top - 150 + frmMain.Top)
        ' A cancelled or unchanged entry does nothing, and a non-integer entry is silently
        ' ignored.
        If v = "" Or v = curVal Then Exit Sub
        v = UCase(v)
        Dim vIsYear As Boolean = False
        If Mid(v, 1, 1) = "Y" Then
            vIsYear = True
            v = Mid(v, 2)
        End If
        If Not anIntNumber(v) Then GoTo dAna33
        Dim newOffset As Integer = CInt(v)
        Dim transformedToOffset As Integer = 0
        If vIsYear Then
            transformedToOffset = refTree.yearDatedTree - newOffset
        Else
            transformedToOffset = newOffset
        End If
        ' Only offsets that make the two curves share at least one year are accepted.
        If Not overlaps(transformedToOffset) Then
            MsgBox("Bad offset number! It does not make the curves overlap!")
            Exit Sub
        End If
        offset = transformedToOffset
        offsetUpdated()
dAna33:
    End Sub
    ''' <summary>
    ''' A positive offset must be less than the reference length, and a negative one needs the
    ''' sample to reach past -offset. With reference 100, 99 passes and 100 fails; with sample 50,
    ''' -49 passes and -50 fails.
    ''' </summary>
    Private Function overlaps(ByVal newOffset As Integer) As Boolean
        If newOffset >= 0 Then
            If newOffset < refTree.years Then Return True Else Return False
        Else
            Dim sampleStartsAt As Integer = -newOffset
            If sampleTree.years > sampleStartsAt Then Return True Else Return False
        End If
    End Function
    ''' <summary>
    ''' Keeps rows from index 3 through rIx, joined by new lines.
    ''' </summary>
    Private Function removeTwoFirstRows(ByVal t As String) As String
        Dim tout As String
        Dim r As String() = Nothing
        Dim rIx As Integer = 0
        getRowsFromMultiRowString(t, r, rIx)
        'r(0) =  --------------------------
        'r(1) = >blank line<
        tout = ""
        For i As Integer = 3 To rIx
            If tout <> "" Then tout &= vbNewLine
            tout &= r(i)
        Next
        Return tout
    End Function


    ''' <summary>
    ''' With True, recentres on the stored centre request; in both cases the geometry is updated and
    ''' the image repainted.
    ''' </summary>
    Public Sub doCenterRequest(ByVal doCenter As Boolean)
        If doCenter Then centerRequest = True
        updScalingAndPosData()
        repaint()
    End Sub

    ''' <summary>
    ''' Scrolls the curve to the selected point's ring number.
    ''' </summary>
    Public Sub makeSelectedPointVisibleOnCurve()
        If selectedData > 0 Then
            sampleTree.makeCurvePointVisible(p(selectedData).ringNumber)

        End If
    End Sub

    ''' <summary>
    ''' Does nothing when nothing is selected or the point is already visible. On each axis where
    ''' the image is larger than the panel, the point is placed at the panel centre, or the image is
    ''' pinned to the nearer edge when centring would show a gap. With photo 4000 at scale 0.5 on an
    ''' 800 panel, x 3500 (0.875 &gt; 0.8) gives -1200, and x 2000 gives 400 - 1000 = -600.
    ''' </summary>
    Public Sub makeSelectedPointVisibleOnImage()
        'Both horisontal and vertical direction are evaluated and handled here so TWO images in panel, both x- and y-direction,
        'can be simultaneously displayed:
        On Error GoTo dAna
        If selectedData = 0 OrElse p(selectedData).isVisible Then Exit Sub
        If imgX > panelX Then
            Dim relPos As Double = p(selectedData).x / photoX

            Dim imgVisibleWidthRel As Double = panelX / imgX
            If relPos < imgVisibleWidthRel / 2 Then 'Visible position is within left edge of image
                imgLeft = 0
            ElseIf relPos > 1 - imgVisibleWidthRel / 2 Then
                imgLeft = panelX - imgX
            Else    'Visible position fits within image
                Dim xDistOnImage As Integer = CInt(XYScale() * p(selectedData).x)
                imgLeft = CInt(panelX / 2 - xDistOnImage)
            End If
            setHScroll()
        End If

        If imgY > panelY Then
            'Convert relative y position:
            Dim relPos As Double = p(selectedData).y / photoY
            Dim imgVisibleHeightRel As Double = panelY / imgY
            If relPos < imgVisibleHeightRel / 2 Then 'Visible position is within top edge of image
                imgTop = 0
            ElseIf relPos > 1 - imgVisibleHeightRel / 2 Then
                imgTop = panelY - imgY
            Else    'Visible position fits within image
                Dim yDistOnImage As Integer = CInt(XYScale() * p(selectedData).y)
                imgTop = CInt(panelY / 2 - yDistOnImage)
            End If
            setVScroll()
        End If
        repaint()
dAna:
    End Sub
    ''' <summary>
    ''' Shows selected points only while a point is selected, brings it into view on image and
    ''' curve, and repaints only when the state changes.
    ''' </summary>
    Private Sub setShowSelectedPoints(ByVal show As Boolean)

        Dim showSelectedPointsOldValue As Boolean = showSelectedPoints
        showSelectedPoints = show And frmMain.selectedData > 0
        If showSelectedPoints Then
            makeSelectedPointVisibleOnImage()
            makeSelectedPointVisibleOnCurve()
        End If
        If showSelectedPointsOldValue <> showSelectedPoints Then repaint()

    End Sub
    ''' <summary>
    ''' Selected points are shown only while the button is held down; leaving focus or releasing the
    ''' mouse hides them.
    ''' </summary>
    Private Sub btnShowSelected_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowSelected.LostFocus
        setShowSelectedPoints(False)
    End Sub

    Private Sub btnShowSelected_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnShowSelected.MouseDown
        setShowSelectedPoints(True)
    End Sub

    Private Sub btnShowSelected_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnShowSelected.MouseUp
        setShowSelectedPoints(False)
    End Sub
#Region "Densitometer"
    ''' <summary>
    ''' Limits the second densitometer point to 300 pixels from the first through
    ''' nearbyLimitedPoint, copies it into p3, and uses their distance as both frame width and
    ''' length.
    ''' </summary>
    Private Sub saveAsLimitedSecondDensitometerPoint(ByVal x As Integer, ByVal y As Integer)
        If DataBox.STARTDENSITOMETERMODE AndAlso DataBox.specialPoints = 1 Then
            Dim XY As New Drawing.Point(x, y)
            With DataBox.DensitometerPoints
                .p2 = nearbyLimitedPoint(.p1, XY, 300)
                .p3 = .p2
                Dim widthFrameAndLength As Integer = CInt(pointDistance(.p1, .p2))
                frmDensitometer.setDensitometerFrameWidthAndLength(widthFrameAndLength, widthFrameAndLength)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Draws the densitometer frame and reports through updated whether the points or the scaled
    ''' length differ from the last draw. cLength starts at -999, so the first draw always counts as
    ''' updated. Returns True when drawn, and False when not in a densitometer state or after an
    ''' error.
    ''' </summary>
    Private Function drawDensitometerRectangle(ByVal g As Graphics, ByRef updated As Boolean) As Boolean
        On Error GoTo Eh
        Static cP1 As Point
        Static cP2 As Point
        Static newLength As Single
        Static cLength As Single = -999

        updated = False
        If (DataBox.specialPoints = 1 AndAlso DataBox.STARTDENSITOMETERMODE) Or DataBox.DENSITOMETERMODE() Then 'If STARTDENSITOMETERMODE is switched OFF during peek
            Dim usePen As Pen = use_Pen(ePointTypeT.eVERTICALLINE, False)
            Dim pt1 As Drawing.Point
            Dim pt2 As Drawing.Point
            With DataBox.DensitometerPoints
                pointConvert(.p1, pt1)
                pointConvert(.p3, pt2)
                newLength = CSng(frmDensitometer.densitoMeterFrameWidth * _XYscale)
                drawRectangle(g, usePen, pt1, pt2, newLength) 'Draw rectangle

                updated = cP1 <> .p1 Or cP2 <> .p3 Or cLength <> newLength
                cP1 = .p1
                cP2 = .p3
                cLength = newLength
            End With
            If frmDensitometer.showPathUsage Then
                drawRectangleCornerPoints(g, Pens.White, frmDensitometer.cornerPoints, 4)
            End If
            Return True

        End If
Eh:

    End Function

    ''' <summary>
    ''' Draws the eight stored corner points of a data point as two outlines: the first four in
    ''' black, the last four in white.
    ''' </summary>
    Public Sub drawDataSourceRectangles(ByVal g As Graphics, ByVal myCICollector As CICollector, ByVal dataPointIx As Integer)
        Dim cornerPoints(7) As Drawing.Point
        For yearOrRing As Integer = 0 To 7
            cornerPoints(yearOrRing) = p_CICollector(0).CIDataPoint(yearOrRing, dataPointIx)
        Next
        drawRectangleCornerPoints(g, Pens.Black, cornerPoints, 0)
        drawRectangleCornerPoints(g, Pens.White, cornerPoints, 4)
    End Sub
    ''' <summary>
    ''' Converts four corners starting at startIx to panel pixels and closes them into a path. The
    ''' pen is chosen by startIx: black for 0, white otherwise.
    ''' </summary>
    Private Sub drawRectangleCornerPoints(ByVal g As Graphics, ByVal aPen As Pen, ByVal cornerPoints() As Drawing.Point, ByVal startIx As Integer)
        Dim cornerPoint(3) As Drawing.Point
        Dim myPen As Pen
        If startIx = 0 Then myPen = Pens.Black Else myPen = Pens.White
        For corner As Integer = 0 To 3
            pointConvert(cornerPoints(startIx + corner), cornerPoint(corner))
        Next
        Dim points As New Drawing.Drawing2D.GraphicsPath
        points.AddLine(cornerPoint(0), cornerPoint(1))
        points.AddLine(cornerPoint(1), cornerPoint(2))
        points.AddLine(cornerPoint(2), cornerPoint(3))
        points.AddLine(cornerPoint(3), cornerPoint(0))
        g.DrawPath(myPen, points)
        points.Dispose()

    End Sub


#End Region
#End Region

    Private Sub panPict_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles panPict.PreviewKeyDown
        ' Treats every key as an input key, so arrow keys reach KeyDown instead of moving focus.
        e.IsInputKey = True
    End Sub
End Class
