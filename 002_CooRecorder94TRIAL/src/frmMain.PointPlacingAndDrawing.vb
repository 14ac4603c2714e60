' Keeps the main form's toolbar, cursor and point display in step with the current mode and data,
' and turns pairs of points picked in a special mode into actions such as erasing, calibrating,
' drawing a help line or auto-placing points. Each special-mode action follows the same order: it
' reads the two enclosing points from DataBox, ends the special mode with specialModeTerminate,
' acts on the pixel rectangle, and repaints. Points are read and changed only through DataBox,
' which also hands them out one by one through giveMePoints and nextPoint for erasing and drawing.
' Auto-placing runs go through pic2Analyzer and acceptRelDataToSend, and each run raises
' currentAutoPlaceLevel, which autoPlaceHollsteinPoints lowers again when it placed nothing.
' Drawing makes two passes over the points: one for the connecting segments of curve data and one
' for the markers, with their labels, years and CI frames.
#Region "Imports"

Imports CooRecorder94TRIAL.CooRparameters

#End Region

Partial Public Class frmMain
    Inherits CooRecorder94TRIAL.frmImgDisplay

    ''' <summary>
    ''' Rebuilds the enabled state, icon and tooltip of each command from imageLoaded, the current
    ''' mode, selectedData and the CooRparameters flags. It ends with adjustButtonsAndMouse and
    ''' repaint, so any caller that changes a mode gets a redraw as well. An active mode is shown by
    ''' the icon key with the trailing "S" or "LIGHT".
    ''' </summary>
    Public Overrides Sub setSelectCommands()

        lblZoom.Enabled = imageLoaded
        tsBtnZoomIn.ImageIndex = imlIcons.Images.IndexOfKey(CStr(IIf(zoomInMode(), "ZOOMINS", "ZOOMIN")))
        tsBtnZoomIn.Enabled = imageLoaded

        tsBtnZoomOut.Enabled = imageLoaded
        tsBtnFitScreen.Enabled = imageLoaded
        tsBtnActual.Enabled = imageLoaded

        ' Two flags give four icons: dataMode decides the "S" suffix and dataModePerpendicular
        ' decides the "T". For example, dataMode False with perpendicular True gives "DATAT".
        Dim newImage As Integer = 0
        If dataMode() Then
            If dataModePerpendicular() Then
                newImage = imlIcons.Images.IndexOfKey("DATATS")
            Else
                newImage = imlIcons.Images.IndexOfKey("DATAS")
            End If
        Else
            If dataModePerpendicular() Then
                newImage = imlIcons.Images.IndexOfKey("DATAT")
            Else
                newImage = imlIcons.Images.IndexOfKey("DATA")
            End If
        End If
        tsBtnData.ImageIndex = newImage

        tsBtnData.Enabled = imageLoaded


        tsCrackMarker.ImageIndex = imlIcons.Images.IndexOfKey(CStr(IIf(crackMarkerMode(), "CRACKMARKERLIGHT", "CRACKMARKER")))
        ' Crack markers, distance to pith and season wood need dendro-compatible data, and season
        ' wood also needs late and early wood enabled.
        tsCrackMarker.Enabled = imageLoaded And p_dendroCompatible

        tsBtn_helP_Line.ImageIndex = imlIcons.Images.IndexOfKey(CStr(IIf(helPlineMode(), "LINETOOLLIGHT", "LINETOOL")))
        tsBtn_helP_Line.Enabled = imageLoaded

        ts_Btn_DistToPith.ImageIndex = imlIcons.Images.IndexOfKey(CStr(IIf(distToPithMode(), "DTPTOOLLIGHT", "DTPTOOL")))
        ts_Btn_DistToPith.Enabled = imageLoaded And p_dendroCompatible

        tsBtnSeasonWood.ImageIndex = imlIcons.Images.IndexOfKey(CStr(IIf(seasonwoodDataMode(), "SEASONWOODS", "SEASONWOOD")))
        tsBtnSeasonWood.Enabled = imageLoaded And p_dendroCompatible And p_lateAndEarlyWood

        tsBtnGroup.Enabled = imageLoaded
        tsBtnGroup.ImageIndex = imlIcons.Images.IndexOfKey(CStr(IIf(groupedData, "MOREPOINTS", "ONEPOINT")))

        If groupedData Then
            tsBtnGroup.ToolTipText = "More than one point per line selected!" & vbCrLf & "(Right-click in picture to change!)"
        Else
            tsBtnGroup.ToolTipText = "One single point per line selected!" & vbCrLf & "(Right-click in picture to change!)"
        End If

        ' Finishing a group is possible only while points are being placed, grouped data is on and
        ' the current group is still open.
        tsBtnGroupExit.Enabled = (dataMode() Or seasonwoodDataMode()) And groupedData And (unclosedGroup() = True)

        tsBtnSelect.Enabled = (groups() > 0)
        tsBtnSelect.ImageIndex = imlIcons.Images.IndexOfKey(CStr(IIf(selectMode(), "SELECTS", "SELECT")))

        ' selectedData > 0 means a point is selected, and 0 means none; clearImgHandler resets it
        ' to 0.
        tsBtnReplace.Enabled = selectedData > 0
        tsBtnReplace.ImageIndex = imlIcons.Images.IndexOfKey(CStr(IIf(replaceMode(), "REPLACES", "REPLACE")))

        tsBtnKill.Enabled = selectedData > 0
        tsBtnKill.ImageIndex = imlIcons.Images.IndexOfKey(CStr(IIf(selectedData > 0, "DELETES", "DELETE")))

        tsBtnDisable.Enabled = selectedData > 0
        ' With a selection, a disabled point shows "DISABLE" and an enabled one shows "DISABLES".
        ' With no selection the icon is "DELETED".
        tsBtnDisable.ImageIndex = imlIcons.Images.IndexOfKey(CStr(IIf(selectedData > 0, IIf(DataBox.isDisabled(selectedData), "DISABLE", "DISABLES"), "DELETED")))
        ' The tooltip is only rewritten when a point is selected, so otherwise it keeps its last
        ' text.
        If selectedData > 0 Then
            tsBtnDisable.ToolTipText = CStr(IIf(DataBox.isDisabled(selectedData), "Click to enable the selected red point!", "Click to DISABLE the selected point!"))
        End If

        tsBtnStart.Enabled = selectedData > 0 And p_dendroCompatible


        tsBtnCalcBlue.Enabled = ((groups() > 0) And p_dendroCompatible) And p_CI_MeasurementsEnable
        tsBtn_Densitometer.Visible = p_CI_MeasurementsEnable And imageLoaded
        mnuDensitometer.Enabled = tsBtn_Densitometer.Visible


        ' Enabled for dendro data, and also whenever no image is loaded.
        tsBtn_ToCDendro.Enabled = p_dendroCompatible Or Not (imageLoaded)

        tsBtnSetDPI.Enabled = imageLoaded
        tsBtnCalibrate.Enabled = imageLoaded
        ' Auto-placing is not offered for curve data.
        tsBtnAutoPlace.Enabled = imageLoaded And Not (p_curveData)
        tsBtnComment.Enabled = imageLoaded

        txtPointLabel.Enabled = imageLoaded
        If imageLoaded Then
            txtPointLabel.BackColor = Color.White
            ' The label box mirrors the selected point's label, or is emptied when nothing is
            ' selected.
            If selectedData > 0 Then
                txtPointLabel.Text = DataBox.p(selectedData).lbl
            Else
                txtPointLabel.Text = ""
            End If
        Else
            txtPointLabel.BackColor = System.Drawing.Color.Gray
        End If

        mnuSetDate.Enabled = imageLoaded And p_dendroCompatible

        ' With no image the box is disabled, so this clears any text left from the previous image.
        If Not (txtPointLabel.Enabled) Then
            txtPointLabel.Text = ""
        End If

        lblPntComment.Enabled = imageLoaded

        lblCoord.Enabled = imageLoaded
        If Not lblCoord.Enabled Then
            lblCoord.Text = "(Coordinates)"
        End If

        lblPinG.Enabled = imageLoaded
        If Not lblPinG.Enabled Then
            lblPinG.Text = ""
        End If

        ' adjustButtonsAndMouse can drop hand mode, so it runs before the repaint.
        adjustButtonsAndMouse()
        repaint()
    End Sub

    ''' <summary>
    ''' All CI-related menu items follow the single flag p_CI_MeasurementsEnable together.
    ''' </summary>
    Public Sub enable_or_disable_CI_measurement_Commands()
        mnuChangeNumberOfColorIntensityCICollectors.Enabled = p_CI_MeasurementsEnable
        mnuSaveCurrentCICollectorsInAFile.Enabled = p_CI_MeasurementsEnable
        mnuLoadOldCICollectorsFromFile.Enabled = p_CI_MeasurementsEnable

        mnuCICalibrationHeader.Enabled = p_CI_MeasurementsEnable
        mnuReadIT8CalibrationFile.Enabled = p_CI_MeasurementsEnable
        mnuReadPartof_IT8CalibrationTargetAndData.Enabled = p_CI_MeasurementsEnable
        mnuShowCalibrationCurve.Enabled = p_CI_MeasurementsEnable
        mnuRemindMeAboutCalibration.Enabled = p_CI_MeasurementsEnable
        mnuTransformImageByCalibration.Enabled = p_CI_MeasurementsEnable
        mnuSaveCurrentImage.Enabled = p_CI_MeasurementsEnable
    End Sub


    ''' <summary>
    ''' Sets the hand tool state and the picture cursor for the current mode. The two custom cursors
    ''' are loaded once from embedded resources on the first call and reused after that, as the
    ''' Static variables keep them between calls.
    ''' </summary>
    Public Overrides Sub adjustButtonsAndMouse()
        Static magnifyCursor As System.Windows.Forms.Cursor
        Static normalCursor As System.Windows.Forms.Cursor
        Static cursorsLoaded As Boolean

        If Not cursorsLoaded Then
            magnifyCursor = New System.Windows.Forms.Cursor(Me.GetType(), "MAGNIFY.CUR")
            normalCursor = New System.Windows.Forms.Cursor(Me.GetType(), "NORMAL02.CUR")
            cursorsLoaded = True
        End If

        tsBtnHandtool.Enabled = bigImage()
        ' Hand mode cannot stay active while bigImage() is False, so the mode is reset to NOMODE.
        If handMode() And Not bigImage() Then
            setMode(modeT.NOMODE)
        End If

        tsBtnHandtool.ImageIndex = imlIcons.Images.IndexOfKey(CStr(IIf(handMode(), "HANDTOOLS", "HANDTOOL")))


        If handMode() Then
            Me.panPict.Cursor = CType(Cursors.Hand, System.Windows.Forms.Cursor)
            tsBtnHandtool.ToolTipText = "Hand Tool - Click in the picture and drag it with the mouse!"
            tsBtnHandtool.ImageIndex = imlIcons.Images.IndexOfKey("HANDTOOLS")
        Else
            tsBtnHandtool.ToolTipText = "Hand Tool (H) - click to select drag mode."
            tsBtnHandtool.ImageIndex = imlIcons.Images.IndexOfKey("HANDTOOL")
        End If

        ' The point-picking modes are checked first, so the cross cursor wins over every later
        ' branch when several modes report True.
        If dataMode() Or seasonwoodDataMode() Or replaceMode() Or crackMarkerMode() _
        Or helPlineMode() Or distToPithMode() Or STARTDENSITOMETERMODE() Then
            Me.panPict.Cursor = Cursors.Cross
        ElseIf handMode() Then
            Me.panPict.Cursor = Cursors.Hand
        ElseIf zoomInMode() Then
            Me.panPict.Cursor = magnifyCursor
        ElseIf selectMode() Then
            Me.panPict.Cursor = normalCursor
        Else
            Me.panPict.Cursor = Cursors.Default
        End If

    End Sub


    ''' <summary>
    ''' Marks points inside the rectangle spanned by the two erase points as deleted. The rectangle
    ''' and the erase-all flag are both read before specialModeTerminate ends the special mode. In
    ''' season-only erase mode, only season wood points are deleted.
    ''' </summary>
    Private Sub doErasePoints()

        Dim enclosingPair As DataBox.aPairT
        Dim pix1, pix2, pix3, pix4 As Integer

        Dim autoMode As Boolean
        Dim allErased As Boolean

        Dim isErased As Boolean = False
        Dim seasonWoodErased As Boolean
        Dim resortNeeded As Boolean = False
        Dim pntIx As Integer

        ' pix1..pix4 come back as x1, y1, x2, y2 of the two enclosing points. The result is False
        ' when the special mode has no such pair.
        autoMode = DataBox.getAutoModeEnclosingPoints(pix1, pix2, pix3, pix4)
        allErased = DataBox.eraseModeAll()
        specialModeTerminate()
        If Not autoMode Then
            Exit Sub
        End If

        enclosingPair.x1 = pix1
        enclosingPair.y1 = pix2
        enclosingPair.x2 = pix3
        enclosingPair.y2 = pix4

        If Not DataBox.giveMePoints() Then
            Exit Sub
        End If
        Do While DataBox.nextPoint(pntIx, seasonWoodErased)
            If DataBox.pointInBetween(DataBox.p(pntIx), enclosingPair) Then
                If allErased Or DataBox.p(pntIx).pointType = ePointTypeT.eSEASONWOODPNT Then
                    ' Points are only flagged as deleted, not removed from DataBox.
                    DataBox.p(pntIx).deleted = True
                    isErased = True
                    ' Only dendro data keeps a sorted order, so only dendro data needs a re-sort
                    ' after erasing.
                    If p_dendroCompatible Then
                        resortNeeded = True
                    End If
                End If
            End If
        Loop
        If isErased Then
            ' Any erase marks the data as changed and makes the cached CI data stale.
            DataBox.changedData = True
            CIDataInvalidate()
        End If

        If resortNeeded Then
            ' resortDendroPoints returns True after it has repainted, so the sub leaves here and
            ' the repaint is not done twice.
            If resortDendroPoints() Then Exit Sub
        End If

        repaint()
    End Sub


    ''' <summary>
    ''' Re-sorts dendro points and recomputes sample tree widths, then repaints and returns True. It
    ''' does nothing and returns False when sorting is disabled, when no group is closed, or when it
    ''' is called again while already running. On an error it jumps to exitNow, clears the guard and
    ''' returns False.
    ''' </summary>
    Public Function resortDendroPoints() As Boolean
        Dim abortSub As Boolean
        Static alreadyRunning As Boolean = False

        If p_dendroSortEnabled And Not alreadyRunning And closedGroup() Then
            ' The static flag blocks re-entry from code that sorting or width calculation might
            ' trigger.
            alreadyRunning = True
            On Error GoTo exitNow
            abortSub = False
            DataBox.sortOrderedData(abortSub, False)
            calculateSampleTreeWidths()

            alreadyRunning = False
            repaint()
            Return True
        End If

exitNow:
        alreadyRunning = False
    End Function


    ''' <summary>
    ''' Turns the two points picked in help-line mode into the active help line. The special mode
    ''' and the command state are reset even when no point pair was picked.
    ''' </summary>
    Private Sub setHelpLineData()

        Dim pix1, pix2, pix3, pix4 As Integer
        Dim autoMode As Boolean

        autoMode = DataBox.getAutoModeEnclosingPoints(pix1, pix2, pix3, pix4)
        specialModeTerminate()
        toggleMode(modeT.NOMODE)
        setSelectCommands()
        If Not autoMode Then
            Exit Sub
        End If

        helpLinePoints.x1 = pix1
        helpLinePoints.y1 = pix2

        helpLinePoints.x2 = pix3
        helpLinePoints.y2 = pix4


        helpLineActive = True
        repaint()

    End Sub

    ''' <summary>
    ''' Calibrates the DPI from the pixel distance between the two special-mode points. A distance
    ''' of 0, meaning the points coincide, is refused with a message.
    ''' </summary>
    Private Sub makeCalibration()
        Dim distance As Integer

        distance = DataBox.getSpecialModePointsDistance()
        If distance > 0 Then
            frmDPICalibrate.makeCalibration(distance)
        Else
            MsgBox("The dpi resolution cannot be calibrated with no pixels beween the calibration points!")
        End If
        specialModeTerminate()
        panPict.Invalidate()
    End Sub


    ''' <summary>
    ''' Auto-places ring points between two picked points. With late and early wood enabled and
    ''' existing points inside the rectangle, it adds season wood points between those existing ring
    ''' points instead of scanning. Otherwise pic2Analyzer scans the bitmap for ring borders and
    ''' each border found is accepted as a new point. Errors are reported through errHand, without a
    ''' repaint.
    ''' </summary>
    Private Sub autoPlacePoints()
        Dim pix1, pix2, pix3, pix4 As Integer
        Dim enclosingPair As DataBox.aPairT
        Dim autoMode As Boolean
        Dim scanRingsRequest As pic2Analyzer.scanRingsRequest
        Dim ix As Integer
        Dim newIx As Long
        On Error GoTo errHand

        autoMode = DataBox.getAutoModeEnclosingPoints(pix1, pix2, pix3, pix4)
        specialModeTerminate()
        If Not autoMode Then GoTo PaintNow

        ' Both points on the same pixel leave no line to scan.
        If pix1 = pix3 And pix2 = pix4 Then
            MsgBox("No points can be positioned with no pixels beween the enclosing points!")
            GoTo PaintNow
        End If


        'Identify inside points if exist:

        If Not (p_lateAndEarlyWood) Then
            GoTo startScan
        End If


        enclosingPair.x1 = pix1
        enclosingPair.y1 = pix2
        enclosingPair.x2 = pix3
        enclosingPair.y2 = pix4
        If Not DataBox.insidePointsExist(enclosingPair) Then GoTo startScan
        addOrMarkLateWoodPoints(ePointTypeT.eSEASONWOODPNT, False, enclosingPair)
        GoTo PaintNow


