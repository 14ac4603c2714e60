' Edits and displays per-colour intensity calibration curves. It plots calibration points and the
' fitted or loaded curve for the selected colour channel on a scaled grid. It lets the user load
' point files, fit a polynomial trend, load or save curve files, build an X-ray ladder curve and
' switch calibration on or off. displayColorCalibration must run first, because it installs the
' form's holder as the global calibrationLookup._calibrationHolder, and every later handler reads
' and writes that holder and the shared calibrationPoints module. Loading, fitting or ladder
' building sets the unsaved flag, which highlights the save menus and makes OK ask before
' discarding; a user close only hides the form.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports WindowsControlLibrarySyrenia1

Public Class frmColorCalibration
    ''' <summary>
    ''' Set by the Load handler and cleared when the form really closes; handlers that fire during
    ''' construction or loading check it and do nothing.
    ''' </summary>
    Private _IAmLoaded As Boolean = False
    ''' <summary>
    ''' Mirrors chkShowUnCalibrated; when set, the diagonal from (0,0) to (255,255) is drawn as an
    ''' uncalibrated reference line.
    ''' </summary>
    Private showUnCalibrated As Boolean = False

    Private afont As Font = New Font("Helvetica", 14)

    ''' <summary>
    ''' Colour channel currently plotted and fitted; changed only by the colour radio buttons and
    ''' used as index into the holder's lookup tables and the point holder.
    ''' </summary>
    Private colorIx As Integer = RGB_BLUE

    ''' <summary>
    ''' Top of the vertical axis in shade units; yOnPbox and the horizontal grid loop scale to this
    ''' plus 5, so raising it above 255 makes room for curves that exceed white.
    ''' </summary>
    Private maxCalibratedShade As Double = 255

    ''' <summary>
    ''' Full scale of the horizontal axis used by xOnPBox and the vertical grid lines.
    ''' </summary>
    Private maxShade As Double = 255 '(255 = white)

    Private yLabel() As Label

    ''' <summary>
    ''' Thin pen for the 10-step grid lines; linePenForScale2 marks the 50-step lines.
    ''' </summary>
    Private linePenForScale As Pen = New Pen(System.Drawing.Color.Blue, 1)
    Private linePenForScale2 As Pen = New Pen(System.Drawing.Color.Blue, 1)

    ''' <summary>
    ''' Set from the holder on display; says whether any colour had calibration active.
    ''' </summary>
    Private requestCalibration As Boolean = False
    Private unsaved As Boolean 'Can´t use calibration before it is saved!
    Private myCalibrationHolder As calibrationLookup.clsCalibrationHolder = Nothing

    '. When this form is closed without saving, all changes have to be canceled! - by reverting back to:
    Private myCalibrationHolderOnEntry As calibrationLookup.clsCalibrationHolder = Nothing

    ''' <summary>
    ''' Raised while rd_CheckedChanged pushes a colour's stored fit settings into the controls, so
    ''' the chkAddEndPoints and trbFactor handlers don't refit or rewrite the holder during that
    ''' transfer.
    ''' </summary>
    Private disableCheckUpdates As Boolean = False

    Private currentCurveFileName As String = "" 'Last loaded calibration curves file: the whole path is not given here
    Private currentPointFileName As String = "" 'Last loaded calibration points file: the whole path is not given here

    ''' <summary>
    ''' Set after a successful ladder calibration and cleared on curve load; it only chooses the
    ''' default name offered when saving.
    ''' </summary>
    Private XRayCalibrationCurveCurrent As Boolean = False

    ''' <summary>
    ''' Colour radio buttons indexed by colour index, filled in the Load handler;
    ''' loadCalibrationCurve walks indices 0 to 3 to bold the colours that have a curve.
    ''' </summary>
    Dim rdColors(3) As RadioButton
    ''' <summary>
    ''' Pool of axis labels reused between paints; see getLabel.
    ''' </summary>
    Dim labelQ As New Collection

    ''' <summary>
    ''' Highest polynomial order the scroll bar can produce; the scroll bar runs inverted, so its
    ''' value 1 means this order.
    ''' </summary>
    Private maxOrder As Integer = 7

    Public Sub New()
        InitializeComponent()
        ' Wired here rather than with Handles; the closing handler turns a user close into a hide.
        AddHandler Me.FormClosing, AddressOf frmWindows_FormClosing
        ' Attached by hand, so it also fires when code changes the ON/OFF radio buttons.
        AddHandler rdTurnCalibrationON.CheckedChanged, AddressOf rdTurnCalibrationON_CheckedChanged
    End Sub

    ''' <summary>
    ''' The first call sets up the holder and shows the form. Later calls, while the form is still
    ''' loaded, only repaint and re-show it, so the holder and its unsaved state survive hiding.
    ''' </summary>
    Public Sub displayColorCalibration(ByVal _unsaved As Boolean) 'unsaved: curve holder in memory is not the same as the holder on disk

        If _IAmLoaded Then
            Me.Invalidate()
            Me.Show()
            Exit Sub
        End If

        'MAKE A COPY FOR THIS FORM:
        myCalibrationHolderOnEntry = calibrationLookup._calibrationHolder 'Pointer to the original (Return to this when Cancel is clicked)
        myCalibrationHolder = calibrationLookup._calibrationHolder.getcopy
        calibrationLookup._calibrationHolder = myCalibrationHolder

        ' Fresh point holder for this session, read by the paint and fitting code.
        calibrationPoints.makeCalibrationPointsHolder()

        ' A change of the ON/OFF buttons here fires rdTurnCalibrationON_CheckedChanged, which now
        ' finds myCalibrationHolder set and passes the state to frmMain.
        requestCalibration = myCalibrationHolder.calibrationActiveForSomeColor
        If requestCalibration Then
            rdTurnCalibrationON.Checked = True
        Else
            rdTurnCalibrationOFF.Checked = True
        End If
        ' Curve-fitting controls stay disabled until points have been loaded.
        gbCurveFitting.Enabled = False

        unsaved = _unsaved

        ' Axis top is at least 255 and grows to the table's own maximum, e.g. a table max of 300
        ' gives 300, a max of 200 keeps 255.
        If Not myCalibrationHolder.calibrationLookupTable Is Nothing AndAlso Not myCalibrationHolder.calibrationLookupTable(colorIx) Is Nothing Then
            maxCalibratedShade = Math.Max(255, myCalibrationHolder.calibrationLookupTable(colorIx).maxCalibratedShade)
        End If

        setColorOnSaveCmd(_unsaved)
        Dim currentfolder As String = ""
        ' removePath returns the bare file name and fills currentfolder with the folder part, so
        ' the title and later default save names use only the name.
        Dim cFileName As String = Mathlib.removePath(myCalibrationHolder.calibrationCurveFilename, currentfolder)
        currentCurveFileName = cFileName
        Me.Text = "CI calibration curve " & cFileName

        If Not _IAmLoaded Then
            ' Owner is set before the first Show; the Load handler then sets _IAmLoaded.
            Me.Owner = frmMain
            Me.Show()
        Else
            Me.Show()
        End If


    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' unsaved comes from the caller or is set after a fit or ladder curve. Cancel in the box
        ' keeps the form open so the user can save; OK throws points and curve away before
        ' closing.
        If unsaved Then
            'No calibration data can be saved since no curve was computed, or curve is not saved.
            Dim answer As MsgBoxResult = MsgBox("Your calibration curve has to be saved before you can use it!" & vbCrLf & "If you want to save your curve, click CANCEL!" & vbCrLf & vbCrLf & "If you click OK, your calibration data will be LOST!", MsgBoxStyle.OkCancel)
            If answer = MsgBoxResult.Cancel Then Exit Sub
            emptyCalibrationPointsAndCurve()
        End If
        Me.Close()
    End Sub
    Public Function colouredPen(ByVal width As Integer) As Pen
        Return New Pen(calibrationLookup.colorValue(colorIx), width)
    End Function
    ''' <summary>
    ''' Picks the cross colour for a point by its group number kx from getPoint. Group 1 uses the
    ''' channel colour, groups 2 to 4 use a paler or darker shade of it, and any other group is
    ''' black.
    ''' </summary>
    Public Function colouredPointPen(ByVal width As Integer, ByVal group As Integer) As Pen
        Dim pc As Color
        If group = 1 Then
            pc = calibrationLookup.colorValue(colorIx)
        ElseIf group = 2 Then
            Select Case colorIx
                Case RGB_RED
                    pc = Color.Pink
                Case RGB_GREEN
                    pc = Color.GreenYellow
                Case RGB_BLUE
                    pc = Color.Cyan
                Case K_GRAY
                    pc = Color.Gray
            End Select
        ElseIf group = 3 Then
            Select Case colorIx
                Case RGB_RED
                    pc = Color.LightPink
                Case RGB_GREEN
                    pc = Color.LightGreen
                Case RGB_BLUE
                    pc = Color.LightBlue
                Case K_GRAY
                    pc = Color.LightGray
            End Select
        ElseIf group = 4 Then
            Select Case colorIx
                Case RGB_RED
                    pc = Color.Chocolate
                Case RGB_GREEN
                    pc = Color.DarkGreen
                Case RGB_BLUE
                    pc = Color.DarkBlue
                Case K_GRAY
                    pc = Color.DarkGray
            End Select
        Else
            pc = Color.Black
        End If
        Return New Pen(pc, width)

    End Function
    Public Function IAmLoaded() As Boolean
        'Reveals whether this form is loaded
        Return _IAmLoaded
    End Function
    ''' <summary>
    ''' rdColors is filled by colour index, so the value in colorIx selects the matching button.
    ''' </summary>
    Private Sub frmColorCalibration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        rdColors(RGB_RED) = rdRed
        rdColors(RGB_GREEN) = rdGreen
        rdColors(RGB_BLUE) = rdBlue
        rdColors(K_GRAY) = rdGray

        ' With Maximum 7 and hot 2 the value becomes 6, which the inverted mapping order = Maximum
        ' - Value + 1 turns into order 2.
        With scrPolynomialOrder_
            Const hot As Integer = 2
            .Maximum = maxOrder
            .Value = .Maximum - hot + 1
        End With


        ' Set only after the controls above are initialised, so their change handlers have already
        ' exited early; doResize then lays out for the first time.
        _IAmLoaded = True
        doResize()


    End Sub
    Private Sub frmColorCalibration_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Reached only for closes other than a user close, which FormClosing cancels; the next
        ' displayColorCalibration then initialises afresh.
        _IAmLoaded = False
    End Sub

    Private Sub rd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdBlue.CheckedChanged, rdGray.CheckedChanged, rdGreen.CheckedChanged, rdRed.CheckedChanged
        If Not _IAmLoaded Then Exit Sub
        ' Each radio change fires twice, once for the button losing the check and once for the one
        ' gaining it; only the gaining one proceeds.
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        Dim rd As RadioButton = CType(sender, RadioButton)
        colorIx = calibrationLookup.colorIndex(rd.Tag.ToString)
        ' Starts from 255, then takes the table's maximum as is, then at least the point holder's
        ' maximum.
        maxCalibratedShade = 255
        If Not myCalibrationHolder.calibrationLookupTable Is Nothing AndAlso Not myCalibrationHolder.calibrationLookupTable(colorIx) Is Nothing Then
            maxCalibratedShade = myCalibrationHolder.calibrationLookupTable(colorIx).maxCalibratedShade
        End If
        If Not calibrationPoints.calibrationPointHolder Is Nothing And rd.Checked Then
            If Not calibrationPoints.calibrationPointHolder(colorIx) Is Nothing Then
                With calibrationPoints.calibrationPointHolder(colorIx)
                    ' The flag stops chkAddEndPoints from refitting while the colour's stored
                    ' end-point choice and order are restored. The text change from
                    ' setPolynomialOrder still refits through its own handler, and
                    ' updateTrendCurve then refits with the restored settings.
                    disableCheckUpdates = True
                    Me.chkAddEndPoints.Checked = .withENDPOINTS
                    setPolynomialOrder(.trendRegORDER)
                    disableCheckUpdates = False
                    Me.updateTrendCurve()
                End With
                maxCalibratedShade = Math.Max(maxCalibratedShade, calibrationPoints.calibrationPointHolder(colorIx).maxCalibratedShade)
            End If
        End If
        pBox.Invalidate()
    End Sub

    Private Sub frmColorCalibration_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        doResize()
    End Sub
    Private Sub doResize()
        ' Margins include the window frame border so the layout holds for different border styles.
        Dim pictureToFormMargin As Integer = 20 + System.Windows.Forms.SystemInformation.FrameBorderSize.Width
        Dim tabMargin As Integer = 40 + System.Windows.Forms.SystemInformation.FrameBorderSize.Width
        Dim frameMargin As Integer = 20 + System.Windows.Forms.SystemInformation.FrameBorderSize.Width

        With pBox
            ' 115 pixels are kept below the plot for the check boxes, factor group and buttons;
            ' neither size drops below 100.
            .Height = Math.Max(100, Me.Height - SystemInformation.CaptionHeight - 2 * SystemInformation.FrameBorderSize.Height - 115)
            .Width = Math.Max(100, Me.Width - gbSelectColor.Width - tabMargin - frameMargin - .Left)
        End With


        ' Bottom row: check boxes under the plot's left edge, factor group to their right.
        With chkShowUnCalibrated
            .Top = pBox.Top + pBox.Height + pictureToFormMargin
            .Left = pBox.Left
            chkShowCalibrationCurve.Top = .Top + .Height + 3
            chkShowCalibrationCurve.Left = .Left
            gbFactor.Top = .Top
            gbFactor.Left = chkShowCalibrationCurve.Left + chkShowCalibrationCurve.Width + 25
        End With

        With gbSelectColor
            .Top = pBox.Top
            .Left = pBox.Left + pBox.Width + tabMargin
        End With
        With Me.gbCurveFitting
            .Left = gbSelectColor.Left
            .Top = gbSelectColor.Top + gbSelectColor.Height + 10
        End With

        gbCalibrationONOFF.Left = gbSelectColor.Left
        ' Bottom edge of the ON/OFF group is aligned with the bottom of the plot.
        gbCalibrationONOFF.Top = (pBox.Top + pBox.Height) - gbCalibrationONOFF.Height

        With btnCancel
            .Top = chkShowUnCalibrated.Top + 5
            .Left = Me.Width - .Width - frameMargin
        End With
        btnOK.Left = btnCancel.Left - btnOK.Width - 20
        btnOK.Top = btnCancel.Top

        ' The factor group fills the gap up to OK and is at least 20 wide; its trackbar and label
        ' follow its width.
        gbFactor.Width = Math.Max(20, btnOK.Left - gbFactor.Left - 20)
        trbFactor.Width = gbFactor.Width - 10
        lblFactor.Left = gbFactor.Width - 30
        ' Refresh repaints at once, so the axis labels move to the new size.
        pBox.Refresh()
    End Sub
    ''' <summary>
    ''' Maps shade 0..maxShade onto 1..Width-5, e.g. for width 506 shade 0 gives 1 and shade 255
    ''' gives 501.
    ''' </summary>
    Private Function xOnPBox(ByVal xPoint As Single) As Single
        Return xPoint / maxShade * (pBox.Width - 6) + 1
    End Function
    ''' <summary>
    ''' Inverted vertical axis with 5 pixels of margin: for height 410 and maxCalibratedShade 255,
    ''' value 0 gives 405 and value 260 gives 5. When maxCalibratedShade is not positive no Return
    ''' runs and the function yields 0.
    ''' </summary>
    Private Function yOnPbox(ByVal yPoint As Double) As Single
        If maxCalibratedShade > 0 Then
            Return pBox.Height - (yPoint / (maxCalibratedShade + 5) * (pBox.Height - 10) + 5)
        End If
    End Function
    ''' <summary>
    ''' Hides every pooled label at the start of each grid paint so getLabel can hand them out
    ''' again.
    ''' </summary>
    Private Sub resetLabels()
        Dim lx As Label
        For Each lx In Me.labelQ
            lx.Visible = False
        Next
    End Sub
    ''' <summary>
    ''' Labels are added to the form, not to pBox, so callers place them in form coordinates by
    ''' adding pBox.Left and pBox.Top. The pool only grows, up to the largest number of labels one
    ''' paint needed.
    ''' </summary>
    Private Function getLabel() As Label 'Get an invisible label, or create one if all existing labels are visible
        Dim lx As Label
        Dim px As Label = Nothing
        For Each lx In Me.labelQ
            If Not lx.Visible Then
                px = lx
                Exit For       'Exit once an invisible label is found
            End If
        Next
        If px Is Nothing Then
            px = New Label
            px.AutoSize = True
            Me.Controls.Add(px)
            Me.labelQ.Add(px)
        End If
        px.Visible = True
        Return px
    End Function


    ''' <summary>
    ''' Drawing order is grid, points, then curve, so the curve lies on top.
    ''' </summary>
    Private Sub pBox_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pBox.Paint
        e.Graphics.Clear(Color.White)
        drawGrid(e.Graphics)
        If Not calibrationPoints.calibrationPointHolder Is Nothing Then
            plotPoints(e.Graphics)
        End If
        If chkShowCalibrationCurve.Checked And myCalibrationHolder.calibrationAvailable Then
            drawCalibrationCurve(e.Graphics)
        End If
    End Sub

    Private Sub plotPoints(ByVal g As Graphics)
        Dim ic As Integer = 0
        Dim ir As Integer
        Dim ig As Integer
        Dim ib As Integer
        Dim pp As Pen
        Dim kx As Integer
        Dim j As Integer
        ' j = -1 makes the first point always pick its group pen; after that a new pen is made
        ' only when kx changes.
        pp = colouredPen(1)
        j = -1
        If showUnCalibrated Then g.DrawLine(pp, xOnPBox(0), yOnPbox(0), xOnPBox(255), yOnPbox(255))
        If Not calibrationPoints.calibrationPointHolder(colorIx) Is Nothing Then
            ' getPoint fills the x shade into ir, the y value into ib and the group into kx for
            ' index ic, and returns False past the last point, which ends the loop.
            Do While calibrationPoints.calibrationPointHolder(colorIx).getPoint(ic, ir, ib, kx)
                If j <> kx Then
                    pp = colouredPointPen(1, kx)
                    j = kx
                End If
                Dim x As Single = xOnPBox(ir)
                Dim y As Single = yOnPbox(ib)
                Dim x1, y1, x2, y2 As Single 'Outer box of the '+' 
                ' Each point is a '+' of two 6-pixel strokes centred on it.
                x1 = x - 3 : x2 = x + 3 : y1 = y : y2 = y
                g.DrawLine(pp, x1, y1, x2, y2)
                x1 = x : x2 = x : y1 = y - 3 : y2 = y + 3
                g.DrawLine(pp, x1, y1, x2, y2)
                ic += 1
            Loop
        End If

    End Sub
    Private Sub drawGrid(ByVal g As Graphics)
        ' Any error in painting the grid jumps to L0, which shows the message once per run and
        ' skips the rest of the grid.
        On Error GoTo L0

        If showUnCalibrated Then g.DrawLine(Pens.Blue, xOnPBox(0), yOnPbox(0), xOnPBox(255), yOnPbox(255))

        resetLabels()
        Dim pn As Pen
        Dim useCloseSpace2 As Boolean
        Dim useCloseSpace As Boolean
        Dim yx As Single
        Dim iy As Single = -1
        Dim useGrid As Boolean = False
        Dim pSep As Integer
        Dim useBigSpace As Boolean
        Dim showGrid As Boolean
        Dim useClosestSpace As Boolean
        Dim shadeList() As Integer
        Dim shade As Integer
        Dim Jshade As Integer
        Dim ix As Integer
        Dim JX As Integer
        ' Plots lower than 600 pixels get a horizontal line and label every 25. Taller ones get a
        ' line every 10, with labels only every 50, drawn with the second pen. Example: at ix = 75
        ' the short plot draws and labels a line, the tall one draws neither.
        useCloseSpace = pBox.Height < 600
        ' Runs up to maxCalibratedShade + 4, matching the +5 headroom in yOnPbox.
        For ix = 0 To maxCalibratedShade - 1 + 5
            useClosestSpace = (ix \ 10) * 10 = ix
            useCloseSpace2 = (ix \ 25) * 25 = ix
            useBigSpace = (ix \ 50) * 50 = ix
            pn = linePenForScale
            If useCloseSpace Then
                useClosestSpace = False
                useBigSpace = False
            Else
                useCloseSpace2 = False
                If useBigSpace Then pn = linePenForScale2
            End If
            If useBigSpace Then pn = linePenForScale2
            If useClosestSpace Or useCloseSpace2 Or useBigSpace Then
                yx = yOnPbox(ix)
                g.DrawLine(pn, 0, yx, pBox.Width, yx)
                g.DrawLine(Pens.Blue, 0, yx, pBox.Width, yx)
                If useCloseSpace2 Or useBigSpace Then
                    With getLabel()
                        .Left = pBox.Left + pBox.Width + 3
                        .Top = pBox.Top + yx - 3!
                        .Text = ix.ToString
                    End With
                End If
            End If
        Next
        ' Shade labels along the bottom always sit at these six values. Forms narrower than 700
        ' pixels get vertical lines only at 50 to 200; wider ones get a line every 10 from 10 to
        ' 250, heavier at multiples of 50.
        shadeList = New Integer() {0, 50, 100, 150, 200, 255}
        useBigSpace = Me.Width < 700

        For Jshade = 0 To shadeList.Length - 1
            With getLabel()
                .Left = pBox.Left + ((shadeList(Jshade) / maxShade) * (pBox.Width - 10) + 5) - 6
                .Top = pBox.Top + pBox.Height + 3
                .Text = (shadeList(Jshade)).ToString
            End With
            If useBigSpace Then
                If shadeList(Jshade) > 0 And
                        shadeList(Jshade) < 255 Then
                    pSep = (shadeList(Jshade) / maxShade) * (pBox.Width - 10) + 5
                    g.DrawLine(linePenForScale, pSep, 0, pSep, pBox.Height)
                End If
            End If
        Next
        If Not useBigSpace Then
            For shade = 1 To 250
                If (shade \ 10) * 10 = shade Then
                    pSep = (shade / maxShade) * (pBox.Width - 10) + 5
                    If (shade \ 50) * 50 = shade Then
                        pn = linePenForScale2
                    Else
                        pn = linePenForScale
                    End If
                    g.DrawLine(pn, pSep, 0, pSep, pBox.Height)
                End If
            Next

        End If

        Exit Sub
