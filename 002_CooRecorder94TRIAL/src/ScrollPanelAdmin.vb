''' <summary>
''' Provides a scrollable viewport: ScrollPanelAdmin puts an outer frame and separate horizontal and
''' vertical scroll bars directly on a host control. It moves a caller-supplied inner panel inside
''' that frame by zero-or-negative offsets. Callers run setupScrollPanel first, then
''' addThisInnerPanel. resizeScrollPanel and resizeInnerPanel both end in adjustOuterFrame, which
''' decides which bars show and sizes the frame. Scroll events turn a bar value of 0 to SMAX into
''' offsets, and scrollPanelPaint applies them and calls the overridable paintMore. The
''' spotRectangle module keeps a shared 13 by 24 table of patches that is created, laid out from two
''' corner points, filled with colour values and outlined on a Graphics.
''' </summary>
Public Class ScrollPanelAdmin
    Inherits Control
    'innerpanel having horizontal and vertical scroll bars, and all controls 
    'are placed on an inner panel 
    Private Const SMAX As Integer = 1000
    ''' <summary>
    ''' The bars are added to the host beside outerFrame, not inside it; adjustOuterFrame keeps them
    ''' against the frame's right and bottom edges.
    ''' </summary>
    Private VScroller As ScrollBar
    Private HScroller As ScrollBar
    Private outerFrame As Panel
    Private innerFrame As Panel
    ''' <summary>
    ''' panelX and panelY are the visible frame size: widthToUse and heightToUse minus the room
    ''' taken by whichever bars are shown.
    ''' </summary>
    Private panelX As Integer
    Private panelY As Integer
    ''' <summary>
    ''' imgX and imgY track the inner panel size; imgLeft and imgTop are its offset in the frame,
    ''' kept between -(imgX - panelX) and 0 while scrolling.
    ''' </summary>
    Private imgX As Integer
    Private imgY As Integer
    Private imgLeft As Integer
    Private imgTop As Integer
    Private hostForm As Control
    Private initializedScrollpanel As Boolean
    ''' <summary>
    ''' Requested total area, bars included; Width, Height and Size report these rather than the
    ''' frame's own size.
    ''' </summary>
    Private widthToUse As Integer
    Private heightToUse As Integer
    ''' <summary>
    ''' A scroll event sets scrollTimerTicks to this count, and visitScrollTimer counts it down.
    ''' </summary>
    Private scrollTimerTicksMax As Integer = 5
    Private scrollTimerTicks As Integer
    ''' <summary>
    ''' Child of the inner panel that had focus when a scroll event arrived, so focus can be handed
    ''' back after scrolling.
    ''' </summary>
    Private focusedControl As Control

    ''' <summary>
    ''' Meant to be called repeatedly by the host; after five calls with no new scroll event the
    ''' counter reaches zero and one final repaint is done.
    ''' </summary>
    Public Sub visitScrollTimer()
        If scrollTimerTicks > 0 Then
            scrollTimerTicks -= 1
            If scrollTimerTicks = 0 Then
                'scrolling stopped
                scrollPanelPaint()
            End If
        End If
    End Sub
    Public Function scrollerStopped() As Boolean
        Return (scrollTimerTicks = 0)
    End Function
    ''' <summary>
    ''' Only the values are cleared; innerFrame itself moves on the next scrollPanelPaint.
    ''' </summary>
    Public Sub reset()
        'go back to top left of image
        HScroller.Value = 0
        VScroller.Value = 0
        imgLeft = 0
        imgTop = 0
    End Sub
    ''' <summary>
    ''' Runs once; later calls return at once. Every other member dereferences the bars or
    ''' outerFrame, so this must come first.
    ''' </summary>
    Public Sub setupScrollPanel(ByVal aliasName As String, ByRef host As Control, ByVal hostPos As Point, ByVal sz As Size)
        'setup a scrollpanel on top of form at location
        If initializedScrollpanel = True Then
            Return
        End If
        Me.Name = aliasName
        VScroller = New VScrollBar()
        VScroller.TabStop = True
        HScroller = New HScrollBar()
        VScroller.Minimum = 0
        ' calibrateScrollBar later raises Maximum to SMAX + LargeChange - 1, so that the value a
        ' user can reach by dragging is still SMAX.
        VScroller.Maximum = SMAX
        HScroller.Minimum = 0
        HScroller.Maximum = SMAX
        hostForm = host
        hostForm.Controls.Add(VScroller)
        hostForm.Controls.Add(HScroller)
        outerFrame = New Panel
        outerFrame.BorderStyle = BorderStyle.Fixed3D
        hostForm.Controls.Add(outerFrame)
        outerFrame.Location = hostPos
        outerFrame.Size = sz
        'set the size to use
        widthToUse = sz.Width
        heightToUse = sz.Height


        adjustOuterFrame()

        AddHandler HScroller.Scroll, AddressOf HScroller_Scroll
        AddHandler VScroller.Scroll, AddressOf VScroller_Scroll
        AddHandler VScroller.MouseEnter, AddressOf VScroller_MouseEnter
        AddHandler outerFrame.Paint, AddressOf OuterFrame_Paint
        initializedScrollpanel = True
    End Sub
    Private Sub VScroller_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        VScroller.Focus()
    End Sub
    ''' <summary>
    ''' Takes the panel's current size as imgX and imgY and places it at the top left; bars and
    ''' frame are recalculated only on the next resize or paint.
    ''' </summary>
    Public Sub addThisInnerPanel(ByRef innerPanel As Panel)
        outerFrame.Controls.Add(innerPanel)
        innerFrame = innerPanel
        imgX = innerFrame.Width
        imgY = innerFrame.Height
        imgLeft = 0
        imgTop = 0
        innerFrame.Location = New Point(imgLeft, imgTop)
    End Sub
    Public Function targetPanel() As Panel
        Return innerFrame
    End Function
    Public Function basePanel() As Panel
        Return outerFrame
    End Function
    Public Function targetPanelWidth() As Integer
        Return imgX
    End Function
    Public Function targetPanelHeight() As Integer
        Return imgY
    End Function

    ''' <summary>
    ''' Position as a fraction 0 to 1 of the horizontal range; setting it clamps, stores the value
    ''' and forces an update even when the value is unchanged.
    ''' </summary>
    Public Property HScrollerScroll() As Double
        Get
            Return HScroller.Value / 1000.0
        End Get
        Set(ByVal mv As Double)
            mv = minMaxEnclose(mv, 0.0, 1.0)
            HScroller.Value = CInt(mv * 1000.0)
            HScroller_Scroll(True)
        End Set
    End Property
    ''' <summary>
    ''' Unlike the horizontal property, this works in raw bar units 0 to SMAX.
    ''' </summary>
    Public Property VScrollerScroll() As Integer
        Get
            Return VScroller.Value
        End Get
        Set(ByVal mv As Integer)
            VScroller.Value = minMaxEnclose(mv, 0, SMAX)
            VScroller_Scroll(True)
        End Set
    End Property

    ''' <summary>
    ''' The static flag drops re-entrant calls while the layout is being changed; a zero or negative
    ''' dimension keeps the previous value.
    ''' </summary>
    Public Sub resizeScrollPanel(ByVal newSize As Size)
        Static busySerialize As Boolean
        If initializedScrollpanel = False Or busySerialize = True Then
            Return
        End If
        busySerialize = True
        If newSize.Width > 0 Then
            widthToUse = newSize.Width
        End If
        If newSize.Height > 0 Then
            heightToUse = newSize.Height
        End If
        adjustOuterFrame()
        busySerialize = False
    End Sub
    ''' <summary>
    ''' Left, Top and Visible are redirected to the outer frame and bars, not to this control
    ''' itself.
    ''' </summary>
    Public Shadows Property Left() As Integer
        Get
            Return outerFrame.Left
        End Get
        Set(ByVal value As Integer)
            outerFrame.Left = value
        End Set
    End Property
    Public Shadows Property Top() As Integer
        Get
            Return outerFrame.Top
        End Get
        Set(ByVal value As Integer)
            outerFrame.Top = value
        End Set
    End Property
    Public Shadows ReadOnly Property Width() As Integer
        Get
            Return widthToUse
        End Get
    End Property
    Public Shadows ReadOnly Property Height() As Integer
        Get
            Return heightToUse
        End Get
    End Property
    ''' <summary>
    ''' Offsets are zero or negative: a point x on the inner panel appears at x + imgLeft in the
    ''' frame.
    ''' </summary>
    Public Function offsetOfInnerPanel() As Point
        Dim p As Point
        p.X = imgLeft
        p.Y = imgTop
        Return p
    End Function
    Public Shadows Property Size() As Size
        Get
            Return New Size(widthToUse, heightToUse)
        End Get
        Set(ByVal value As Size)
            resizeScrollPanel(value)
        End Set
    End Property
    Public Shadows Property Visible() As Boolean
        Get
            Return outerFrame.Visible
        End Get
        Set(ByVal value As Boolean)
            outerFrame.Visible = value
            HScroller.Visible = value
            VScroller.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Asks for the visible width, which the clamp in resizeInnerPanel turns into at least panelX -
    ''' VScroller.Width - 2; the height is left alone because 0 means unchanged.
    ''' </summary>
    Public Function fitInnerPanelWidth() As Integer
        resizeInnerPanel(panelX, 0)
        Return imgX
    End Function
    ''' <summary>
    ''' Resizes the inner panel while keeping the same relative point at the centre of the view.
    ''' Example: imgX 1000, panelX 500, imgLeft -250 gives mxRel 0.5. Widening to 2000 gives cx
    ''' (1000 - 250) / 1500 = 0.5, so imgLeft becomes -750 and the centre again sits at 1000, half
    ''' the new width.
    ''' </summary>
    Public Sub resizeInnerPanel(ByVal newWidth As Integer, ByVal newHeight As Integer)
        Dim mxRel As Double
        Dim cx As Double
        Dim cy As Double
        Dim HScrollOk As Boolean
        Dim WScrollOk As Boolean

        If HScroller.Visible = True Then
            mxRel = ((-imgLeft + outerFrame.Width / 2.0) / imgX)
            ' If the view was within 5 pixels of the right end, mxRel is pinned to 1; cx then
            ' exceeds 1 and is clamped, so the view stays right-aligned.
            If imgLeft < 0 And Math.Abs(imgX + imgLeft - outerFrame.Width) < 5 Then
                mxRel = 1
            End If
        End If
        If VScroller.Visible = True Then
            cy = ((-imgTop + outerFrame.Height / 2.0) / imgY)
            If imgTop < 0 And Math.Abs(imgY + imgTop - outerFrame.Height) < 5 Then
                cy = 1
            End If
        End If
        If newWidth > 0 Then
            ' Keeps the inner panel from becoming narrower than the visible area.
            newWidth = Math.Max(newWidth, panelX - VScroller.Width - 2)
            If newWidth <> imgX Then
                WScrollOk = True
                imgX = newWidth
                If innerFrame IsNot Nothing Then
                    innerFrame.Width = imgX
                End If
            End If
        End If
        If newHeight > 0 Then
            newHeight = Math.Max(newHeight, panelY - HScroller.Height - 2)
            If newHeight <> imgY Then
                HScrollOk = True
                imgY = newHeight
                If innerFrame IsNot Nothing Then
                    innerFrame.Height = imgY
                End If
            End If
        End If
        ' Bars and panelX/panelY are recalculated before the new scroll positions, because the
        ' formulas below depend on them.
        adjustOuterFrame()
        If WScrollOk = True Then
            If imgX <= panelX Then
                imgLeft = 0
                HScroller.Value = 0
            ElseIf imgX > 0 Then
                cx = (mxRel * imgX - panelX / 2.0) / (imgX - panelX)
                HScrollerScroll = cx
            End If
        End If
        If HScrollOk = True Then
            If imgY <= panelY Then
                imgTop = 0
                VScroller.Value = 0
            ElseIf imgY > 0 Then
                cy = (cy * imgY - panelY / 2.0) / (imgY - panelY)
                ' Clamped here because the bar value is set directly rather than through the
                ' clamping property.
                cy = minMaxEnclose(cy, 0.0, 1.0)
                VScroller.Value = CInt(cy * 1000.0)
                VScroller_Scroll(True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gives the visible band in inner-panel coordinates: 25 pixels in from the left edge to 40
    ''' pixels short of the right edge. Example: imgLeft -300 and panelX 800 give 325 and 1060.
    ''' </summary>
    Public Sub getLeftRightXMargins(ByRef leftMargin As Integer, ByRef rightMargin As Integer)
        If imgLeft < 0 Then
            leftMargin = -imgLeft + 25
        Else
            leftMargin = 25
        End If
        If imgLeft < 0 Then
            rightMargin = -imgLeft + panelX - 40
        Else
            rightMargin = panelX - 40
        End If
    End Sub
    ''' <summary>
    ''' Uses the same band as getLeftRightXMargins; with imgLeft -300, x = 325 maps to 25 and counts
    ''' as visible.
    ''' </summary>
    Public Function XVisible(ByVal x As Integer) As Boolean
        Dim absX As Integer
        absX = x + imgLeft
        Return (absX >= 25 And absX <= panelX - 40)
    End Function
    Private Sub adjustOuterFrame()
        'adjust the width of the outerFrame, widthToUse is based on zoomfactor of the image
        Dim vscrollingOk As Boolean
        Dim hscrollingOk As Boolean
        VScroller.Top = outerFrame.Top
        HScroller.Left = outerFrame.Left
        ' Showing one bar takes room from the other direction. Example: area 800x600,
        ' HScroller.Height 17 and panel 1000x590: the horizontal bar is needed, 590 > 583, so the
        ' vertical bar is shown too.
        hscrollingOk = (imgX > widthToUse)
        vscrollingOk = (imgY > heightToUse)
        If hscrollingOk And imgY > heightToUse - HScroller.Height Then
            vscrollingOk = True
        End If
        If vscrollingOk And imgX > (widthToUse - VScroller.Width) Then
            hscrollingOk = True
        End If
        panelX = widthToUse
        If vscrollingOk = True Then
            panelX -= VScroller.Width + 1
        Else
            ' Without a vertical bar the panel is pinned to the top; the horizontal case below
            ' likewise pins it to the left.
            imgTop = 0
        End If
        panelY = heightToUse
        If hscrollingOk = True Then
            panelY -= HScroller.Height + 1
        Else
            imgLeft = 0
        End If
        HScroller.Visible = hscrollingOk
        VScroller.Visible = vscrollingOk
        outerFrame.Height = panelY
        outerFrame.Width = panelX
        ' LargeChange is tuned only for bars that are shown; hidden bars keep their previous
        ' settings.
        If hscrollingOk = True Then
            Call calibrateScrollBar(HScroller, panelX, imgX)
        End If
        If vscrollingOk = True Then
            Call calibrateScrollBar(VScroller, panelY, imgY)
        End If
        ' Bars sit one pixel beyond the frame, matching the one pixel taken off panelX and panelY
        ' above.
        VScroller.Left = (outerFrame.Left + panelX + 1)
        VScroller.Height = panelY
        HScroller.Top = (outerFrame.Top + panelY + 1)
        HScroller.Width = panelX
    End Sub
    ''' <summary>
    ''' Only direct children of the inner panel are searched.
    ''' </summary>
    Private Sub saveFocusedControl()
        Dim ctrl As Control
        If innerFrame Is Nothing = False Then
            For Each ctrl In innerFrame.Controls
                If ctrl.Focused = True Then
                    focusedControl = ctrl
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Focus goes to the saved control if one was found; otherwise it goes to the outer frame, so
    ''' the bar does not keep it.
    ''' </summary>
    Private Sub setAnotherFocus()
        If focusedControl Is Nothing = False Then
            focusedControl.Focus()
            focusedControl = Nothing
        Else

            outerFrame.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Restarting the tick count lets visitScrollTimer detect when scrolling has stopped.
    ''' </summary>
    Private Sub HScroller_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        saveFocusedControl()
        Call HScroller_Scroll(False)
        scrollTimerTicks = scrollTimerTicksMax
    End Sub
    ''' <summary>
    ''' Maps the bar value to an offset. Example: value 500, imgX 2000, panelX 800 gives imgLeft =
    ''' -0.5 * 1200 = -600.
    ''' </summary>
    Private Sub HScroller_Scroll(ByVal doUpdate As Boolean)
        ' Static, so it keeps the last applied position across calls; doUpdate True bypasses the
        ' equal-position early return.
        Static lastScrollPosOfHScroller As Double
        Dim v As Double
        Dim dv As Double
        If HScroller.Visible = False Then
            Return
        End If
        v = HScroller.Value
        If doUpdate = False And v = lastScrollPosOfHScroller Then
            Return
        End If
        lastScrollPosOfHScroller = v
        dv = v / 1000.0
        imgLeft = CInt(-dv * (imgX - panelX))
        imgLeft = minMaxEnclose(imgLeft, -(imgX - panelX), 0)
        Call scrollPanelPaint()
        setAnotherFocus()
    End Sub
    Private Sub VScroller_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        saveFocusedControl()
        Call VScroller_Scroll(False)
        scrollTimerTicks = scrollTimerTicksMax
    End Sub
    Private Sub VScroller_Scroll(ByVal doUpdate As Boolean)
        Static lastScrollPosOfVScroller As Double
        Dim v As Double
        Dim dv As Double
        If VScroller.Visible = False Then
            Return
        End If
        v = VScroller.Value
        If doUpdate = False And v = lastScrollPosOfVScroller Then
            Return
        End If
        lastScrollPosOfVScroller = v
        dv = v / 1000.0
        imgTop = CInt(-dv * (imgY - panelY))
        imgTop = minMaxEnclose(imgTop, -(imgY - panelY), 0)
        Call scrollPanelPaint()
    End Sub
    ''' <summary>
    ''' Clamps to 0..Maximum before converting, so the assignment stays in range.
    ''' </summary>
    Private Sub setScroll(ByVal s As ScrollBar, ByVal v As Double)
        If v > s.Maximum Then
            v = s.Maximum
        End If
        If v < 0 Then
            v = 0
        End If
        s.Value = CInt(v)
    End Sub
    ''' <summary>
    ''' Inverse of the scroll mapping. Example: imgTop -600, imgY 2000, panelY 800 gives 600 * 1000
    ''' / 1200 = 500.
    ''' </summary>
    Private Sub setVScroll()
        Dim v As Double
        If VScroller.Visible = True Then
            'calc for an intermediate move
            v = CDbl(-imgTop * SMAX) / CDbl(imgY - panelY)
            Call setScroll(VScroller, v)
        End If
    End Sub
    Private Sub setHScroll()
        Dim v As Double
        If HScroller.Visible = True Then
            'calc for an intermediate move
            v = CDbl(-imgLeft * SMAX) / CDbl(imgX - panelX)
            Call setScroll(HScroller, v)
        End If
    End Sub
    ''' <summary>
    ''' Page size shrinks as content grows. Example: panel 500, content 1000: f = 3 * (2 - 1) = 3,
    ''' LargeChange 333, Maximum 1332, SmallChange 33. For content up to about 1.33 times the panel,
    ''' f is held at 1, giving LargeChange 1000.
    ''' </summary>
    Private Sub calibrateScrollBar(ByVal s As ScrollBar, ByVal panelLng As Long, ByVal imglng As Long)
        Dim f As Double
        ' Any error while setting bar properties ends the method silently at L0.
        On Error GoTo L0
        If panelLng < imglng Then
            f = 3 * (CDbl(imglng) / CDbl(panelLng) - 1)
            If f < 1 Then
                f = 1
            End If
            s.LargeChange = CInt(1000 / f)
            s.Maximum = SMAX + s.LargeChange - 1
            s.SmallChange = CInt(1000 / (10 * f))
            If s.SmallChange < 1 Then
                s.SmallChange = 1
            End If
            'if scrolling shows up, this only can be done after formshown, otherwise ex!
            s.Visible = True
        End If
L0:
    End Sub
    Private Sub OuterFrame_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Painting
        Call scrollPanelPaint()
    End Sub
    ''' <summary>
    ''' Called from the frame's Paint event, the scroll handlers and visitScrollTimer; it
    ''' recalculates the layout, moves the inner panel to the offsets, then runs paintMore.
    ''' </summary>
    Private Sub scrollPanelPaint()
        adjustOuterFrame()
        If innerFrame Is Nothing = False Then
            innerFrame.Left = imgLeft
            innerFrame.Top = imgTop
        End If
        Call paintMore()
    End Sub

    ''' <summary>
    ''' The low limit is checked last, so it wins if lowLim exceeds highLim.
    ''' </summary>
    Private Function minMaxEnclose(ByVal x As Integer, ByVal lowLim As Integer, ByVal highLim As Integer) As Integer
        If x > highLim Then
            x = highLim
        End If
        If x < lowLim Then
            x = lowLim
        End If
        Return x
    End Function
    Private Function minMaxEnclose(ByVal x As Double, ByVal lowLim As Double, ByVal highLim As Double) As Double
        If x > highLim Then
            x = highLim
        End If
        If x < lowLim Then
            x = lowLim
        End If
        Return x
    End Function

    ''' <summary>
    ''' Hook for derived classes, run after each repositioning of the inner panel.
    ''' </summary>
    Public Overridable Sub paintMore()
        'paint something more after paintingof panel 
        'override
    End Sub

End Class
Friend Module spotRectangle
    Private relMargin As Double = 0.2   'Margin left and right of leftpoint and rightpoint, not boosted by border distance
    ''' <summary>
    ''' Indices run 0..12 by 0..23; entries are Nothing until setupSpotRectangleInfo runs, and the
    ''' other members except plotSpotRectangles assume they exist.
    ''' </summary>
    Public spotRectangles(12, 23) As _spotRectangle             'where are the spots on the target card
    ''' <summary>
    ''' plotSpotRectangles draws nothing unless this is True.
    ''' </summary>
    Public enableDisplayOfColorSpotPointRectangles As Boolean = False
    Partial Public Class _spotRectangle
        Public row As Integer
        Public column As Integer
        Public leftMidPoint As Point
        Public rightMidPoint As Point
        ''' <summary>
        ''' -1 marks a patch without geometry; drawing, data pickup and the accessor functions all
        ''' test height &gt; 0.
        ''' </summary>
        Public height As Integer = -1
        Public spotRectanglePoints(3) As Point
        ''' <summary>
        ''' cardDataRGB is filled by saveTargetDataColor and decides darkSpot; CIFromCardRGB is
        ''' filled by pickupCIDataFromSpotRectangles.
        ''' </summary>
        Public cardDataRGB(2) As Double
        Public CIFromCardRGB(2) As Double
        Public Sub New(ByVal _row As Integer, ByVal _column As Integer)
            'constructor of class
            row = _row
            column = _column
        End Sub
        Public Sub addSpotRectangle(ByVal _leftMidPoint As Point, ByVal _rightMidPoint As Point, ByVal _height As Integer)
            leftMidPoint = _leftMidPoint
            rightMidPoint = _rightMidPoint
            height = _height
            setupSpotRectangle()
        End Sub
        ''' <summary>
        ''' The patch corners, in drawing order: the left and right mid points moved half the
        ''' height to either side, at right angles to the left-right line. The margins are already
        ''' taken off the mid points and the height.
        ''' </summary>
        Private Sub setupSpotRectangle()
            ' Example: left (0,0), right (10,0), height 4 gives hx 0, hy 2 and corners (0,-2),
            ' (10,-2), (10,2), (0,2). Math.Max avoids division by zero when both mid points
            ' coincide.
            Dim dx As Double = rightMidPoint.X - leftMidPoint.X
            Dim dy As Double = rightMidPoint.Y - leftMidPoint.Y
            Dim lng As Double = Math.Max(1, Math.Sqrt(dx * dx + dy * dy))
            Dim hx As Integer = CInt(-dy / lng * height / 2)
            Dim hy As Integer = CInt(dx / lng * height / 2)
            spotRectanglePoints(0) = New Point(leftMidPoint.X - hx, leftMidPoint.Y - hy)
            spotRectanglePoints(1) = New Point(rightMidPoint.X - hx, rightMidPoint.Y - hy)
            spotRectanglePoints(2) = New Point(rightMidPoint.X + hx, rightMidPoint.Y + hy)
            spotRectanglePoints(3) = New Point(leftMidPoint.X + hx, leftMidPoint.Y + hy)
        End Sub
        Public ReadOnly Property darkSpot() As Boolean
            Get
                ' Example: values 100, 120, 150 average to 123, so the patch counts as dark and is
                ' outlined with the white pen.
                Dim mean As Integer = CInt((cardDataRGB(0) + cardDataRGB(1) + cardDataRGB(2)) / 3)
                'consider darkspot if mean color is <125
                Return mean < 125

            End Get
        End Property
        ''' <summary>
        ''' Each corner goes through frmMain.pointConvert before the closed path is drawn; the
        ''' shared system pens are used, so only the path is disposed.
        ''' </summary>
        Public Sub drawRectangle(ByVal g As Drawing.Graphics)
            If height > 0 Then
                Dim i As Integer
                Dim pens As Pen = System.Drawing.Pens.Black
                If darkSpot = True Then
                    pens = System.Drawing.Pens.White
                End If
                Dim pt(3) As Point
                For i = 0 To 3
                    frmMain.pointConvert(spotRectanglePoints(i), pt(i))
                Next
                Dim gPath As New Drawing2D.GraphicsPath
                gPath.AddLine(pt(0), pt(1))
                gPath.AddLine(pt(1), pt(2))
                gPath.AddLine(pt(2), pt(3))
                gPath.AddLine(pt(3), pt(0))
                g.DrawPath(pens, gPath)
                gPath.Dispose()
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Must run before the other members, which read entries without checking for Nothing.
    ''' </summary>
    Public Sub setupSpotRectangleInfo()
        Dim r As Integer
        Dim c As Integer
        For r = 0 To 12
            For c = 0 To 23
                spotRectangles(r, c) = New _spotRectangle(r, c)
            Next
        Next
    End Sub
    Public Sub saveTargetDataColor(ByVal rowIx As Integer, ByVal colIx As Integer, ByVal r As Double, ByVal g As Double, ByVal b As Double)
        With spotRectangles(rowIx, colIx)
            .cardDataRGB(0) = r
            .cardDataRGB(1) = g
            .cardDataRGB(2) = b
        End With
    End Sub
    ''' <summary>
    ''' Splits the box between the two points into equal cells and keeps the middle 60 percent of
    ''' each. Example: points (100,50) and (700,290) with 6 columns and 4 rows give cells 100 by 60
    ''' and margins 20 and 12. The first patch runs from x 120 to 180 at y 80 with height 36.
    ''' </summary>
    Public Function setupSpotRectanglesForTargetArea(ByVal TPoint As DataBox.mPoint, ByVal BPoint As DataBox.mPoint, _
         ByVal rowStartIx As Integer, ByVal rowEndIx As Integer, ByVal colStartIx As Integer, ByVal colEndIx As Integer) As Boolean
        Dim ex As Boolean = False
        ' Any runtime error, for example indices outside the table, jumps to L0 and returns False;
        ' patches already set keep their new geometry.
        On Error GoTo L0
        Dim totColumns As Integer = colEndIx - colStartIx + 1
        Dim totRows As Integer = rowEndIx - rowStartIx + 1
        Dim colDist As Integer = Math.Abs(TPoint.x - BPoint.x)
        Dim rowDist As Integer = Math.Abs(TPoint.y - BPoint.y)
        Dim rowSpotDist As Double = CDbl(colDist) / CDbl(totColumns)
        Dim colSpotDist As Double = CDbl(rowDist) / CDbl(totRows)
        Dim marginX As Double = relMargin * rowSpotDist
        Dim marginY As Double = relMargin * colSpotDist
        Dim effSpotWidth As Double = rowSpotDist - 2 * marginX
        Dim effSpotHeight As Double = colSpotDist - 2 * marginY

        Dim cardStartPtX As Integer = Math.Min(TPoint.x, BPoint.x)
        Dim cardStartPtY As Integer = Math.Min(TPoint.y, BPoint.y)
        Dim row As Integer
        Dim col As Integer
        Dim rowCnt As Integer = 0
        For row = rowStartIx To rowEndIx
            rowCnt += 1
            ' Vertical centre of the current row of cells; both mid points share it, so every
            ' patch is horizontal.
            Dim rowY As Integer = CInt(cardStartPtY + (rowCnt - 1) * colSpotDist + colSpotDist / 2)
            Dim colCnt As Integer = 0
            For col = colStartIx To colEndIx
                colCnt += 1
                Dim ROIleft As Point
                Dim ROIright As Point
                ROIleft.X = CInt(cardStartPtX + (colCnt - 1) * rowSpotDist + marginX)
                ROIleft.Y = rowY
                ROIright.X = CInt(cardStartPtX + (colCnt - 1) * rowSpotDist + marginX + effSpotWidth)
                ROIright.Y = rowY
                With spotRectangles(row, col)
                    'store 
                    .addSpotRectangle(ROIleft, ROIright, CInt(effSpotHeight))
                End With
            Next
        Next
        ex = True
L0:
        Return ex
    End Function
    ''' <summary>
    ''' One CICollector with fixed settings is reused. For each patch with geometry, three calls are
    ''' made, one per channel from calibrationLookup.colorCode, and the results are stored in
    ''' CIFromCardRGB.
    ''' </summary>
    Public Function pickupCIDataFromSpotRectangles() As Boolean
        'read the data line from the leftpoint to right point
        'transfer to a CN diagram, dark side (== middle = key side) or light side (no key side)
        Dim ex As Boolean = False
        Dim resetFrameDisplay As Boolean = p_CIFrameDisplay
        Dim row As Integer
        Dim col As Integer
        On Error GoTo L0
        Dim CIcol As New CICollector(-1)
        With CIcol
            .woodType = CooRparameters.seasonWoodTypeT.eFULLRING
            .borderDistance = 0
            .darkSide = True
            .frameWidthLimitingFactor = 1
            .usePercent = 100
        End With
        Dim maxRow As Integer = spotRectangles.GetUpperBound(0)
        Dim maxCol As Integer = spotRectangles.GetUpperBound(1)
        resetFrameDisplay = p_CIFrameDisplay
        ' p_CIFrameDisplay is switched off for the loop; the restore after L0 also runs when an
        ' error jumps there.
        p_CIFrameDisplay = False
        For row = 0 To maxRow
            For col = 0 To maxCol
                With spotRectangles(row, col)
                    If .height > 0 Then
                        CIcol.channel = calibrationLookup.colorCode(0)
                        .CIFromCardRGB(0) = calibratedShadeOfRectangleBetweenPoints(CIcol, .leftMidPoint, .rightMidPoint, .height, Nothing, Nothing, Nothing).origColor_float()
                        CIcol.channel = calibrationLookup.colorCode(1)
                        .CIFromCardRGB(1) = calibratedShadeOfRectangleBetweenPoints(CIcol, .leftMidPoint, .rightMidPoint, .height, Nothing, Nothing, Nothing).origColor_float()
                        CIcol.channel = calibrationLookup.colorCode(2)
                        .CIFromCardRGB(2) = calibratedShadeOfRectangleBetweenPoints(CIcol, .leftMidPoint, .rightMidPoint, .height, Nothing, Nothing, Nothing).origColor_float()
                    End If
                End With
            Next
        Next
        p_CIFrameDisplay = resetFrameDisplay
        ex = True