startScan:
        scanRingsRequest.x1Pix = pix1
        scanRingsRequest.x2Pix = pix3
        scanRingsRequest.y1Pix = pix2
        scanRingsRequest.y2Pix = pix4

        pic2Analyzer.findAndPlaceRingBorders(thisBitmap, scanRingsRequest)

        ' Each auto-placing run gets its own level number.
        currentAutoPlaceLevel += 1
        For ix = 1 To scanRingsRequest.pointsFound

            ' Every found point is accepted except a final one that is season wood. For example,
            ' with pointsFound = 5, the fifth point is skipped if its type is eSEASONWOODPNT and
            ' accepted otherwise. Results are indexed from 1.
            If ix < scanRingsRequest.pointsFound Or scanRingsRequest.pointType(ix) <> ePointTypeT.eSEASONWOODPNT Then
                newIx = Me.acceptRelDataToSend(scanRingsRequest.bordersFoundPixX(ix), scanRingsRequest.bordersFoundPixY(ix), _
                                               True, scanRingsRequest.pointType(ix), -1, False, False)
            End If
        Next
        ' Resets the same-line mechanism once the whole batch has been placed.
        Me.reset_SetOnSameLineMechanism()

        Me.resortDendroPoints()
        CIDataInvalidate()

PaintNow:
        repaint()
        Exit Sub

