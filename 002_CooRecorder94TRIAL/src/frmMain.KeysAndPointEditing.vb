' Handles four jobs for the main form: it shows file names in the info label and tooltip, closes
' image and coordinate data with an unsaved-changes prompt, turns key presses into commands, and
' selects, moves, relabels and auto-places points. The special modes (calibration, erase,
' auto-place tuning, help line, densitometer) are entered through specialModeSetup and left
' through specialModeCancel. takeCareOfKeyDown is the central router. It first asks
' cancelNewSpecialMode whether the key ends the active special mode, then handles replace-mode
' edits of the selected point, then runs a chain of single-key commands. selectedData,
' txtPointLabel, txtPointLabelEnabled, SpecialModeIs and changedData are the state these methods
' share.
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.IO
Imports CooRecorder94TRIAL.DataBox
Imports CooRecorder94TRIAL.CooRparameters

Partial Public Class frmMain
    Inherits CooRecorder94TRIAL.frmImgDisplay

    ''' <summary>
    ''' Remembers the last image, data and reference names in Static locals, so an empty argument
    ''' means "keep the stored name". A single space clears a stored name, because Len(" ") &gt; 0
    ''' lets it through while Trim stores "". closeDown relies on this. newCalibrationFilename only
    ''' takes part in the all-empty check; the calibration shown is always read from
    ''' calibrationLookup.
    ''' </summary>
    Public Sub setlblFilenames(ByVal newImgName As String, _
                               ByVal newDataName As String, _
                               Optional ByVal newRefName As String = "", _
                               Optional ByVal datedInfo As String = "", Optional ByVal newCalibrationFilename As String = "")

        Dim PathName As String = ""

        ' Static locals keep their values between calls, which is what lets callers pass only the
        ' name that changed.
        Static imgName As String
        Static dataName As String
        Static refName As String
        Static refNameInfo As String

        Dim lbl As String = ""
        Dim imgLabel As String = ""
        Dim dataLbl As String = ""
        Dim dataLabel As String = ""
        Dim rfLbl As String = ""
        Dim refLabel As String = ""
        Dim calibrationLabel As String = ""
        Dim calibrationFilename As String = ""
        Dim ToolTipText As String

        ' When all four names are empty, the image, data and reference parts of the label are left
        ' blank for this call, but the stored names survive for the next call.
        If Len(newImgName) = 0 And Len(newDataName) = 0 And Len(newRefName) = 0 And Len(newCalibrationFilename) = 0 Then
        Else

            If Len(newImgName) > 0 Then
                ' A different image drops the remembered coordinate-file name. If a new data name
                ' is passed in the same call, it is stored just below, so an image and its data
                ' can be set together.
                If Trim(newImgName) <> imgName Then dataName = ""
                imgName = Trim(newImgName)
            End If

            If Len(imgName) > 0 Then
                imgLabel = imgName
                lbl = "Image file: " + removePath(imgName, PathName)
            End If

            If Len(newDataName) > 0 Then
                dataName = Trim(newDataName)
            End If

            If Len(dataName) > 0 Then
                dataLabel = dataName
                dataLbl = "Coord. file: " + removePath(dataName, PathName)

            End If

            If Len(newRefName) > 0 Then
                ' The dated info is kept with the reference name and only replaced when a new
                ' reference name arrives.
                refName = Trim(newRefName) : refNameInfo = datedInfo
            End If

            If Len(refName) > 0 Then
                refLabel = refName
                rfLbl = "Reference: " + removePath(refName, PathName) + refNameInfo

            End If
        End If

        ' The calibration part is rebuilt on every call, including the all-empty case, so
        ' calibration changes show up on any refresh.
        calibrationFilename = calibrationLookup._calibrationHolder.calibrationCurveFilename

        If calibrationFilename <> "" Then
            calibrationLabel = "Calibration file: " + removePath(calibrationFilename, PathName) + " " + calibrationLookup._calibrationHolder.calibrationTurnedOffMsg()
        Else
            calibrationLabel = ""

        End If

        lblFileInfo.Enabled = True
        lblFileInfo.Text = lbl + "  " + dataLbl + "    " + rfLbl + "  " + calibrationLabel

        Dim imgText As String = ""
        Dim coorText As String = ""
        ToolTipText = ""

        If imgLabel <> "" Then
            coorText = "Image: " + imgLabel
        End If

        If Not thisBitmap Is Nothing Then
            imgText = "   Size: " & thisBitmap.Width.ToString() & " x " & thisBitmap.Height.ToString()
        End If


        If coorText <> "" Or imgText <> "" Then
            ToolTipText = coorText & imgText & vbCrLf

        End If

        ' Each IIf yields an empty string when its label is missing, but the vbCrLf separators are
        ' always added, so the .pos, reference and calibration entries keep fixed line positions
        ' in the tooltip.
        ToolTipFileinfo.SetToolTip(Me.lblFileInfo, ToolTipText & IIf(dataLabel <> "", ".pos-file: " & dataLabel, "").ToString & vbCrLf & _
                                  IIf(refLabel <> "", "Reference: " & refLabel, "").ToString & vbCrLf & _
                                  IIf(calibrationLabel <> "", "Calibr.file: " & calibrationFilename + " " + calibrationLookup._calibrationHolder.calibrationTurnedOffMsg(), "").ToString)

    End Sub

    ''' <summary>
    ''' Closes both image and data. Menus, auto modes and the project window are only reset when
    ''' closeDown reports that no unsaved data is left.
    ''' </summary>
    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        If closeDown(True) Then
            enableMenues(enableMenusStatus.open)
            enOrDisableAutoModes(False)
            If frmProjects.IAmLoaded Then
                frmProjectOpen()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes only the coordinate data and keeps the image. After a successful closeDown, a fresh
    ''' "Untitled_1.pos" data set is loaded. The empty image argument to setlblFilenames keeps the
    ''' stored image name in the label.
    ''' </summary>
    Private Sub mnuCloseCoord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCloseCoord.Click
        Dim headerName As String = ""

        If closeDown(False) Then
            dataPOSFilename = ""
            dataXMLFilename = ""
            loadDataFile("Untitled_1.pos", True, headerName, False)

            setlblFilenames("", dataPOSFilenameWithYear, "")
            enableMenues(enableMenusStatus.open)
            enOrDisableAutoModes(False)
            setSelectCommands()
            setDPIAndTypeInfo()
            Me.repaint()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when no unsaved changes remain. If data is unchanged it clears at once.
    ''' Otherwise it loops through Again, showing frmUnsaved, acting on unsavedReply, and
    ''' re-checking changedData at CheckUnsaved. A failed save or any reply other than save or
    ''' discard sets stop1, which skips the label and parameter reset. all = True also clears the
    ''' image handler.
    ''' </summary>
    Public Function closeDown(ByVal all As Boolean) As Boolean
        Dim stop1 As Boolean
        Dim doneAllCloses As Boolean

        Dim imageClosedDown As Boolean

        imageClosedDown = False
        stop1 = False
        doneAllCloses = False

        If changedData Then
            ' CheckUnsaved sees changedData still set and jumps to Again, so the first dialog is
            ' shown from there.
            GoTo CheckUnsaved
        Else
            clearAll()
            imageClosedDown = True
            sampleTree.resetYearsAndWidths()

            If all Then
                clearImgHandler()
                doneAllCloses = True
            End If
            GoTo NoGo
        End If

Again:

        frmUnsaved.lblFileName.Text = dataPOSFilename
        frmUnsaved.ShowDialog()

        If unsavedReply = saveReplyT.save Then
            Dim headerName As String = ""

            ' A failed or declined save leaves the data as it is; closeDown then returns False
            ' because changedData is still set.
            If Not doSaveAs(False, False, headerName) Then
                stop1 = True
                GoTo NoGo
            Else
                clearAll()
                imageClosedDown = True
                sampleTree.resetYearsAndWidths()
                If all Then
                    clearImgHandler()
                    doneAllCloses = True
                End If
            End If
        ElseIf unsavedReply = saveReplyT.discard Then
            If all Then
                clearImgHandler()
                doneAllCloses = True
            End If
            clearAll()
            imageClosedDown = True
            sampleTree.resetYearsAndWidths()
        Else
            stop1 = True
            GoTo NoGo
        End If

CheckUnsaved:

        ' Repeats the dialog if the save or discard did not clear the changed flag.
        If changedData Then GoTo Again

NoGo:

        If Not stop1 Then

            Me.displayCurves()

            ' A single space clears the stored image or data name in setlblFilenames, while ""
            ' keeps it. After a data-only close, the image name therefore stays in the label.
            setlblFilenames(IIf(doneAllCloses, " ", ""), IIf(imageClosedDown, " ", ""), "")

            saveParam("")
            offset = 0
        End If

        ' The return value is taken from changedData itself, not from stop1, so it reflects
        ' whether data is actually left unsaved.
        closeDown = Not changedData

        If closeDown Then
            dataPOSFilename = ""
        End If

        ' The densitometer window and the collector data are closed on every path, including a
        ' close that was stopped.
        If Not My.Forms.m_frmDensitometer Is Nothing Then
            If frmDensitometer.IAmLoaded Then
                frmDensitometer.closeDensitometer()
            End If
        End If

        p_CICollectors_ClearData()

    End Function

    Private Sub mnuKeyBind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyBind.Click
        frmBind.getMouseClickCode()
    End Sub

    ''' <summary>
    ''' Double-click turns on label editing and toggles the box between 83 and 200 pixels wide.
    ''' lblFileInfo is shifted so it stays just to the right of the box.
    ''' </summary>
    Private Sub txtPointLabel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPointLabel.DoubleClick
        txtPointLabelEnabled = True
        updtxtPointLabelEnable(True)

        If txtPointLabel.Width > 83 Then
            txtPointLabel.Width = 83
            lblFileInfo.Left = txtPointLabel.Left + 100
        Else
            txtPointLabel.Width = 200
            lblFileInfo.Left = txtPointLabel.Left + 210
        End If

    End Sub

    ''' <summary>
    ''' Widens the label box to at least 200 pixels and fills it, for showing longer text; it never
    ''' narrows the box.
    ''' </summary>
    Sub txtPointLabelExpand(ByVal txt As String)
        updtxtPointLabelEnable(True)

        If txtPointLabel.Width < 200 Then
            txtPointLabel.Width = 200
            lblFileInfo.Left = txtPointLabel.Left + 210
        End If
        txtPointLabel.Text = txt
    End Sub

    Private Sub txtPointLabel_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPointLabel.MouseClick
        updtxtPointLabelEnable(True)
    End Sub

    ''' <summary>
    ''' The pink background marks the label as editable. txtPointLabelEnabled is what
    ''' takeCareOfKeyDown checks before letting typed keys reach the box instead of acting as
    ''' commands.
    ''' </summary>
    Private Sub updtxtPointLabelEnable(ByVal doEnable As Boolean)
        txtPointLabelEnabled = doEnable
        If doEnable Then
            txtPointLabel.ReadOnly = False
            txtPointLabel.BackColor = Color.LightPink
        Else
            txtPointLabel.BackColor = Color.White
            txtPointLabel.ReadOnly = True
        End If

    End Sub

    ''' <summary>
    ''' In replace mode with p_dendroCompatible on, points are re-sorted when replacing ends.
    ''' </summary>
    Sub terminateReplacemodex()
        If currentMode() = modeT.replaceMode AndAlso p_dendroCompatible Then
            resortDendroPoints()
        End If
    End Sub

    ''' <summary>
    ''' The order of steps matters. A key that ends the active special mode does only that. With a
    ''' selected point, replace-mode keys (Ctrl+arrow move, Enter, K or Delete) come next. Ctrl+Tab
    ''' is handled before the label check, so it works while typing a label. Any other key is
    ''' ignored while the enabled label box has focus. Runtime errors jump to Err_Renamed and end
    ''' the call silently.
    ''' </summary>
    Public Overrides Sub takeCareOfKeyDown(ByVal keyCode As Integer, ByVal Shift As Boolean, ByVal ctrl As Boolean, ByVal xOnSource As Integer, ByVal yOnSource As Integer)
        Dim theChar As String
        Dim keyIsPrintable As Boolean

        On Error GoTo Err_Renamed

        Dim cancelled As Boolean = cancelNewSpecialMode(keyCode)
        theChar = UCase(Chr(keyCode))

        keyIsPrintable = (replaceMode() And (theChar = "E" Or theChar = "A"))

        If cancelled Then
            specialModeCancel(True)
        End If

        If cancelled Then Exit Sub


        ' Keys.Left to Keys.Down are the contiguous codes 37 to 40 (Left, Up, Right, Down), so one
        ' range test covers all four arrows.
        Dim isArrowKey = ctrl AndAlso (keyCode >= Keys.Left And keyCode <= Keys.Down)
        Dim pressingArrowKey As Boolean

        pressingArrowKey = isArrowKey

        Dim already As Boolean = False

        If selectedData > 0 Then
            Dim clickedID As Boolean

            clickedID = selectedDataVisible()

            ' A Ctrl+arrow press does nothing while the selected point is off screen. Otherwise it
            ' forces replace mode, so the move below can run.
            If pressingArrowKey And Not clickedID Then Exit Sub
            If pressingArrowKey And Not (currentMode() = modeT.replaceMode) Then
                If currentMode() <> modeT.replaceMode Then
                    setMode(modeT.replaceMode)
                End If
            End If

            If currentMode() = modeT.replaceMode Then

                If ctrl Then

                    If pressingArrowKey Then
                        moveAPoint(selectedData, keyCode)
                        Exit Sub
                    End If

                End If

                If keyCode = Keys.Enter Then
                    tsBtnSelect_Click()
                    Exit Sub
                End If

                ' In replace mode, K or Delete removes the selected point and then calls
                ' tsBtnReplace_Click.
                If Chr(keyCode) = "K" Or keyCode = Keys.Delete Then
                    tsBtnKill_Click()
                    already = True

                    tsBtnReplace_Click()

                End If

            End If
        End If

        ' Ctrl+Tab ends selection and toggles the ring-width curve display.
        If ctrl And keyCode = Keys.Tab Then
            tsBtnSelect_Click()
            mnuEnableRingWidthCurveDisplay_Click(Not p_enableRingWidthCurveDisplay, "")
            Exit Sub
        End If

        If txtPointLabel.Focused = True And txtPointLabelEnabled Then
            Exit Sub
        End If

        ' Any key that reaches here, even a plain command key, takes the label box out of edit
        ' mode.
        updtxtPointLabelEnable(False)

        If keyCode = Keys.Enter And tsBtnGroupExit.Enabled Then
            tsBtnGroupExit_Click()
            already = True

        ElseIf keyCode = mouseClickKey And Not (mouseClickKey = 0) And (dataMode() Or seasonwoodDataMode() Or crackMarkerMode()) Then
            do_MouseDown(False)
            already = True

        ElseIf keyCode = Keys.Up And VScroller.Visible = True Then
            makeVScrollerChange(-VScroller.LargeChange)

        ElseIf keyCode = Keys.Down And VScroller.Visible = True Then
            makeVScrollerChange(VScroller.LargeChange)

        ElseIf keyCode = Keys.Right And HScroller.Visible = True Then
            makeHScrollerChange(HScroller.LargeChange)

        ElseIf keyCode = Keys.Left And HScroller.Visible = True Then
            makeHScrollerChange(-HScroller.LargeChange)

        ElseIf Chr(keyCode) = "G" Then
            autoPlaceHollsteinPoints()

        ElseIf Chr(keyCode) = "H" Then
            tsBtnHandtool_Click()


        ElseIf (Chr(keyCode) = "Z") And (Not Shift) And (Not ctrl) Then
            tsBtnZoomIn_Click()

        ElseIf (Chr(keyCode) = "Z") And (Shift Or ctrl) Then
            tsBtnZoomOut_Click()

        ElseIf Chr(keyCode) = "D" Then
            tsBtnData_Click()

        ElseIf Chr(keyCode) = "W" Then
            If tsBtnSeasonWood.Enabled Then
                If Not seasonwoodDataMode() Then
                    tsBtnSeasonWood_Click()
                End If
            Else
                Beep()
            End If

        ElseIf Chr(keyCode) = "M" Then
            If tsCrackMarker.Enabled Then
                If Not crackMarkerMode() Then
                    tsCrackMarker_Click()
                End If
            Else
                Beep()
            End If

        ElseIf Chr(keyCode) = "S" Then
            tsBtnSelect_Click()

        ElseIf keyCode = Keys.Tab Then
            Dim direction As Integer = 1
            Dim newTab As Integer

            If My.Computer.Keyboard.ShiftKeyDown Then
                direction = -1
            End If


            If selectedData > 0 Then
                newTab = selectedData + direction
                If aPoint(newTab) Then selectedData = newTab

                txtPointLabel.Text = p(selectedData).lbl

                repaint()

            End If

        ElseIf Chr(keyCode) = "R" Then
            If selectedData > 0 Then
                If Not replaceMode() Then tsBtnReplace_Click()
            End If

        ElseIf Chr(keyCode) = "E" Then
            mnuErasePoints_Click()


        ElseIf Chr(keyCode) = "K" Or keyCode = Keys.Delete Then
            tsBtnKill_Click()
            already = True

        ElseIf Chr(keyCode) = "L" Then
            p_showPointLabels = Not p_showPointLabels
            repaint()

        ElseIf Chr(keyCode) = "P" Then
            If tsBtn_helP_Line.Enabled Then
                helpLineSetup()
            Else
                Beep()
            End If

        ElseIf Chr(keyCode) = "T" Then
            ' T cycles the densitometer. From the start mode it only cancels. From the running
            ' mode it cancels and clicks the button again. From any other state it starts the
            ' densitometer.
            If tsBtn_Densitometer.Enabled Then
                If STARTDENSITOMETERMODE() Then
                    specialModeCancel(True)
                ElseIf DENSITOMETERMODE() Then
                    specialModeCancel(True)
                    tsBtn_Densitometer_Click()

                Else
                    tsBtn_Densitometer_Click()
                End If
            Else
                Beep()
            End If

        ElseIf Chr(keyCode) = "N" Then
            p_showorder = Not p_showorder
            repaint()

        ElseIf Chr(keyCode) = "A" Then
            closeCurrentGroup()
            tsBtnAutoPlace_Click()

        ElseIf Chr(keyCode) = "C" Then
            deleteCurrentAutoPlaceLevel()
            already = True

        ElseIf Chr(keyCode) = "V" Then
            If btnGetVerticalLinePosition.Visible Then
                VerticalLinePositionReset()
            Else
                Beep()
            End If
        ElseIf Chr(keyCode) = "Y" Then
            If Not setDate() Then
                Beep()
            End If

        ElseIf keyCode = Keys.Escape Then
            If currentMode() = modeT.replaceMode Then
                tsBtnReplace_Click()
            Else
                specialModeCancel(True)
            End If
        End If