L0:
        ' Static keeps the flag across calls, so the message box appears once even though painting
        ' repeats.
        Static ShowbTooSmall As Boolean = False
        If Not ShowbTooSmall Then
            MsgBox(Err.Description & " occured in DrawGrid.")
            ShowbTooSmall = True
        End If
    End Sub

    Private Sub drawCalibrationCurve(ByVal g As Graphics)
        Dim shade As Integer
        Dim density As Double
        Dim calPen As Pen = colouredPen(2)
        Dim x, x2 As Single
        Dim y, y2 As Single
        ' Polyline through all 256 shades: the first pass only stores the start point, and each
        ' later pass draws from the previous point.
        For shade = 0 To 255
            density = myCalibrationHolder.calibrationTable(colorIx, shade)
            x2 = xOnPBox(shade)
            y2 = yOnPbox(density)
            If shade > 0 Then g.DrawLine(calPen, x, y, x2, y2)
            x = x2
            y = y2
        Next
    End Sub

    Private Sub chkShowUnCalibrated_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowUnCalibrated.CheckedChanged
        showUnCalibrated = chkShowUnCalibrated.Checked
        If Not _IAmLoaded Then Exit Sub
        pBox.Invalidate()
    End Sub

    ''' <summary>
    ''' Wheat marks the save entries while something is unsaved; otherwise they copy the points
    ''' menu's colour as the neutral one.
    ''' </summary>
    Private Sub setColorOnSaveCmd(ByVal isUnSaved As Boolean)
        If isUnSaved Then
            mnuSaveCalibrationCurve.BackColor = Color.Wheat
            mnuCalibrationCURVES.BackColor = Color.Wheat
        Else
            mnuSaveCalibrationCurve.BackColor = mnuCalibrationPOINTS.BackColor
            mnuCalibrationCURVES.BackColor = mnuCalibrationPOINTS.BackColor
        End If
    End Sub

    Private Sub chkShowCalibrationCurve_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowCalibrationCurve.CheckedChanged
        pBox.Invalidate()
    End Sub
    ''' <summary>
    ''' Suggested name, in order of preference: derived from the last points file (points "oak1"
    ''' gives "CURVE_of_oak1.txt"), a copy of the last curve file, the X-ray default, then the
    ''' generic default.
    ''' </summary>
    Private Sub saveCalibrationCurve()
        Dim FILE_NAME As String
        Dim name_file As String = ""
        If currentPointFileName <> "" Then
            name_file = "CURVE_of_" & currentPointFileName & ".txt"
        ElseIf currentCurveFileName <> "" Then
            name_file = currentCurveFileName & "_copy.txt"
        ElseIf XRayCalibrationCurveCurrent Then
            name_file = "XRayCalibrationCurve.txt"
        Else
            name_file = "ColorCalibrationCurve.txt"
        End If

        FILE_NAME = frmMain.getCalibrationCurveFilenameForSave(name_file, "Save calibration curve as")

        ' An empty name means the save dialog was cancelled. unsaved and the highlight are cleared
        ' only when the write reports success; the file name is kept either way.
        If FILE_NAME <> "" Then
            myCalibrationHolder.calibrationCurveFilename = FILE_NAME
            If myCalibrationHolder.writeLookupTablesToFile(FILE_NAME) Then
                setColorOnSaveCmd(False)
                MsgBox("Calibration curve saved in " & FILE_NAME)
                unsaved = False
            End If
            currentCurveFileName = FILE_NAME
        End If
    End Sub
    Private Function getCalibrationPointsFilenamesForOpen(ByVal header As String) As String()
        Dim filter As String = "All Files (*.*)|*.*|Text Files (*.txt)|*.txt"
        Dim multiSelect As Boolean = True
        Dim filenames() As String
        filenames = Mathlib.getFilenamesForOpen("*.txt", filter, 2, header, multiSelect)
        Return filenames
    End Function
    Private Function getCalibrationCurveFilenameForOpen(ByVal header As String) As String
        Dim filter As String = "All Files (*.*)|*.*|Text Files (*.txt)|*.txt"
        Return Mathlib.getOneFilenameForOpen("*.txt", filter, 2, header)
    End Function

    ''' <summary>
    ''' The file is chosen first, so cancelling leaves points and curve untouched. After that
    ''' everything is emptied before reading, which also turns calibration OFF until the read
    ''' succeeds.
    ''' </summary>
    Private Sub loadCalibrationCurve()
        XRayCalibrationCurveCurrent = False
        Dim msg As String = ""
        Dim xFileName As String
        Dim curOnly As String
        Dim path As String = ""
        Dim xtension As String = ""
        xFileName = getCalibrationCurveFilenameForOpen("Open a calibration CURVE file")
        If xFileName = "" Then Exit Sub

        CooRparameters.resetCalibrationCalc()
        emptyCalibrationPointsAndCurve()
        calibrationPoints.makeCalibrationPointsHolder()

        If myCalibrationHolder.readCalibrationCurvesFromFile(xFileName, msg) Then 'msg is messsage for failure to read
            'Marking colours for which a curve is present:
            Static regFont As Drawing.Font
            Static boldFont As Drawing.Font
            ' The two fonts are built once from the first colour button and kept for later loads.
            If regFont Is Nothing Then
                regFont = New Drawing.Font(rdColors(0).Font, FontStyle.Regular)
                boldFont = New Drawing.Font(regFont, FontStyle.Bold)
            End If
            Dim ix As Integer
            For ix = 0 To 3
                If myCalibrationHolder.calibrationLookupTable(ix) Is Nothing Then
                    rdColors(ix).Font = regFont
                Else
                    rdColors(ix).Font = boldFont
                End If
            Next


            Mathlib.takeFileNameIntoPieces(xFileName, path, currentCurveFileName, xtension) 'See lib library (Earlier name "toSplit")
            Me.Text = "CI calibration curve " & currentCurveFileName
            ' If the selected colour has no curve, the message names the first colour that has
            ' one, and the vertical scale stays as it was.
            If myCalibrationHolder.calibrationLookupTable(colorIx) Is Nothing Then
                Dim errMsg As String = "There is no curve for " & calibrationLookup.colorName(colorIx)
                Dim hint As String = ""
                For ix = 0 To 3
                    If Not myCalibrationHolder.calibrationLookupTable(ix) Is Nothing Then
                        hint = calibrationLookup.colorName(ix)
                        Exit For
                    End If
                Next
                If hint <> "" Then errMsg = errMsg & vbNewLine & "Try " & hint
                MsgBox(errMsg)
            Else
                maxCalibratedShade = Math.Max(255, myCalibrationHolder.calibrationLookupTable(colorIx).maxCalibratedShade)
            End If
            ' Turning ON fires the ON/OFF handler, which tells frmMain; the densitometer is then
            ' synchronised with the new curve.
            rdTurnCalibrationON.Checked = True
            pBox.Invalidate()
            frmDensitometer.synchronizeDensitometer()
        Else
            If msg <> "" Then MsgBox(msg)
        End If
    End Sub

    Private Sub loadCalibrationPoints()
        Dim path As String = ""
        Dim xtension As String = ""

        ' Calibration enable is forced on while points load and restored to its previous value on
        ' every exit path.
        Dim cIsOn As Boolean = CooRparameters.p_CI_CalibrationEnable
        CooRparameters.p_CI_CalibrationEnable = True
        Dim header As String = "Select calibration POINT file(s)"
        Dim multiSelect As Boolean = True
        Dim msg As String = ""
        Dim removeDirectory As Boolean = False
        Dim tmp_FileName As String = ""
        Dim isPointList As Boolean = False
        Dim filenames() As String
        Dim fullFilename As String
        filenames = getCalibrationPointsFilenamesForOpen(header)
        If filenames Is Nothing Then
            CooRparameters.p_CI_CalibrationEnable = cIsOn
            Exit Sub
        End If
        If filenames.Length = 0 Then
            CooRparameters.p_CI_CalibrationEnable = cIsOn
            Exit Sub
        End If

        fullFilename = ""

        Dim ix As Integer
        Dim loadedAny As Boolean = False

        ' Files that fail to load are skipped with their message. Each loaded file's name is
        ' appended to lblInfo, joined by " + ", and currentPointFileName keeps the last one.
        For ix = 0 To filenames.Length - 1
            If Not calibrationPoints.loadCalibrationPointsFromFile(myCalibrationHolder, filenames(ix), msg) Then
                If msg <> "" Then MsgBox(msg)
                Continue For
            End If
            loadedAny = True
            Mathlib.takeFileNameIntoPieces(filenames(ix), fullFilename, currentPointFileName, xtension) 'see lib library
            If Trim(lblInfo.Text) <> "" Then lblInfo.Text &= " + "
            lblInfo.Text &= currentPointFileName
        Next

        If Not loadedAny Then
            CooRparameters.p_CI_CalibrationEnable = cIsOn
            Exit Sub
        End If

        ' One fit for the loaded points with the current order and end-point choice; the result is
        ' only in memory, hence unsaved.
        calibrationPoints.loadPointsIntoRegressionAndSavecurves(myCalibrationHolder, currentRegressionOrder, Me.chkAddEndPoints.Checked) '(With polynomial regression)

        gbCurveFitting.Enabled = True

        unsaved = True
        setColorOnSaveCmd(unsaved)

        pBox.Invalidate()
        CooRparameters.p_CI_CalibrationEnable = cIsOn
    End Sub

    ''' <summary>
    ''' The order is read from the text box that the scroll bar handlers write.
    ''' </summary>
    Private Function currentRegressionOrder() As Integer
        Return CType(txtPolynomialOrder_.Text, Integer)
    End Function
    Private Sub SaveCalibrationCurve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        saveCalibrationCurve()
    End Sub
    Private Sub mnuLoadCalibrationPointsFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadCalibrationPointsFromFile.Click
        loadCalibrationPoints()
    End Sub
    Private Sub EmptyCalibrationPoints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEmptyCalibrationPoints.Click
        emptyCalibrationPointsAndCurve()
    End Sub
    ''' <summary>
    ''' Also called from OK when unsaved data is discarded; the points holder is rebuilt so painting
    ''' and fitting find an empty one rather than none.
    ''' </summary>
    Public Sub emptyCalibrationPointsAndCurve()
        calibrationPoints.emptyCalibrationPoints()
        gbCurveFitting.Enabled = False
        calibrationPoints.makeCalibrationPointsHolder()
        clearCalibrationCurve()
        currentCurveFileName = ""
        currentPointFileName = ""
        lblInfo.Text = ""
        pBox.Invalidate()
    End Sub

    Private Sub chkAddEndPoints_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddEndPoints.CheckedChanged
        ' Refits only the selected colour.
        If Not Me.IAmLoaded Or disableCheckUpdates Then Exit Sub

        Me.updateTrendCurve() '(gives polynomial)
        pBox.Invalidate()
    End Sub
    Private Sub updateTrendCurve()
        calibrationPoints.loadRegressionAndSaveCurve(myCalibrationHolder, colorIx, currentRegressionOrder, Me.chkAddEndPoints.Checked())
    End Sub

    Private Sub mnuLoadCalibrationCurvex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenCalibrationCurve.Click
        loadCalibrationCurve()
    End Sub
    ''' <summary>
    ''' Switching OFF fires the ON/OFF handler so frmMain drops calibration; with no curve left
    ''' there is nothing unsaved.
    ''' </summary>
    Private Sub clearCalibrationCurve()
        If myCalibrationHolder Is Nothing Then Exit Sub

        myCalibrationHolder.emptyCalibrationLookupTable()

        rdTurnCalibrationOFF.Checked = True

        unsaved = False
        setColorOnSaveCmd(unsaved)
        pBox.Invalidate()
    End Sub
    Private Sub mnuSaveCalibrationCurves_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveCalibrationCurve.Click
        saveCalibrationCurve()
    End Sub

    Private Sub mnuCreateLadderBasedCalibrationCurve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCreateLadderBasedCalibrationCurve.Click
        ' Ladder calibration needs coordinate data from a .pos file. The user may first stop to
        ' save changed data, and if no .pos file or data is present one is opened, aborting if
        ' that fails.
        If DataBox.changedData Then
            Dim answer As MsgBoxResult = MsgBox("We recommend you to first save your coordinate data as a .pos file", MsgBoxStyle.OkCancel, "Do not forget to save your data!")
            If answer = MsgBoxResult.Cancel Then Exit Sub
        End If
        If (CooRparameters.dataPOSFilename = "") Or Not DataBox.dataExist() Then

            If Not frmMain.mnuOpenPos_Click(False) Then Exit Sub
        End If

        ' A successful ladder curve switches on X-ray display mode and stays unsaved until
        ' written; the main picture repaints in every case.
        If calibrationForXRay.tryToCalibrate(myCalibrationHolder) Then
            CooRparameters.p_XRayCalibrationDisplayMode = True
            unsaved = True
            maxCalibratedShade = Math.Max(255, myCalibrationHolder.calibrationLookupTable(colorIx).maxCalibratedShade)
            setColorOnSaveCmd(True)
            pBox.Invalidate()
            XRayCalibrationCurveCurrent = True
        End If

        frmMain.panPict.Invalidate()

    End Sub

    Private Sub mnuShortHelpForTypeXRayCalibration_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mnuShortHelpForTypeXRayCalibration.MouseDown

        Dim cCaption As String = "About density calibration for CI measurements on X-ray gray images"
        Dim addText As String = vbCrLf & vbCrLf & "To close and then copy this information to the clipboard, click YES!"
        Dim txt As String = calibrationForXRay.calibrationInfo

        ' OrElse means a right click copies the text at once without showing the box; a left click
        ' shows it and copies only on Yes.
        If e.Button = MouseButtons.Right OrElse MsgBox(txt & addText, CType(MsgBoxStyle.YesNo, MsgBoxStyle), cCaption) = MsgBoxResult.Yes Then
            My.Computer.Clipboard.SetText(cCaption & vbCrLf & vbCrLf & txt)
            MsgBox("The help text has been copied to the clipboard." & vbCrLf & "You can retrieve it by pasting it into your text editor (e.g. Ctrl-V in Notepad)!")
        End If
    End Sub

    Private Sub trbFactor_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbFactor.ValueChanged
        If Not Me.IAmLoaded Or disableCheckUpdates Then Exit Sub
        ' Trackbar value is in hundredths, e.g. 120 gives factor 1.2, shown rounded to two
        ' decimals.
        myCalibrationHolder.calibrationFactor = trbFactor.Value / 100
        lblFactor.Text = Mathlib.CRound(myCalibrationHolder.calibrationFactor, 2)

    End Sub

    Private Sub gbFactor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gbFactor.Click

        Dim txt As String

        txt = "The values along the vertical axis will be DIVIDED by this factor!" & vbCrLf & vbCrLf &
                "For X-ray density measurements:" & vbCrLf &
                "When the thickness of your sample is greater than what is specified for the curve, then for" & vbCrLf &
                "a certain color intensity reading, the curve will give you an overestimated density" & vbCrLf &
                "because of the high thickness of your sample." & vbCrLf & vbCrLf &
                "E.g. if the curve is specified for a sample thickness of 1.00 mm while your sample is 1.2 mm" & vbCrLf &
                "then - to compensate for this - you should set the factor to 1.2" & vbCrLf & vbCrLf &
                "(For small adjustments: First click on the Trackbar and then use your left/right arrow keys.)"
        MsgBox(txt)

    End Sub
    Private Sub lblFactor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFactor.Click
        ' Setting 100 fires ValueChanged, which writes factor 1 into the holder.
        trbFactor.Value = 100 'includes a factor = 1
    End Sub
    ''' <summary>
    ''' The scroll bar is inverted: value 1 gives order maxOrder (7) and value 7 gives order 1.
    ''' Writing the text fires the text handler, which refits and repaints.
    ''' </summary>
    Private Sub scrPolynomialOrder_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scrPolynomialOrder_.ValueChanged

        Dim newOrder As Integer = 0
        If Not IAmLoaded() Then Exit Sub

        With scrPolynomialOrder_
            ' Maximum and value are clamped to maxOrder before mapping, so the order stays between
            ' 1 and maxOrder.
            If CInt(.Maximum) <> maxOrder Then .Maximum = maxOrder
            If CInt(.Value) > .Maximum Then .Value = .Maximum
            newOrder = .Maximum - .Value + 1
        End With

        txtPolynomialOrder_.Text = newOrder.ToString

    End Sub
    Private Sub setPolynomialOrder(ByVal number As Integer)
        With scrPolynomialOrder_
            If CInt(.Maximum) <> maxOrder Then .Maximum = maxOrder
            ' Inverse of the scroll mapping, e.g. order 3 sets value 5. Setting the value also
            ' runs the scroll handler, which writes the same order.
            .Value = maxOrder - number + 1
            txtPolynomialOrder_.Text = number.ToString
        End With
    End Sub

    ''' <summary>
    ''' Every change of the order text refits the selected colour and repaints.
    ''' </summary>
    Private Sub txtPolynomialOrder__TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPolynomialOrder_.TextChanged
        updateTrendCurve()
        pBox.Invalidate()
    End Sub

    Private Sub frmColorCalibration_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim vkn As String = e.KeyCode.ToString
        ' The T key opens the densitometer through frmMain.
        If vkn = "T" Or vkn = "t" Then
            frmMain.tsBtn_Densitometer_Click()
        End If
    End Sub

    ''' <summary>
    ''' A user close only hides the form, so displayColorCalibration shows the same instance, with
    ''' its holder and unsaved state, again.
    ''' </summary>
    Private Sub frmWindows_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Visible = False
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Fires when ON is checked and when it is unchecked; calibration follows ON, and the
    ''' densitometer and the main picture follow the change.
    ''' </summary>
    Private Sub rdTurnCalibrationON_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Returns early until displayColorCalibration has set the holder.
        If myCalibrationHolder Is Nothing Then Exit Sub
        frmMain.turnCalibrationON_OFF(rdTurnCalibrationON.Checked)
        frmDensitometer.synchronizeDensitometer()
    End Sub

    ''' <summary>
    ''' Mirrors the global enable flag into the ON/OFF buttons while the form is loaded; a change
    ''' there fires the ON/OFF handler, which passes the state to frmMain.
    ''' </summary>
    Public Sub synchronizeCalibration()
        If Not IAmLoaded() Then Exit Sub
        Select Case CooRparameters.p_CI_CalibrationEnable
            Case True
                rdTurnCalibrationON.Checked = True
            Case False
                rdTurnCalibrationOFF.Checked = True
        End Select
    End Sub
End Class