errHand:
        MsgBox("An error occured in Autoplacepoints: " & vbCrLf & Err.Description)
    End Sub


    ''' <summary>
    ''' Follows a Hollstein diagram from the point that getXPointDistance returns, which also
    ''' supplies the x step between points. Each point found is accepted and becomes the start of
    ''' the next search. The loop stops when a search fails, when the search is aborted, or when the
    ''' retry count runs out.
    ''' </summary>
    Private Sub autoPlaceHollsteinPoints()
        Dim foundAPoint As Boolean = False
        Dim pointOk As Boolean
        Dim relDistanceToLastPointSet As Integer = 0
        Dim fromX As Integer = 0
        Dim fromY As Integer = 0
        Dim currentX As Integer = 0
        Dim currentY As Integer = 0
        Dim pntToX As Integer = 0
        Dim pntToY As Integer = 0
        Dim searchForNextPoint As Boolean = True
        Dim pntIx As Integer = -1
        Dim newXDistance As Double = 0
        Dim abortSearch As Boolean = False
        Dim existingRingRetries As Integer

        If p_enableFindPointsInHollsteinDiagrams Then
            If Not DataBox.getXPointDistance(newXDistance, pntIx) Then
                Beep()
                Exit Sub
            End If
            fromX = DataBox.p(pntIx).x
            fromY = DataBox.p(pntIx).y
            currentX = fromX
            currentY = fromY
            searchForNextPoint = True
            currentAutoPlaceLevel += 1
            existingRingRetries = 1
            Do While searchForNextPoint

                If p_noRingsAtNodes Then
                    ' The target x is measured from the start point, not from the current point.
                    ' For example, fromX = 100 and step 40.5 after two points set give 100 + 3 *
                    ' 40.5 = 221.5, which CInt rounds to 222.
                    pntToX = CInt(fromX + ((relDistanceToLastPointSet + 1) * newXDistance))
                    pointOk = pic2Analyzer.findNextCurvePoint(thisBitmap, currentX, _
                                                  currentY, pntToX, pntToY, abortSearch)
                Else
                    pointOk = pic2Analyzer.findNextHollsteinPoint(thisBitmap, currentX, _
                                                  currentY, pntToX, pntToY, CInt(newXDistance))
                End If


                If pointOk Then
                    Me.acceptRelDataToSend(pntToX, pntToY, True, ePointTypeT.eSTDPNT, -1, False, True)
                    currentX = pntToX
                    currentY = pntToY
                    foundAPoint = True
                    relDistanceToLastPointSet += 1
                    setCurrentPoint(currentX, currentY)
                    ' Retries start at 1, so in this mode the loop leaves after the first point it
                    ' places.
                    If p_noRingsAtNodes Then
                        existingRingRetries -= 1
                    End If
                Else
                    If Not foundAPoint Then
                        Beep()
                    End If
                    searchForNextPoint = False
                End If

                ' In the node mode the retry count never changes, so only a failed search or an
                ' abort ends the loop.
                If existingRingRetries <= 0 Or abortSearch Then
                    Exit Do
                End If
            Loop
            ' A run that placed nothing gives back its level number.
            If Not foundAPoint Then currentAutoPlaceLevel -= 1
            repaint()
        End If

    End Sub

    Public Sub endAutoPlaceSeasonWood()
        repaint()
    End Sub

    ''' <summary>
    ''' Passes the pixel distance between the two special-mode points to pic2Analyzer's tuning.
    ''' Nothing is tuned when the distance is 0.
    ''' </summary>
    Private Sub tuneAutoPlacePoints()
        Dim distance As Integer

        distance = DataBox.getSpecialModePointsDistance()
        If distance > 0 Then
            pic2Analyzer.tuneAutoMode(distance)
            MsgBox("OK")
        End If
        specialModeTerminate()
        repaint()
    End Sub

    ''' <summary>
    ''' Form without an enclosing pair, for the menu commands that treat all rings.
    ''' </summary>
    Private Function addOrMarkLateWoodPoints(ByRef pointType As ePointTypeT, ByRef forAll As Boolean) As Boolean
        Return addOrMarkLateWoodPoints(pointType, forAll, New DataBox.aPairT)
    End Function

    ''' <summary>
    ''' Places a season wood point or a mark inside each ring pair that DataBox.getRingPairs
    ''' returns. With forAll False, the rings are limited to those within enclosingPair. It returns
    ''' True only when every step finishes; an early exit or an error, which jumps to Finished,
    ''' leaves the result False.
    ''' </summary>
    Private Function addOrMarkLateWoodPoints(ByRef pointType As ePointTypeT, ByRef forAll As Boolean, ByRef enclosingPair As DataBox.aPairT) As Boolean
        Dim newXSeasonWoodRetrieved As Boolean
        Dim enclosingPairs(0) As DataBox.aPairT
        Dim ix As Integer
        Dim failCount As Integer
        Dim ringPointsFound As Integer
        Dim errStr As String
        Dim midPoint As Boolean

        errStr = ""
        On Error GoTo Finished
        midPoint = True
        ' enclosingPairs is filled from index 1 to ringPointsFound. A False result means there are
        ' no rings to treat.
        If Not DataBox.getRingPairs(forAll, midPoint, enclosingPair, enclosingPairs, ringPointsFound) Then Exit Function
        currentAutoPlaceLevel += 1
        For ix = 1 To ringPointsFound
            ' The flag is set before each placement, so late and early wood stays on once any
            ' season point is added.
            p_lateAndEarlyWood = True

            If Not autoPlaceSeasonWoodOrMark(enclosingPairs(ix).x1, enclosingPairs(ix).y1, enclosingPairs(ix).x2, enclosingPairs(ix).y2, pointType) Then
                failCount += 1
            End If
        Next
        ' Marks do not take part in the ordered data, so only the other point types trigger a
        ' re-sort.
        If pointType <> ePointTypeT.eMARKPNT Then
            If Not DataBox.sortOrderedData(newXSeasonWoodRetrieved, True) Then Exit Function
        End If

        If pointType <> ePointTypeT.eSEASONWOODPNT Then
            ' With 12 marks, for example, the message reads "12 Marks set!".
            errStr = errStr & ringPointsFound & IIf(pointType = ePointTypeT.eSEASONWOODPNT, " seasonWood points", " Marks").ToString & " set!"
        End If
        ' A failed border detection still leaves a point, placed near the ring border point, so
        ' failures are reported rather than dropped.
        If failCount > 0 Then errStr = errStr & vbCrLf & failCount & " borders not detected, so those points were set near to the yearly ring border points."
        If errStr <> "" Then MsgBox(errStr)

        addOrMarkLateWoodPoints = True
        repaint()

Finished:
    End Function

    ''' <summary>
    ''' Draws the current points in two passes. The first pass draws connecting segments between
    ''' points of curve data when "connect points" is checked. The second draws each marker and
    ''' records whether it was visible. A True seasonWoodErased from nextPoint ends the current run,
    ''' so the next point starts a new run and connectGroup is computed again. Any error leaves the
    ''' drawing unfinished without a message.
    ''' </summary>
    Public Overrides Sub drawPoints(ByVal g As System.Drawing.Graphics)
        Dim pntIx As Integer
        Dim seasonWoodErased As Boolean
        Dim connectGroup As Boolean
        Dim firstPoint As Boolean
        Dim last_pntIx As Integer = -1
        '
        On Error GoTo Finished

        If Not imageLoaded Then
            Exit Sub
        End If

        If chkConnectPoints.Checked And p_curveData Then
            If Not DataBox.giveMePoints() Then
                Exit Sub
            End If
            firstPoint = True
            Do While DataBox.nextPoint(pntIx, seasonWoodErased)
                If firstPoint Then
                    ' A run is connected unless it ends at once, or it belongs to the open group
                    ' while grouped data is on.
                    connectGroup = Not seasonWoodErased Or (groupedData And DataBox.inUnClosedGroup(pntIx))
                    firstPoint = False
                    last_pntIx = -1
                End If
                ' last_pntIx is -1 at the start of each run, so no segment is drawn to its first point.
                If chkConnectPoints.Checked And connectGroup And last_pntIx > 0 Then
                    ' Each segment joins the previous point of the same run to the current one.
                    Me.drawSegment(last_pntIx, _
                                   pntIx)
                End If
                If seasonWoodErased Then
                    firstPoint = True
                End If
                last_pntIx = pntIx
            Loop
        End If

        If Not DataBox.giveMePoints() Then
            Exit Sub
        End If
        firstPoint = True
        Dim pointVisible As Boolean = False
        Dim beforeColorChannelIndex As Integer = 0
        Do While DataBox.nextPoint(pntIx, seasonWoodErased)
            If firstPoint Then
                connectGroup = Not seasonWoodErased Or (groupedData And DataBox.inUnClosedGroup(pntIx))
                firstPoint = False
            End If
            If Not seasonWoodErased Then
                ' Remembers the last point that did not end a run, so the X-ray label can be
                ' placed between it and the run's end point.
                beforeColorChannelIndex = pntIx
            End If
            If CooRparameters.p_XRayCalibrationDisplayMode _
            And seasonWoodErased Then
                Dim ColLblText As String
                Dim lblx1 As Integer
                Dim lblx2 As Integer
                Dim lbly1 As Integer
                Dim lbly2 As Integer

                ColLblText = plotColorChannelData(DataBox.p(beforeColorChannelIndex).ringNumber)

                If ColLblText <> "" Then
                    ColLblText = ColLblText & ">>" & DataBox.p(beforeColorChannelIndex).lbl
                Else
                    ColLblText = ""
                End If
                Dim formerColorMark As New System.Drawing.Point(DataBox.p(beforeColorChannelIndex).x, _
                                                                DataBox.p(beforeColorChannelIndex).y)
                lblx1 = DataBox.p(beforeColorChannelIndex).x
                lbly1 = DataBox.p(beforeColorChannelIndex).y

                Dim newColorMark As New System.Drawing.Point(DataBox.p(pntIx).x, _
                                                             DataBox.p(pntIx).y)
                lblx2 = DataBox.p(pntIx).x
                lbly2 = DataBox.p(pntIx).y
                Dim distanceColorMarks As Double = geometry.pointDistance(formerColorMark, newColorMark)
                ' The label is centred between the two points, 50 px to the left, and lifted by
                ' their distance divided by 1.2. For example, points (100,200) and (160,280) are
                ' 100 px apart, giving x = 130 - 50 = 80 and y = 240 - 83.3, which rounds to 157.
                panPictGraphicsDrawString(ColLblText, CInt((lblx1 + lblx2) / 2 - 50), CInt((lbly1 + lbly2) / 2 - distanceColorMarks / 1.2))
            End If

            ' Outside a connected run, r is passed as 0, so the marker shows no ":r" suffix.
            pointVisible = drawMarker(pntIx, _
                                      pntIx = selectedData, _
                                      DataBox.p(pntIx).x, _
                                      DataBox.p(pntIx).y, _
                                      DataBox.p(pntIx).g, _
                                      CInt(IIf(connectGroup, DataBox.p(pntIx).r, 0)))
            '
            ' de volgende conditie toegevoegd.
            If p_CIFrameDisplay _
            AndAlso cornerPointsExist() _
            AndAlso DataBox.p(pntIx).pointType = ePointTypeT.eSTDPNT _
            AndAlso cornerPointsExist(DataBox.p(pntIx).ringNumber) Then
                ' CI source rectangles are drawn only for standard points whose ring number is
                ' within collector 0's data points.
                drawDataSourceRectangles(g, p_CICollector(0), DataBox.p(pntIx).ringNumber)
            End If

            ' drawMarker returns False for points outside the source rectangle, and the result is
            ' stored on each point.
            DataBox.p(pntIx).isVisible = pointVisible

            If seasonWoodErased Then
                firstPoint = True
            End If
            last_pntIx = pntIx

        Loop