Err_Renamed:

    End Sub

    Private Sub deleteCurrentAutoPlaceLevel()

        DataBox.deleteCurrentAutoPlaceLevel()

        Me.repaint()
    End Sub

    Private Sub mnuErasePoints_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuErasePoints.Click
        mnuErasePoints_Click()
    End Sub

    Private Sub mnuErasePoints_Click()
        erasePoints(False)
    End Sub
    Private Sub mnuEraseAllSeasonwood_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEraseAllSeasonwood.Click
        erasePoints(True)
    End Sub

    ''' <summary>
    ''' Returns False when nothing is selected, because the function result is never assigned on
    ''' that path.
    ''' </summary>
    Private Function replaceLabel(ByVal newLabel As String, ByRef zeroUpdate As Boolean) As Boolean
        If selectedData > 0 Then
            replacePoint(selectedData, newLabel, zeroUpdate)
            replaceLabel = True
        End If
    End Function

    ''' <summary>
    ''' The pending label text is taken for the replaced point and then cleared, so it is not reused
    ''' for the next point.
    ''' </summary>
    Public Overrides Sub replaceAPoint(ByVal pointIx As Integer, ByVal x As Integer, ByVal y As Integer)
        Dim lbl As String

        lbl = txtPointLabel.Text
        txtPointLabel.Text = ""

        replacePoint(pointIx, x, y, lbl)

        repaint()

    End Sub

    ''' <summary>
    ''' Focus goes to panPict so that further key presses keep arriving as picture commands. The
    ''' data is also marked changed for the menus.
    ''' </summary>
    Private Sub moveAPoint(ByVal pointIx As Integer, ByVal keyCode As Integer)
        panPict.Focus()
        DataBox.movePoint(pointIx, keyCode)
        enableMenues(enableMenusStatus.changed)
        Me.repaint()
    End Sub

    ''' <summary>
    ''' Selects the stored point nearest to (x, y) among those inside a square of ±50 pixels,
    ''' comparing squared distances. For a click at (100,100), a point at (120,110) gives 500 and
    ''' one at (90,95) gives 125, so the second is chosen. A point at (160,100) lies outside the
    ''' box. selectedData is reset to 0 first, so a click far from every point clears the selection.
    ''' </summary>
    Public Overrides Sub findData(ByVal x As Integer, ByVal y As Integer)
        Const BOX = 50

        On Error GoTo Err_Renamed

        Dim checkedID As Integer
        Dim controled As Boolean
        Dim Distance As Single
        Dim ix As Integer
        Dim minDistance As Single, NewX As Integer, NewY As Integer
        Dim nIx As Integer
        Dim iy As Integer
        Dim nY As Integer


        If DataBox.groups() < 1 Then Exit Sub

        ' Only the lower box edges are clamped at 0; points beyond the image cannot match anyway.
        ix = System.Math.Max(0, x - BOX)
        nIx = x + BOX

        iy = System.Math.Max(0, y - BOX)
        nY = y + BOX

        selectedData = 0
        DataBox.giveMePoints()

        Do While DataBox.nextPoint(checkedID, controled)
            NewX = p(checkedID).x
            NewY = p(checkedID).y

            If ix <= NewX And NewX <= nIx And iy <= NewY And NewY <= nY Then
                Distance = (NewX - x) * (NewX - x) + (NewY - y) * (NewY - y)

                ' The selectedData = 0 test lets the first point in the box win even though
                ' minDistance starts at 0.
                If selectedData = 0 Or minDistance > Distance Then
                    selectedData = checkedID
                    minDistance = Distance
                End If
            End If
        Loop

        If selectedData > 0 Then
            txtPointLabel.Text = p(selectedData).lbl
        End If

        Me.repaint()

        setSelectCommands()