L0:
        p_CIFrameDisplay = resetFrameDisplay
        Return ex
    End Function
    ''' <summary>
    ''' Only patches that exist and have a positive height are drawn.
    ''' </summary>
    Public Sub plotSpotRectangles(ByRef g As Drawing.Graphics)
        'plot darkspot color rectangles in black or colored spots in white
        Dim aRow As Integer
        Dim aCol As Integer
        If enableDisplayOfColorSpotPointRectangles = True Then
            For aRow = 0 To 12
                For aCol = 0 To 23
                    If spotRectangles(aRow, aCol) Is Nothing = False Then
                        If spotRectangles(aRow, aCol).height > 0 Then
                            spotRectangles(aRow, aCol).drawRectangle(g)
                        End If
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' When the patch has no geometry, the function falls through and returns 0, the default for
    ''' Double; CardDataRGB behaves the same way.
    ''' </summary>
    Public Function CIFromCardRGB(ByVal row As Integer, ByVal col As Integer, _
        ByVal colorIx As Integer) As Double
        With spotRectangles(row, col)
            If .height > 0 Then
                Return .CIFromCardRGB(colorIx)
            End If
        End With
    End Function
    Public Function CardDataRGB(ByVal row As Integer, ByVal col As Integer, _
        ByVal colorIx As Integer) As Double
        With spotRectangles(row, col)
            If .height > 0 Then
                Return .cardDataRGB(colorIx)
            End If
        End With
    End Function
End Module