Finished:
    End Sub

    Private Function cornerPointsExist() As Boolean
        ' A CIDataPointsMaxIx of -1 means collector 0 holds no data points.
        cornerPointsExist = p_CICollector(0).CIDataPointsMaxIx >= 0
    End Function
    Private Function cornerPointsExist(ByVal ringNumber As Integer) As Boolean
        ' The ring number must lie from 0 to CIDataPointsMaxIx. For example, with
        ' CIDataPointsMaxIx 4, ring 4 passes while rings 5 and -1 fail.
        cornerPointsExist = ringNumber >= 0 _
                        And p_CICollector(0).CIDataPointsMaxIx >= ringNumber
    End Function

    ''' <summary>
    ''' Draws one newly added point as unselected. Because And binds tighter than Or, the suffix r
    ''' is shown when the point is in the open group with grouped data on, or when r &gt; 1.
    ''' </summary>
    Private Sub drawNewMarker(ByVal ix As Integer)
        Dim cGroup As Boolean
        '
        cGroup = drawMarker(ix, _
                           False, _
                            DataBox.p(ix).x, _
                            DataBox.p(ix).y, _
                            DataBox.p(ix).g, _
                            CInt(IIf(groupedData And DataBox.inUnClosedGroup(ix) _
                                     Or (DataBox.p(ix).r > 1), _
                                     DataBox.p(ix).r, 0)))
    End Sub

    ''' <summary>
    ''' Builds the texts for one point and hands them to drawPoint. It returns False without drawing
    ''' when the image position lies outside the source rectangle. mainText holds the order number,
    ''' pntNameText holds the label or the special-mode caption, and thisYear holds a year that is
    ''' shown only on some points.
    ''' </summary>
    Private Function drawMarker(ByRef ix As Integer, _
                                ByVal isSelected As Boolean, _
                                ByVal xOnImage As Integer, _
                                ByVal yOnImage As Integer, _
                                ByVal groupNr As Integer, _
                                ByVal r As Integer) As Boolean
        Dim mainText As String = ""
        Dim nameBeforeSW As String = ""
        Dim pntNameText As String = ""
        Dim thisYear As String = ""
        Dim thisYearInt As Integer = 0
        Dim isadate As Boolean = False
        Dim isSeasonWood As Boolean = False
        '
        If Not withinSourceRectangle(xOnImage, yOnImage) Then Return False
        '
        If p_showorder And Not DataBox.p(ix).forSpecialUse Then
            If p_dendroCompatible Then
                ' Points labelled "%gap" get no order number.
                If DataBox.p(ix).lbl = "%gap" Then
                    mainText = ""
                Else
                    ' For example, familyNumber "12" with r = 3 on a season wood point gives
                    ' "12:3w".
                    mainText = DataBox.p(ix).familyNumber
                    If r > 0 Then
                        mainText = mainText & ":" & r
                    End If
                    isadate = DataBox.p(ix).dateHolder
                    isSeasonWood = seasonWood(DataBox.p(ix))
                    If isSeasonWood Then
                        mainText = mainText & "w"
                    End If

                    ' Years are shown only for dated data, and never on disabled or season wood
                    ' points.
                    If dated And DataBox.p(ix).showYear _
                    And Not DataBox.p(ix).disabled And Not isSeasonWood Then
                        thisYearInt = DataBox.p(ix).year
                        ' The year is shown on decades, date holders, the selected point and point
                        ' 1. Integer division drops the last digit: (1990 \ 10) * 10 = 1990 matches,
                        ' while 1987 gives 1980 and does not.
                        If (thisYearInt \ 10) * 10 = thisYearInt Or isadate Or isSelected _
                        Or ix = 1 Then
                            thisYear = thisYearInt.ToString()
                        End If
                    End If

                End If
            Else
                ' Both branches produce groupNr, with ":r" added when r > 0. For example, group 5
                ' with r = 0 gives "5".
                If p_singlePointsMode Then
                    mainText = groupNr.ToString
                    If r > 0 Then
                        mainText = mainText & ":" & r
                    End If
                Else
                    mainText = groupNr & IIf(r > 0, ":" & r, "")
                End If
            End If
        End If

        Dim plotColChan As Boolean = plotColorChannel()
        ' And binds tighter than Or here, so the condition reads: special-use point, or (labels
        ' shown And the point has a label), or color channel plotting.
        If DataBox.p(ix).forSpecialUse _
        Or (p_showPointLabels And DataBox.p(ix).lbl <> "" Or plotColChan) Then

            ' Special-use points take their caption from the current special mode. Modes not
            ' listed leave the caption empty.
            Select Case DataBox.SpecialModeIs
                Case DataBox.specialModeT.eAUTOPLACEMODE
                    nameBeforeSW = "Start/End of point chain"
                Case DataBox.specialModeT.eDPICALIBRATIONMODE
                    nameBeforeSW = "Calibration"
                Case DataBox.specialModeT.eTUNEAUTOPLACE
                    nameBeforeSW = "Tuning Auto place"
                Case DataBox.specialModeT.eERASEMODEALL
                    nameBeforeSW = "Point at area to be ERASED"
                Case DataBox.specialModeT.eERASEMODESEASON
                    nameBeforeSW = "Point at area to be ERASED from seasonpoints"
            End Select

            pntNameText = CStr(IIf(DataBox.p(ix).forSpecialUse, nameBeforeSW, DataBox.p(ix).lbl))
            ' In densitometer mode only the special point at p1 gets the densitometer label,
            ' pushed down two lines below the marker.
            If DENSITOMETERMODE() AndAlso DataBox.p(ix).forSpecialUse _
            Then
                With DataBox.DensitometerPoints
                    If .p1.x = DataBox.p(ix).x And .p1.y = DataBox.p(ix).y _
                    Then
                        pntNameText = vbCrLf & vbCrLf & .lbl
                    End If
                End With
            ElseIf plotColChan _
            And Not DataBox.p(ix).pointType = ePointTypeT.eSEASONWOODPNT _
            And Not DataBox.p(ix).forSpecialUse Then
                If pntNameText <> "" Then
                    pntNameText = " " & pntNameText
                End If
                ' In X-ray calibration display the channel values are drawn between points by
                ' drawPoints, so the point label is cleared here.
                If p_XRayCalibrationDisplayMode Then
                    pntNameText = ""
                Else
                    pntNameText = plotColorChannelData(DataBox.p(ix).ringNumber) & pntNameText
                End If
            End If
        End If
        '
        Call drawPoint(ix, _
                        isSelected, _
                       mainText, _
                       pntNameText, _
                       thisYear, _
                       isadate)
        Return True
    End Function


    ''' <summary>
    ''' Both short overloads fill in the current DPI and data type flags.
    ''' </summary>
    Public Sub setDPIAndTypeInfo()
        setDPIAndTypeInfo(dpivalue, p_dendroCompatible, p_lateAndEarlyWood)
    End Sub

    Public Sub setDPIAndTypeInfo(ByVal newDpiValue As Double)
        setDPIAndTypeInfo(newDpiValue, p_dendroCompatible, p_lateAndEarlyWood)
    End Sub

    Public Sub setDPIAndTypeInfo(ByRef newDpi As Double, _
                                 ByRef dendro As Boolean, _
                                 ByRef seasonWood As Boolean)
        ' This sub displays the DPI and the type of data that can be picked

        dpivalue = newDpi
        Dim intdpi As Integer
        Dim dpiString As String
        Dim typeInfo As String

        ' In pixel mode the stored DPI is 25.4, whatever value was passed in.
        If dpiForPixels() Then
            dpiString = "Measurement in pixels"
            dpivalue = 25.4
        Else
            ' The DPI is stored rounded. For example, 1199.6 becomes 1200.
            intdpi = CInt(newDpi)
            dpiString = "DPI: " & intdpi
            dpivalue = intdpi
        End If

        ' The dendro branch follows the argument, while the late wood and curve choices read the
        ' current parameters.
        If dendro Then
            If p_lateAndEarlyWood Then
                typeInfo = "Sorted data: Dendro, Late+EarlyWood"
            Else
                typeInfo = "Sorted data: Dendro, Full ringwidth"
            End If
        Else
            If p_curveData Then
                typeInfo = "Curve data"
            Else
                typeInfo = "Raw data"
            End If
        End If

        Me.ToolStripStatusLabel1.Text = dpiString & ",   " & typeInfo
        With Me.ToolStripStatusLabel2
            .Text = Space(10) & "licensed for " & frmRegister.regUserId
            .TextAlign = ContentAlignment.MiddleRight
        End With


    End Sub

    ''' <summary>
    ''' Clicking either the DPI button or the status label opens the setting, but only while an
    ''' image is loaded.
    ''' </summary>
    Private Sub setupDPI_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) _
                               Handles tsBtnSetDPI.Click, ToolStripStatusLabel1.Click
        If imageLoaded Then
            setupDPI()
        End If
    End Sub

    Private Sub setupDPI()
        ' Any pending special mode and any open data group are closed before the DPI dialog opens.
        specialModeCancel(True)
        resetOpenDataGroup()
        frmDPI.getDPISetting()
    End Sub

    ''' <summary>
    ''' Resets the image, mode, selection, file labels and scale only when a bitmap is loaded, so a
    ''' second call does nothing.
    ''' </summary>
    Private Sub clearImgHandler()
        If thisBitmap IsNot Nothing Then
            closeImage()
            panPict.Invalidate()
            setMode(modeT.NOMODE)
            imgFilename = ""
            selectedData = 0
            setlblFilenames("", "", "", "", "")
            tsLblScale.Text = ""
            enOrDisableAutoModes(False)
        End If
    End Sub

    Public Overrides Sub releaseBufferedData()
        ' Frees the gray image held by pic2Analyzer for ring scanning.
        pic2Analyzer.releaseGrayImage()
    End Sub

End Class
