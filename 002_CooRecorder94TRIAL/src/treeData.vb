Imports System.Math
Public Class treeData
    Friend _width() As Single  ' column major order. First ring-width entered has index 1
    Friend years As Integer = 0  ' the total number of rings entered for this tree, so far.
    Friend maxWidth As Double  ' the largest ringWidth entered for this tree, so far.
    Friend detrendedWidth() As Single
    Friend DW() As Single        ' the de-trended width
    Friend dwLng As Integer = 0  ' the laget index + 1 in DW() for which DW was calculated,(index range from [1..dwlng])
    Friend minDW As Double       ' the smallest de-trended value, so far
    Friend maxDW As Double       ' the largest de-trended value, so far
    Private _dated As Boolean
    Private _yearDated As Integer = 0   ' if dated, the year that corresponds to the outermost ring in this tree
    Public blockCorrValue() As Double = Nothing ' Holds the block-correlation value between this tree and reference
    Friend isReference As Boolean
    Private RWPen, DWPen, MarkPenGreen, MarkPenRed As Pen
    Private _widthsToPith() As Double = New Double() {}
    Public sampleLowRingNumber As Integer
    Public sampleHighRingNumber As Integer

    Public Property dated() As Boolean
        Get
            ' Only a reference keeps its own dating. A sample reports the dating held by DataBox.
            If isReference Then Return _dated Else Return DataBox.dated
        End Get
        Set(ByVal value As Boolean)
            ' Only clearing the dating of a reference is accepted.
            If isReference And Not value Then
                _yearDated = 0 : _dated = False
            Else
                MsgBox("Illegal call")
            End If
        End Set
    End Property

    Public Property yearDatedTree() As Integer
        Get
            If isReference Then Return _yearDated Else Return DataBox.yearDated()
        End Get
        Set(ByVal value As Integer)
            If Me.isReference Then
                _yearDated = value
                _dated = True
            Else
                MsgBox("Illegal call") '(only DataBox.p(0) can be dated)
            End If
        End Set
    End Property

    Public Sub New(toBeReference As Boolean)  'standard initialization of variables
        isReference = toBeReference
        If isReference Then
            DWPen = Pens.Black : RWPen = Pens.Blue
        Else
            DWPen = New Pen(Color.Red, 2) : RWPen = New Pen(Color.Green, 2)
        End If
        MarkPenRed = New Pen(Color.Red, 3) : MarkPenGreen = New Pen(Color.Green, 3)
    End Sub

    Public Function read_dotWid(ByVal fileName As String) As Boolean
        On Error GoTo L0 : read_dotWid = False
        Dim fnum As Integer, linestring As String, kk As Integer, ix As Integer, Et As Single, s As String

        '/////////////////  First get the number of entries in the file to be read
        fnum = FreeFile() : FileOpen(fnum, fileName, OpenMode.Input)
        ' The first pass only counts lines, so _width(kk) has room for every numeric line at
        ' indices 1..kk.
        kk = 0 : Do While Not EOF(fnum)
            linestring = LineInput(fnum) : kk += 1
        Loop
        FileClose(fnum)
        ReDim _width(kk)
        years = 0 : maxWidth = 0
        yearDatedTree = 0

        '////////////////// get the dated status first if any
        fnum = FreeFile() : FileOpen(fnum, fileName, OpenMode.Input)
        Do While Not EOF(fnum)
            linestring = RTrim(LineInput(fnum))
            If linestring = "" Then Continue Do
            ' The year comes from the word starting at character 9 of the "#C DATED" header.
            If linestring.StartsWith("#C DATED") Then
                ix = 9 : s = getword(linestring, ix)
                If anIntNumber(s) Then yearDatedTree = CVal(s)
            Else
                ' Other "#" header lines and non-numeric lines are skipped, so only width lines
                ' increase years.
                If linestring.StartsWith("#") Then Continue Do
                If Not IsNumeric(linestring) Then Continue Do
            End If
            ix = 1 : s = getword(linestring, ix)
            If aNumber(linestring) Then
                Et = CVal(s) : years += 1 : _width(years) = Et
                maxWidth = Max(maxWidth, Et)
            End If
        Loop : FileClose(fnum)
        calcDW() : Return True  ' success