Err_Renamed:

    End Sub

    Private Sub mnuOtherSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOtherSet.Click
        frmSetting.doSettings()
    End Sub

    Private Sub tsBtnCalibrate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnCalibrate.Click
        tsBtnCalibrateClick()
    End Sub

    ''' <summary>
    ''' Acts as a toggle: if a special mode is active the button cancels it instead. Otherwise it
    ''' enters calibration mode, with a message that depends on p_curveData (years between points,
    ''' or millimetres for dpi). It then switches to data mode so the two points can be clicked.
    ''' </summary>
    Private Sub tsBtnCalibrateClick()
        Dim txt As String
        Dim txt2 As String


        If specialModeCancel(True) Then GoTo NoCalibration1

        If Not specialModeSetup(specialModeT.eDPICALIBRATIONMODE) Then GoTo NoCalibration1


        If p_curveData Then
            txt = "Calibrate distance in pixels between two known yearpoints"
            txt2 = "Calibration, i.e. setting the number of years between two points" & vbCrLf & _
                   "Please set your two points!"
        Else
            txt = "Calibrate dpi value, i.e. Dots (pixels) Per Inch"
            txt2 = "Calibration, i.e. setting dpi value by giving two points and their distance in millimetres" & vbCrLf & _
            vbCrLf & "Please set your two points!"

        End If

        MsgBox(txt2, , txt)


        If Not (dataMode() Or seasonwoodDataMode()) Then
            tsBtnData_Click()
        End If
NoCalibration1:

    End Sub

    ''' <summary>
    ''' Enters auto-place tuning mode, asks for two points spanning the widest ring, and switches to
    ''' data mode so they can be placed.
    ''' </summary>
    Public Sub tuneAutoPlaceMode()
        If Not specialModeSetup(specialModeT.eTUNEAUTOPLACE) Then Exit Sub
        MsgBox("Tuning of the Auto Place mechanism:" & vbCrLf & "Please set two points covering the very widest ring in the sample!")

        If Not (dataMode() Or seasonwoodDataMode()) Then
            tsBtnData_Click()
        End If

    End Sub

    ''' <summary>
    ''' Toggles erase mode. With no special mode active, it asks for confirmation through frmMsg.Box
    ''' and then enters the all-points or seasonwood-only erase mode in data mode. With a special
    ''' mode already active, it cancels that mode and shows its cancel message. DoNot and DoIt both
    ''' just end the sub.
    ''' </summary>
    Public Sub erasePoints(ByRef onlySeasonWoodPoints As Boolean)
        Dim msg As String
        Dim pType As String = ""

        If onlySeasonWoodPoints Then
            pType = "seasonwood "
        End If


        msg = "Erasing a group of " + pType + "points." + vbCrLf + vbCrLf + "Please set your two enclosing points!"

        If Not SpecialMode() Then

            If frmMsg.Box(msg, CooRparameters.pNameT.eNOMSGERASEMODE, vbOKCancel) = vbCancel Then
                GoTo DoNot
            Else
                If onlySeasonWoodPoints Then
                    If Not specialModeSetup(specialModeT.eERASEMODESEASON) Then GoTo DoNot
                Else
                    If Not specialModeSetup(specialModeT.eERASEMODEALL) Then GoTo DoNot
                End If
                If Not dataMode() Then tsBtnData_Click()
                GoTo DoIt
            End If
        Else
            specialModeCancel(False)
        End If
DoNot:

        Exit Sub

DoIt:

    End Sub

    ''' <summary>
    ''' Scans between the two pixels with pic2Analyzer. If a border is found, the first one (index
    ''' 1) becomes a point of pointType and the result is True. Otherwise a point is put a short
    ''' step along the line from (x1, y1) and the result stays False. For (0,0) to (30,40), distance
    ''' is 50, the step is 5, and the point goes to (3,4). Identical end points do nothing.
    ''' </summary>
    Private Function autoPlaceSeasonWoodOrMark(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal pointType As CooRparameters.ePointTypeT) As Boolean
        Dim stepLength As Integer
        Dim distance As Integer
        Dim newX As Integer
        Dim newY As Integer
        Dim request As New pic2Analyzer.scanRingsRequest

        If x1 = x2 And y1 = y2 Then
        Else
            request.x1Pix = x1
            request.x2Pix = x2
            request.y1Pix = y1
            request.y2Pix = y2

            pic2Analyzer.findAndPlaceRingBorders(thisBitmap, request)

            If request.pointsFound > 0 Then
                acceptRelDataToSend(request.bordersFoundPixX(1), request.bordersFoundPixY(1), True, pointType, -1, False, False)
                autoPlaceSeasonWoodOrMark = True
            Else
                distance = CInt(System.Math.Sqrt((request.x1Pix - request.x2Pix) * (request.x1Pix - request.x2Pix) + (request.y1Pix - request.y2Pix) * (request.y1Pix - request.y2Pix)))

                ' Lines of 5 pixels or less use a step of at least 2 pixels. For a distance of 1
                ' this places the point past (x2, y2). The distance is always at least 1 here, so
                ' the division below never meets zero.
                If distance > 5 Then
                    stepLength = 5
                Else
                    stepLength = CInt(System.Math.Max(distance / 2, 2))
                End If

                newX = CInt(request.x1Pix + stepLength / distance * (request.x2Pix - request.x1Pix))
                newY = CInt(request.y1Pix + stepLength / distance * (request.y2Pix - request.y1Pix))

                acceptRelDataToSend(newX, newY, True, pointType, -1, False, False)
            End If

            reset_SetOnSameLineMechanism()
        End If
    End Function

    Private Sub mnuCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        _operationCancelled = True
        specialModeCancel(True)
    End Sub

    ''' <summary>
    ''' Decides whether the pressed key ends the active special mode; with no special mode it
    ''' returns False. K or Delete ends any mode. Auto place ends on A and erase-all on E, so
    ''' pressing the starting key again toggles the mode off. Calibration ends on any key except an
    ''' arrow or Alt (Keys.Menu). Erase-seasonwood, distance-to-pith and tuning end on any key. The
    ''' help line ends on P and the densitometer on Escape. The start-densitometer mode ends only on
    ''' K or Delete.
    ''' </summary>
    Function cancelNewSpecialMode(ByVal keycodeForNewMode As Integer) As Boolean
        cancelNewSpecialMode = False

        If SpecialMode() And (Chr(keycodeForNewMode) = "K" Or keycodeForNewMode = Keys.Delete) Then
            cancelNewSpecialMode = True
            Exit Function
        End If

        If SpecialMode() Then

            Select Case SpecialModeIs


                Case specialModeT.eAUTOPLACEMODE
                    cancelNewSpecialMode = Chr(keycodeForNewMode) = "A"

                Case specialModeT.eDPICALIBRATIONMODE
                    Dim isArrowKey As Boolean = keycodeForNewMode >= Keys.Left And keycodeForNewMode <= Keys.Down
                    cancelNewSpecialMode = Not (isArrowKey) And Not keycodeForNewMode = Keys.Menu

                Case specialModeT.eERASEMODEALL
                    cancelNewSpecialMode = Chr(keycodeForNewMode) = "E"

                Case specialModeT.eERASEMODESEASON
                    cancelNewSpecialMode = True

                Case specialModeT.eSETDISTTOPITHMODE
                    cancelNewSpecialMode = True

                Case specialModeT.eSETHELPLINEMODE
                    cancelNewSpecialMode = Chr(keycodeForNewMode) = "P"

                Case specialModeT.eDENSITOMETERMODE
                    cancelNewSpecialMode = keycodeForNewMode = Keys.Escape

                Case specialModeT.eTUNEAUTOPLACE
                    cancelNewSpecialMode = True

            End Select
        End If

    End Function


    ''' <summary>
    ''' Returns True only when a special mode was active. The mode is saved before
    ''' specialModeTerminate so the cancel message can name it. Only afterwards are the normal mode
    ''' and SpecialModeIs reset, the image reloaded and the densitometer data and histogram cleared.
    ''' </summary>
    Function specialModeCancel(ByVal silent As Boolean) As Boolean
        Dim isMode As specialModeT

        If SpecialMode() Then

            isMode = SpecialModeIs
            specialModeTerminate()

            If Not silent Then
                msgSpecialModeCancel(isMode)
            End If
            specialModeCancel = True
            toggleMode(modeT.NOMODE)
            SpecialModeIs = specialModeT.eNOSPECIALMODE
            reloadDestroyedImage()
            frmDensitometer.clearOldData()
            frmDensitometer.redrawHistogram()
            setSelectCommands()
            repaint()
        End If
    End Function

    ''' <summary>
    ''' Only auto place, calibration, tuning and the two erase modes have a cancel message; the
    ''' other modes are cancelled silently.
    ''' </summary>
    Private Sub msgSpecialModeCancel(ByRef isMode As specialModeT)
        Dim msg As String = ""

        Select Case isMode

            Case specialModeT.eAUTOPLACEMODE
                msg = "Auto Place mode cancelled"

            Case specialModeT.eDPICALIBRATIONMODE
                msg = "Calibration mode cancelled"

            Case specialModeT.eTUNEAUTOPLACE
                msg = "Mode for tuning of Auto place mechanism cancelled!"

            Case specialModeT.eERASEMODEALL, specialModeT.eERASEMODESEASON
                msg = "Erase points mode cancelled"

            Case specialModeT.eSETHELPLINEMODE

            Case specialModeT.eSETDISTTOPITHMODE


            Case specialModeT.eSTARTDENSITOMETERMODE


            Case specialModeT.eDENSITOMETERMODE

        End Select


        If msg <> "" Then
            MsgBox(msg)
        End If

    End Sub

End Class