' Success returns before this label, so the message and False result only occur after an error.
L0:     FileClose(fnum)
        MsgBox("Error in read_dotWid, filename= " & fileName & " " & Err().Description)
    End Function

    Public Function read_dotPos(ByVal fileName As String) As Boolean
        Dim D As New dotPosDendroReader, Focusoffset As Boolean = False
        read_dotPos = False
        ' A failed reader returns False without a message.
        If Not D.pwdRead_dotPos(fileName, Focusoffset) Then Exit Function
        On Error GoTo L0 : read_dotPos = False
        With D
            ReDim _width(.rings) : years = .rings : maxWidth = 0
            For ix As Integer = 1 To D.rings
                _width(ix) = D.Rwidth(ix) : maxWidth = Max(maxWidth, _width(ix))
            Next
            ' An undated file clears any earlier dating.
            If .dated Then yearDatedTree = .yearDated Else dated = False
        End With : calcDW() : Return True
L0:     MsgBox("Error in read_dotPos, filename= " & fileName & " " & Err().Description)
    End Function

    Friend Sub calcDW() ' nested calls from both 'read_dotwid' and 'read_dotpos'
        Dim Y As Single, ix As Integer
        ' DW(ix) = 2*w(ix)/(w(ix)+w(ix+1)) for ix 1..years-1, so it lies between 0 and 2. Widths 2
        ' and 1 give 4/3. A pair with a non-positive width leaves DW(ix) at 0 and outside
        ' minDW/maxDW. The starting values keep maxDW >= 0 and minDW <= 1.
        dwLng = years - 1 : ReDim DW(dwLng) : maxDW = 0 : minDW = 1
        For ix = years - 1 To 1 Step -1
            Y = _width(ix) + _width(ix + 1)
            If _width(ix) > 0 And _width(ix + 1) > 0 Then
                DW(ix) = (2 * _width(ix)) / Y : maxDW = Max(maxDW, DW(ix)) : minDW = Min(minDW, DW(ix))
            End If
        Next
    End Sub

    Public Sub resetYearsAndWidths()
        years = 0 : ReDim _width(10) : maxWidth = 0
    End Sub

    Public Sub acceptWidth(ByVal widthValue As Double)
        ' The next index, years+1, needs Length >= years+2, so the array grows by 11 slots. _width
        ' must already be allocated by a read or by resetYearsAndWidths.
        If _width.Length <= years + 1 Then ReDim Preserve _width(_width.Length + 10)
        years += 1 : _width(years) = widthValue : maxWidth = Max(maxWidth, widthValue)
    End Sub

    Public Function trailingWidth(trailIndex As Integer) As Double
        If years > 0 And _width.Length > 0 Then
            ' trailIndex 0 gives the last ring. An index outside 1..Length-1 returns 0.
            Dim Ix = years - trailIndex
            If Ix > 0 And _width.Length > Ix Then Return _width(Ix)
        End If
    End Function
    Public Sub widthsToPithSave(arr As Double())
        ' The caller's array is stored as a reference, not a copy, so later changes to it show
        ' here.
        _widthsToPith = arr
    End Sub
    Public Sub widthsToPithReset()
        _widthsToPith = New Double() {}
    End Sub

    Public Function widthsToPith() As Double()
        Return _widthsToPith
    End Function

    Public Sub writeWidData(ByRef Filename As String)
        On Error GoTo writeWidError
        Dim FNum As Integer, ix As Integer
        FNum = FreeFile() : FileOpen(FNum, Filename, OpenMode.Output)
        PrintLine(FNum, "#C Wid-file data created for debug using CooRecorder TRIAL version")
        PrintLine(FNum, "#Imagefile " & DataBox.shortImageFileName(CooRparameters.imgFilename, Filename))
        PrintLine(FNum, "#DPI " & CRound(CooRparameters.dpivalue, 1))
        ' Widths are written from index 1, one per line. The "#" header lines are skipped when
        ' read_dotWid reads the file back.
        For ix = 1 To years : PrintLine(FNum, CRound(_width(ix), 5)) : Next
        FileClose(FNum) : Exit Sub
writeWidError:
        FileClose(FNum)
        errorMessage("Could not write file: " & Filename & "Write protected directory?")
    End Sub

    ''' <summary>
    ''' Returns False for fewer than 3 rings or on error. detrendedWidth is reallocated to zeros on
    ''' each call.
    ''' </summary>
    Public Function setupHeavyDeTrending() As Boolean
        On Error GoTo L0 : Dim widths, i1, i2, count As Integer, mean As Double
        If years < 3 Then Return False
        ReDim detrendedWidth(years)
        ' The window reaches frameLength \ 2 rings each side, clipped to 1..years. A frame of 10
        ' at ring 20 uses rings 15..25 except ring 20 itself.
        widths = CooRparameters.p_heavyDetrendFrameLength \ 2
        For ix = 1 To years
            ' go through all ring-widths and de-trend each
            i1 = ix - widths : i2 = ix + widths
            i1 = max(1, i1) : i2 = Min(i2, years)
            count = 0 : mean = 0
            For i = i1 To i2
                If _width(i) > 0 And i <> ix Then
                    mean += _width(i) : count += 1
                End If
            Next
            If count > 0 Then
                ' A ring's width is divided by the mean of its positive neighbours: width 2 with
                ' neighbour mean 1.6 gives 1.25. With no usable neighbour, the value stays 0.
                detrendedWidth(ix) = _width(ix) / (mean / count)
            End If
        Next : Return True
L0:
    End Function

    ''' <summary>
    ''' Called with -1, it stores the largest raw or detrended width (chosen by the checkbox) in a
    ''' Static, which is kept per instance. Other calls return the value divided by that maximum,
    ''' for example 1.5 / 3 = 0.5. Call it with -1 first.
    ''' </summary>
    Private Function sWidth(ix As Integer) As Single
        Static maxRingWidth As Single
        If ix = -1 Then  'Get maxRingWidth
            maxRingWidth = 0.0
            For kx = 1 To Me.years
                If (isReference And frmMain.chkRefDetrend.Checked) Or (Not isReference And frmMain.chkSampleDetrend.Checked) Then
                    maxRingWidth = Max(maxRingWidth, Me.detrendedWidth(kx))
                Else
                    maxRingWidth = Max(maxRingWidth, _width(kx))
                End If
            Next
        Else
            If (isReference And frmMain.chkRefDetrend.Checked) Or (Not isReference And frmMain.chkSampleDetrend.Checked) Then
                Return Me.detrendedWidth(ix) / maxRingWidth
            Else
                Return _width(ix) / maxRingWidth
            End If
        End If
    End Function
    Public Sub makeCurvePointVisibleOLD(ringNumber As Integer) 'ringNumber may be for either reference or target series. If offset = 0, then ringNumber must be for a reference series
        'if offset >0 then the ringNumber is the index in the target radius. In that case
        Dim offset = frmMain.offset
        Dim totLng As Integer = ringNumber + CInt(IIf(offset > 0, offset, 0))
        Dim PixelsPerScreen As Integer = frmMain.pBoxCooR.Width / (frmMain.yearDiff)
        Dim nyears As Integer = Me.sampleHighRingNumber - Me.sampleLowRingNumber
        Dim targetv As Integer = 0
        If nyears < 0 Then
            'Set targetv at a position enabling the target-series to appear in the middle of the screen
            targetv = totLng - 20
        Else
            If ringNumber >= Me.sampleLowRingNumber And ringNumber <= Me.sampleHighRingNumber Then Exit Sub
            If ringNumber < Me.sampleLowRingNumber Then 'some point must be visible on the left side of target-series
                targetv = totLng - 20
            ElseIf ringNumber >= Me.sampleHighRingNumber Then
                targetv = totLng - PixelsPerScreen + 20
            End If
        End If
        targetv = totLng
        'At this point some part of the target series should be visible on the screen.
        'Decide the appropriate position for the curveScroller.value(targetv)
        Dim LastSeries = Me.sampleHighRingNumber > ringNumber
        If Me.sampleHighRingNumber > 0 Then
            If LastSeries Then targetv = targetv - 20 Else targetv = targetv + 20
        Else
            With frmMain.curveScroller
                If p_lateAtRight Then LastSeries = .Value < totLng Else LastSeries = .Value > totLng
                targetv += CInt(IIf(LastSeries, -20, 20))
            End With
        End If
        ' Clamping is done again after mirroring, because the flipped value can fall outside the
        ' scroller range.
        targetv = MathLib.minMaxEnclose(targetv, frmMain.curveScroller.Minimum, frmMain.curveScroller.Maximum)
        If p_lateAtRight Then targetv = frmMain.curveScrollerMax - targetv
        targetv = MathLib.minMaxEnclose(targetv, frmMain.curveScroller.Minimum, frmMain.curveScroller.Maximum)
        frmMain.curveScroller.Value = targetv
    End Sub
    Public Sub makeCurvePointVisible(ringNumber As Integer) 'ringNumber may be for either reference or target series. If offset = 0, then ringNumber must be for a reference series
        'if offset >0 then the ringNumber is the index in the target radius. In that case
        Dim rangeLength As Integer = Me.sampleHighRingNumber - Me.sampleLowRingNumber
        ' A ring inside the last drawn range needs no scrolling.
        If rangeLength > 0 AndAlso
            ringNumber >= Me.sampleLowRingNumber AndAlso ringNumber <= Me.sampleHighRingNumber Then Exit Sub
        Dim Shift As Integer = frmMain.offset
        Dim totLng As Integer = frmMain.totLng(frmMain.refTree, frmMain.sampleTree, Shift)
        Dim PixelsPerScreen As Integer = frmMain.pBoxCooR.Width / (frmMain.yearDiff)
        Dim halfScreen As Integer = PixelsPerScreen \ 2
        Dim reqPoint, targetV As Integer
        If Shift < 0 Then 'offset is positioning the target to the left of reference and there is no offset in target. Set offset(2) to offset(1) to make a real asymetric offset
            reqPoint = ringNumber
        Else
            ' A non-negative shift turns the ring number into a position on the extended axis
            ' shared with the reference.
            reqPoint = ringNumber + Shift ' This is the ringnumber in the extended radius
        End If
        targetV = 0
        ' PixelsPerScreen is rings per screen, the width divided by yearDiff. At 800 pixels and
        ' yearDiff 4 that is 200 rings, so reqPoint 350 gives targetV 250 and centres the ring.
        If reqPoint < halfScreen Then
            targetV = 0 'actually set                                The target to minimum but adjust in 'makeRingPointVisible'
        ElseIf reqPoint > totLng - halfScreen Then
            targetV = frmMain.curveScroller.Maximum '                                                            To maximum
        Else
            targetV = reqPoint - halfScreen  'This point is visible
        End If
        ' When late rings are at the right, the scroller runs mirrored, so the value is flipped
        ' before clamping.
        If p_lateAtRight Then targetV = frmMain.curveScrollerMax - targetV
        targetV = MathLib.minMaxEnclose(targetV, frmMain.curveScroller.Minimum, frmMain.curveScroller.Maximum)
        frmMain.curveScroller.Value = targetV
    End Sub

    Public Sub plotCurve(ByRef pBoxG As Graphics, ByVal totYears As Integer, ByVal offset As Integer, scroll As HScrollBar, lateAtRight As Boolean)
        Dim Y1, Y2, g0, r121, M1, M2, ito As Double
        Dim ix, radx, tYX, w, h, ifromleft As Integer

        If years < 3 Then Exit Sub
        Static d As SolidBrush = New SolidBrush(Color.Black)

        Dim pixelsPerScreen As Integer = frmMain.pBoxCooR.Width / (frmMain.yearDiff)
        w = frmMain.pBoxCooR.Width - 4 : h = frmMain.pBoxCooR.Height ' width and height in pixels of pBoxCooR.
        ' The sentinels 99999 and -1 make the Min/Max below record only rings actually drawn.
        ' makeCurvePointVisible reads this range. If nothing was drawn, high - low stays negative.
        If Not Me.isReference Then Me.sampleLowRingNumber = 99999 : Me.sampleHighRingNumber = -1
        Dim xInterval As Integer, xStartPos As Double
        ' Late-at-right drawing runs right to left from x = w, with the scroller value mirrored
        ' against curveScrollerMax.
        If lateAtRight Then
            If offset < 0 Then ' I do not understand why it destabilizes when targetseries is positioned to the right of reference any valid negative offset
            End If
            xInterval = -1 : xStartPos = w : ifromleft = Max(0, frmMain.curveScrollerMax - scroll.Value)
        Else
            ifromleft = scroll.Value : xInterval = 1 : xStartPos = 0
        End If

        Dim minDWv, maxDWv, RangeDW As Double
        minDWv = 0 : maxDWv = Max(frmMain.refTree.maxDW, frmMain.sampleTree.maxDW) 'maxDWv and minDWv is the global values for the loaded file
        If frmMain.refTree.years > 0 Then
            minDWv = frmMain.refTree.minDW : maxDWv = frmMain.refTree.maxDW
            If frmMain.sampleTree.years > 0 Then
                minDWv = Min(minDWv, frmMain.sampleTree.minDW) : maxDWv = Max(maxDWv, frmMain.sampleTree.maxDW)
            End If
        Else
            minDWv = frmMain.sampleTree.minDW : maxDWv = frmMain.sampleTree.maxDW
        End If
        RangeDW = maxDWv - minDWv 'Range for the locally loaded file
        DataBox.updateRingNumbers()
        ' This refreshes the normalising maximum before any sWidth(ix) call in this pass.
        sWidth(-1)
        For radx = 1 To pixelsPerScreen
            If Me.isReference Then
                ' A positive offset shifts the sample and a negative one shifts the reference, so
                ' Ix is the 0-based index of this series' ring drawn at step radx. That ring is
                ' _width(Ix+1).
                If frmMain.offset >= 0 Then Ix = radx + ifromleft - 1 Else Ix = radx + ifromleft + frmMain.offset - 1
            Else
                If frmMain.offset >= 0 Then Ix = radx + ifromleft - offset - 1 Else Ix = radx + ifromleft - 1
            End If
            ito = xStartPos + xInterval * frmMain.yearDiff
            If Ix >= 0 And Ix <= years - 1 Then
                ' The width curve sits on a baseline at h-6 and spans half the height. A
                ' normalised 0.5 at h = 400 is drawn 100 pixels above it.
                Y2 = h - 6 : g0 = h / 2
                Y1 = sWidth(Ix + 1) : r121 = Y1 * h / 2
                If Ix <= years - 2 Then
                    M1 = sWidth(Ix + 2) : M2 = M1 * h / 2
                    pBoxG.DrawLine(RWPen, CSng(xStartPos), CSng(Y2 - r121), CSng(ito), CSng(Y2 - M2))
                    If Not isReference Then
                        sampleLowRingNumber = Min(sampleLowRingNumber, Ix)
                        sampleHighRingNumber = Max(sampleHighRingNumber, Ix + 2)
                    End If
                End If 'sample point
                If Not isReference Then
                    If frmMain.selectedData > 0 And DataBox.p(frmMain.selectedData).ringNumber = Ix And Not DataBox.disabledPoint(frmMain.selectedData) Then
                        'line for width of selected year:
                        pBoxG.DrawLine(RWPen, CSng(xStartPos), CSng(Y2 - r121 - 10), CSng(xStartPos), CSng(Y2 - r121 + 10))
                        frmMain.txtRingWidth.Text = CRound(_width(Ix + 1), 2)
                        If frmMain.showSelectedPoints Then
                            pBoxG.DrawEllipse(MarkPenGreen, CSng(xStartPos - 20), CSng(Y2 - r121 - 20), 40, 40)
                        End If
                        If dated Then tYX = getYearAtIndex(Ix) Else tYX = Ix
                        Dim startX As Single = xStartPos : startX = Min(startX, w - 40)
                        Dim yPos As Integer = Y2 - r121 - 10
                        pBoxG.DrawString(tYX.ToString, use_YearFont, d, startX, yPos)
                    ElseIf frmMain.selectedData = 0 OrElse DataBox.disabledPoint(frmMain.selectedData) Then
                        frmMain.txtRingWidth.Text = ""
                    End If
                    If (Ix \ 10) * 10 = Ix Then ' just plot every 10th year
                        'Preventing that the year-string will appear out of sight at the bottom:
                        Dim y4 As Short = Min(CShort(Y2 - r121), h - 35)
                        pBoxG.DrawString(Ix.ToString, use_NumFont, d, CSng(xStartPos), y4)
                    End If
                End If

                ' DW(Ix+2) must exist, and DW runs only to index dwLng, so the segment needs Ix+2
                ' <= dwLng.
                If Ix < dwLng - 1 Then 'last value is set set to 0 so draw only if Ix < n1
                    Y2 = 0.65 * h : g0 = 0
                    Dim scale As Double = Y2
                    ' Both series are scaled by the same minDWv..maxDWv, so their curves are
                    ' comparable. With min 0.5 and max 1.5, a DW of 1.0 maps to 0.5*scale above
                    ' the baseline.
                    Y1 = (DW(Ix + 1) - minDWv) / RangeDW : r121 = Y1 * scale
                    M1 = (DW(Ix + 2) - minDWv) / RangeDW : M2 = M1 * scale
                    If dated And Ix = 0 And Not isReference Then
                        Dim kx As Integer = getYearAtIndex(0)
                        Dim startX As Single = xStartPos : startX = Min(startX, w - 40)
                        pBoxG.DrawString(kx.ToString, use_YearFont, d, startX, CInt(Y2 - r121 + 4))
                    End If
                    pBoxG.DrawLine(DWPen, CSng(xStartPos), CInt(Y2 - r121), CSng(ito), CInt(Y2 - M2))
                    If Not isReference AndAlso (frmMain.selectedData > 0 And DataBox.p(frmMain.selectedData).ringNumber = Ix And Not DataBox.disabledPoint(frmMain.selectedData)) Then
                        pBoxG.DrawLine(DWPen, CSng(xStartPos), CSng(Y2 - r121 - 10), CSng(xStartPos), CSng(Y2 - r121 + 10))
                        'line at ringnumber for selected point:
                        If frmMain.showSelectedPoints Then
                            pBoxG.DrawEllipse(MarkPenRed, CSng(xStartPos - 20), CSng(Y2 - r121 - 20), 40, 40)
                        End If
                        Dim startX As Single = xStartPos : startX = Min(startX, w - 40)
                        ' tYX was set above in this same pass under the same selection test, so it
                        ' belongs to this ring.
                        Dim z1 As String = IIf(dated, tYX, Ix).ToString
                        pBoxG.DrawString(z1, use_YearFont, d, startX, CInt(Y2 - r121 - 4))
                    End If
                    If (CooRparameters.isFrmMain.refTree.years > 0) Then
                        ' Block-correlation values are indexed by ring number Ix+1. Values of -1
                        ' or below are not drawn.
                        If Not isReference AndAlso Not blockCorrValue Is Nothing AndAlso blockCorrValue(Ix + 1) > -1 And Not frmMain.bigCurveShifting() Then
                            pBoxG.DrawString(CRound(blockCorrValue(Ix + 1), 2), use_tinyFont, d, CSng(xStartPos), h - frmMain.curveScroller.Height - 2)
                        ElseIf isReference And dated Then
                            ' Index 0 is the outermost ring, so the year counts back from
                            ' yearDatedTree. A label is drawn only when that year is a multiple of
                            ' 20.
                            Dim tmp As Integer = yearDatedTree - Ix
                            If (tmp \ 20) * 20 = tmp Then pBoxG.DrawString(tmp.ToString, use_NumFont, d, CSng(xStartPos), h \ 2)
                        End If
                    ElseIf dated Then
                        Dim tmp As Integer = yearDatedTree - Ix
                        If (tmp \ 20) * 20 = tmp Then pBoxG.DrawString(tmp.ToString, use_NumFont, d, CSng(xStartPos), h \ 2)
                    End If
                End If
            End If
            xStartPos = ito
        Next
    End Sub

    Private Function getYearAtIndex(index As Integer) As Integer
        If frmMain.refTree.years > 0 And frmMain.refTree.dated Then
            ' A dated reference sets the scale: its outermost year, minus offset, minus the index.
            ' An undated series gives 0 - index.
            Return frmMain.refTree.yearDatedTree - frmMain.offset - index
        ElseIf dated Then
            Return DataBox.yearDated() - index
        Else
            Return 0 - index
        End If
    End Function

    Public Function SelectPointFromXCoordOfCurve(ByVal x As Integer) As Integer
        ' Select the point closest to x-coord of curveDisplay.
        Dim xDisplace, w, kx, fromLeft As Integer
        w = frmMain.pBoxCooR.Width - 4 : fromLeft = frmMain.curveScroller.Value
        ' Late-at-right measures x from the right edge w, mirroring the drawing direction.
        If p_lateAtRight Then fromLeft = Max(0, frmMain.curveScrollerMax - fromLeft) : xDisplace = w
        xDisplace = Abs(xDisplace - x)
        ' The pixel distance becomes a ring count, rounded: 123 / 4 rounds to 31.
        Dim xChange As Integer = xDisplace / (frmMain.yearDiff)
        If frmMain.offset >= 0 Then kx = xChange + fromLeft - frmMain.offset Else kx = xChange + fromLeft ' maxNo of points to the extreme left displayed
        DataBox.setSelectPoint(kx)
        frmMain.setSelectCommands() : frmMain.repaint()
    End Function

End Class
