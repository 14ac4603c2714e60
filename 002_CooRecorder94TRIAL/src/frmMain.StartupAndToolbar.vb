' Prepares the main coordinate-recorder window, maps toolbar buttons and menu items to display
' modes, and stores clicked image points in DataBox. On load, isMain resets parameters and data,
' and Timer1 then shows the disclaimer, the trial notice and possibly the project window once the
' form is up. Most toolbar actions come as a pair of methods. The event handler returns early when
' specialModeCancel(True) reports True and usually closes an open dendro group first. A
' parameterless overload then toggles the mode and refreshes the commands with setSelectCommands.
' Image clicks reach addNewData, which saves through acceptRelDataToSend into DataBox.saveData
' and, in two-point special modes, runs that mode's action on the second click. Shared state
' includes selectedData, lastSet, CooRparameters.groupedData and Static locals that remember the
' last point family between clicks.
Option Strict Off
Option Explicit On

Imports WindowsControlLibrarySyrenia1
Partial Public Class frmMain
	Inherits CooRecorder94TRIAL.frmImgDisplay


    Friend WithEvents mnuOpenSyreniaHelp As ToolStripMenuItem
#Region "Definitions"

#End Region

#Region "isMainSetup"
	Public Sub isMain()
		
        ' Defaults are written first, and readParameters runs last (after the license setup), so
        ' the values it loads are applied on top of the defaults.
        CooRparameters.setupPNames()
        CooRparameters.setDefaultValues()
        DataBox.clearAll()
        'Setting a specific program name

        frmRegister.programName = PROGRAMNAME
        ' IntPtr.Size is 8 in a 64-bit process, so the title ends in "64Bit" there and in "32Bit"
        ' otherwise.
        Me.Text = frmRegister.programName & " " & frmAbout.CooRecorderVersion & " - Syrenia Coordinate Recorder TRIAL version" & IIf(IntPtr.Size = 8, "  64Bit", "  32Bit").ToString
        mnuEnterReg.Enabled = False

	        'Setting license terms
        frmRegister.setlicenseTerms(PROGRAMNAME, 1)

        CooRparameters.readParameters()
    End Sub
#End Region


    Private Sub frmMain_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub
    Private Sub frmMain_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Character code 27 is ESC. The test does nothing unless dendro compatibility is on, and
        ' it also requires the data input mode.
        If CooRparameters.p_dendroCompatible AndAlso Asc(e.KeyChar) = 27 And dataMode() Then
            'ESC pressed and closing a group
            If Me.resetOpenDataGroup() = False Then
                ' This runs only when resetOpenDataGroup found no unclosed group to close, so ESC
                ' then drops the current selection instead.
                selectedData = 0
                lastSet = False
                repaint()
            End If
        End If
    End Sub

    Private Sub frmMain_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then
            frmProjectOpen()
        End If
    End Sub
    ''' <summary>
    ''' F2 works as a toggle: an already loaded project window flips between minimized and normal,
    ''' and otherwise a project is opened.
    ''' </summary>
    Private Sub frmProjectOpen()
        If frmProjects.IAmLoaded Then
            If frmProjects.WindowState = FormWindowState.Minimized Then
                frmProjects.WindowState = FormWindowState.Normal
            Else
                frmProjects.WindowState = FormWindowState.Minimized
            End If
        Else
            frmProjects.openProject()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when dendro compatibility is on and DataBox reports an unclosed group. The
    ''' group is then ended the same way the toolbar exit button does it, the selection is cleared
    ''' and the points are resorted. In every other case the function keeps its default value of
    ''' False and changes nothing.
    ''' </summary>
    Private Function resetOpenDataGroup() As Boolean
        If CooRparameters.p_dendroCompatible And DataBox.unclosedGroup() Then
            Me.tsBtnGroupExit_Click()
            selectedData = 0
            lastSet = False
            If CooRparameters.p_dendroCompatible Then resortDendroPoints()
            repaint()
            resetOpenDataGroup = True
        End If
    End Function
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' isMain must run first, because the steps below and the menu setup read CooRparameters
        ' values it prepares.
        isMain()
        tsTools.ImageList = imlIcons
        lblZoom.Visible = False
        txtLine.Visible = False
        lblCoord.Top = 54
        setSelectCommands()

        mnuCancel.Visible = False
        ' The timer's first useful tick comes only after IAmLoaded is set further down, so the
        ' startup messages appear after the form has finished loading.
        Timer1.Enabled = True

        enableMenues(frmImgDisplay.enableMenusStatus.closed)

        CooRparameters.isFrmMain = Me
        onPaneScroll()
        frmMain_Resize()
        setupForUndocumentedFeatures()
        ' Timer1_Tick checks this flag before it shows the disclaimer and trial messages.
        IAmLoaded = True
        'Check for a passed commandline argument
        Dim CommandArgs() As String = System.Environment.GetCommandLineArgs()
        ' GetCommandLineArgs puts the program path at index 0, so a length of 2 means exactly one
        ' argument, taken as a file to open. A file that cannot be found ends the whole program
        ' after the message.
        If CommandArgs.Length = 2 Then
            'Somebody passed a filename as an argument
            If lookfile(CommandArgs(1)) Then
                'Yes, can open the file
                openADendroCoordFile(CommandArgs(1))
            Else
                'No, cannot open the file
                MsgBox("CooRecorder cannot find " & CommandArgs(1))
                End
            End If
        End If
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The Static flag survives between ticks, so the startup block runs once even if further
        ' ticks were already queued.
        Static Msg_Started As Boolean = False

        If IAmLoaded AndAlso Not Msg_Started Then
            Timer1.Enabled = False
            frmRegister.seeDisclaimerAcceptance()
            Me.trialMessage()
            Msg_Started = True
            syrenia_DoEvents(0)
            ' The project window opens at startup when a project image path or position path is
            ' stored, or when the setting to always show project settings is on.
            If CooRparameters.p_projectImgPath <> "" Or CooRparameters.p_projectPosPath <> "" Or CooRparameters.p_alwaysShowProjectSettings Then frmProjects.openProject()
        End If
    End Sub
    Private Sub trialMessage()
        ' The Static flag limits the trial box to once per run. It also appears only if
        ' frmRegister.disclaimerReady is True when this is called.
        Static firstmessage As Boolean
        If frmRegister.disclaimerReady And Not firstmessage Then
            frmInfo.Infobox("This is the TRIAL version of Syrenia CooRecorder." & vbCrLf & _
            "This version is limited in that: " & vbCrLf & _
            "1. you cannot save more data than for 7 bee wings and not more than 80 tree ring widths." & vbCrLf & _
            "2. you cannot save tree ring border points which are positioned with the Auto place mechanism." & vbCrLf & _
            "3. you cannot use the calibration mechanism for photos." & vbCrLf & _
            "The full registered version of CooRecorder does not have these limitations!")
            firstmessage = True
        End If
    End Sub
    Private Sub frmMain_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' closeDown(True) decides whether the window may close. When it returns False, the close
        ' is cancelled by writing True back into eventArgs.Cancel.
        If Not closeDown(True) Then
            Cancel = True
        Else
            enableMenues(frmImgDisplay.enableMenusStatus.open)
        End If
        eventArgs.Cancel = Cancel
    End Sub
    Public Overrides Function childsPanPictTop() As Integer
        ' Tells the base display form the top offset of the picture panel in this window, a fixed
        ' 85.
        childsPanPictTop = 85
    End Function

    Public Overrides Sub right_mouseaction()
        ' Ctrl plus right-click switches perpendicular data entry and invalidates panPict so the
        ' change shows. A plain right-click acts like the Group button, which flips grouped data.
        If My.Computer.Keyboard.CtrlKeyDown Then
            toggleDataModePerpendicular()
            setSelectCommands()
            panPict.Invalidate()
        Else
            tsBtnGroup_Click()
        End If
    End Sub

    Public Overrides Sub showScale(ByVal scale As Double)
        ' Int truncates the fraction, so a scale of 0.756 shows as "75%" and 1.0 shows as "100%".
        tsLblScale.Text = Int(scale * 100) & "%"
    End Sub
    Public Function acceptRelDataToSend(ByVal x As Integer, ByVal y As Integer, ByRef autoplaced As Boolean, ByRef familyNumber As Integer) As Integer
        ' The caller's familyNumber is not passed on. The private overload always gets -1 here,
        ' together with a standard point type, label saving and a repaint.
        acceptRelDataToSend = acceptRelDataToSend(x, y, autoplaced, CooRparameters.ePointTypeT.eSTDPNT, -1, True, True)
    End Function

    Private Function acceptRelDataToSend(ByVal x As Integer, ByVal y As Integer, ByRef autoplaced As Boolean, ByRef pointType As CooRparameters.ePointTypeT, ByRef familyNumber As Integer, ByVal savePointLabel As Boolean, _
                                         ByVal withRepaint As Boolean) As Integer
        Static lastSelectedData As Integer
        Static lastSelectedColor As Integer
        Static lastX As Integer
        Static lastY As Integer
        Static lastFamilyNumber As Integer
        Dim pointsInGroup As Integer
        Dim newPoint As Integer

        Dim pointlabel As String = ""
        ' Any runtime error jumps to GotErr and skips the remaining steps. The function then
        ' returns 0, unless the error happened after the result was already assigned.
        On Error GoTo GotErr


        ' groupOpen is True when DataBox reports no unclosed group, which means the point being
        ' saved starts a new group.
        Dim groupOpen As Boolean = Not DataBox.unclosedGroup()
        Dim grouped As Boolean
        ' grouped is True only in dendro or curve mode when a group is already in progress. For
        ' example, the second click of a dendro group gives groupOpen False and grouped True.
        grouped = (CooRparameters.p_dendroCompatible Or CooRparameters.p_curveData) And Not groupOpen


        ' A crack marker is always treated as grouped and gets the label "%gap". Otherwise the
        ' typed label is used only for manual points when the caller asks to save it.
        If crackMarkerMode() Then
            grouped = True
            pointlabel = "%gap"
        ElseIf Not autoplaced And savePointLabel Then
            pointlabel = txtPointLabel.Text
        End If
        ' The label box is cleared after every point, so a typed label applies to one point only.
        txtPointLabel.Text = ""

        ' A new group gets family -1, and a continuing group reuses the family remembered from the
        ' previous call. Crack marker mode always uses family 0.
        Dim newFamily As Integer = CInt(IIf(groupOpen, -1, lastFamilyNumber))
        If currentMode() = frmImgDisplay.modeT.CRACKMARKERMODE Then newFamily = 0
        ' saveData returns the index of the new point and fills pointsInGroup through its ByRef
        ' argument.
        newPoint = DataBox.saveData(x, y, True, pointlabel, autoplaced, pointType, newFamily, pointsInGroup, DataBox.SpecialMode)


        If Not autoplaced Then lblPinG.Text = pointsInGroup.ToString

        ' When grouping is on and the saved point's r field is 1, the family DataBox assigned to
        ' it is remembered. Otherwise the family that was requested is remembered, so the next
        ' point of the group can join it.
        lastFamilyNumber = CInt(IIf(CooRparameters.groupedData And DataBox.p(newPoint).r = 1, DataBox.p(newPoint).familyNumber, newFamily))
        acceptRelDataToSend = newPoint

        ' These Static locals keep the position and colour of the first point of each new group
        ' between calls.
        If groupOpen Then
            lastSelectedData = newPoint
            lastX = x
            lastY = y
            lastSelectedColor = DataBox.p(newPoint).g
        End If
        ' For manual points, the group is exited right after saving when a group was already in
        ' progress or when grouping is off. In dendro mode with grouping on, the first click
        ' therefore starts a group and the next click closes it. Auto-placed points only close the
        ' group and leave groupedData as it is.
        If Not autoplaced Then
            If grouped Or Not CooRparameters.groupedData Then Me.tsBtnGroupExit_Click()
            setSelectCommands()
            ' Data is marked as changed only outside special modes.
            If Not DataBox.SpecialMode() Then enableMenues(frmImgDisplay.enableMenusStatus.changed)
        Else
            DataBox.closeGroup()
        End If
        If withRepaint Then repaint()
        Exit Function
GotErr:
    End Function
    ''' <summary>
    ''' A click in a point-setting mode stores the point: a ring point, a season wood point, or a
    ''' disabled "%gap" crack marker. In a special mode it is a special-use point. The first one
    ''' of the densitometer is its start point, and the second one of the two-point modes runs
    ''' the mode on the area between them.
    ''' </summary>
    Public Overrides Sub addNewData(ByVal x As Integer, ByVal y As Integer, ByVal savePointLabel As Boolean)
        ' Data input mode saves standard points, season wood mode saves season wood points, and
        ' crack marker mode saves disabled points.
        Dim pointType As CooRparameters.ePointTypeT = CooRparameters.ePointTypeT.eSTDPNT
        If currentMode() = frmImgDisplay.modeT.SEASONWOODMODE Then pointType = CooRparameters.ePointTypeT.eSEASONWOODPNT
        If currentMode() = frmImgDisplay.modeT.CRACKMARKERMODE Then pointType = CooRparameters.ePointTypeT.eDISABLEPNT

        acceptRelDataToSend(x, y, False, pointType, -1, savePointLabel, True)

        ' A new ring, season wood or crack point takes its place in the chain (the caller then
        ' finds it again by its coordinates).
        If CooRparameters.p_dendroCompatible And Not DataBox.SpecialMode() Then resortDendroPoints()
        ' The densitometer's start click sets both p1 and p3 to the same position.
        If DataBox.STARTDENSITOMETERMODE() Then
            DataBox.DensitometerPoints.p1 = New Point(x, y)
            DataBox.DensitometerPoints.p3 = DataBox.DensitometerPoints.p1
        ElseIf DataBox.specialPoints = 2 Then
            ' Special modes not listed here take no action on their second point. Both erase modes
            ' share doErasePoints.
            Select Case DataBox.SpecialModeIs
                Case DataBox.specialModeT.eAUTOPLACEMODE
                    autoPlacePoints()
                Case DataBox.specialModeT.eDPICALIBRATIONMODE
                    makeCalibration()
                Case DataBox.specialModeT.eTUNEAUTOPLACE
                    tuneAutoPlacePoints()
                Case DataBox.specialModeT.eERASEMODEALL, DataBox.specialModeT.eERASEMODESEASON
                    doErasePoints()
                Case DataBox.specialModeT.eSETHELPLINEMODE
                    setHelpLineData()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Closes the group in DataBox and, while grouping is on, resets the points-in-group counter
    ''' label to 0.
    ''' </summary>
    Private Sub closeCurrentGroup()
        Dim repainted As Boolean = False
        DataBox.closeGroup()

        'Setting default result group for normal groups

        If CooRparameters.groupedData Then lblPinG.Text = "0"

    End Sub
#Region "Menus of mnuFile"

    Private Sub mnuDisplaySet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisplaySet.Click
        frmDisplaySettings.doSettings()
    End Sub

    Private Sub mnuOpenImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenImg.Click
        Dim erMsg As String = ""
        Dim Cancelled As Boolean = False
        ' With unsaved data changes the image is not opened, and a message tells so, as in
        ' OpenCoordFile.
        If DataBox.changedData Then
            ' The check happens before frmYearsToPith is reset or the dialog is shown, so nothing
            ' changes when the user is refused.
            MsgBox("Your data has changed, either save your data file or close it before trying to open a new file!")
            Exit Sub
        End If

        'Calling the dialog box of open image file
        frmYearsToPith.resetCount()

        ' When the open fails with an empty error text, the message guesses an oversized image;
        ' otherwise it includes the text. A cancelled dialog shows nothing.
        If Not OpenANewImgDialog(erMsg, Cancelled) Then
            Dim msg As String = "Could not open that image."
            If erMsg = "" Then
                msg = msg & " It might be too big!"
            Else
                msg = msg & " Error message was:" & vbCrLf & erMsg
            End If
            If Not Cancelled Then MsgBox(msg)
        End If

    End Sub
    Private Function OpenANewImgDialog(ByRef erMsg As String, ByRef Cancelled As Boolean) As Boolean
        Dim oDialogBox As OpenFileDialog = New OpenFileDialog
        Dim ImageFileName As String = ""
        Dim result As DialogResult
        Dim returnValue As Boolean = False
        ' On an error, returnValue stays False, and the code below the label still disposes the
        ' dialog and restores the cursor.
        On Error GoTo gotErr
        erMsg = ""
        Cancelled = False
        With oDialogBox
            .InitialDirectory = CooRparameters.p_lastImagePath
            ' The filter is one combined entry that lists five image extensions.
            .Filter = ".jpg-files, .gif-files, .bmp-files, *.png-files, *.tif-files|*.jpg;*.gif;*.bmp;*.png;*.tif"
            .FilterIndex = 1
            .Title = "Open image"
            result = oDialogBox.ShowDialog()
        End With
        If result = DialogResult.Cancel Then
            ' Cancelled lets the caller skip its failure message.
            Cancelled = True
        ElseIf result = DialogResult.OK Then
            ImageFileName = oDialogBox.FileName
            returnValue = Me.setupImageFile(ImageFileName, erMsg)
        End If
        'On a succesful "result = " there is no goto-statement
        'So we are treated as an error here and goto gotERR
        'Thus:
gotErr:
        oDialogBox.Dispose()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        OpenANewImgDialog = returnValue
    End Function

    ''' <summary>
    ''' Returns False for an empty name and (through the default value) when closeDown(False)
    ''' refuses. Returns True once openImage succeeds, whatever the DPI dialog answers, and False
    ''' with openImage's erMsg when it fails.
    ''' </summary>
    Public Function setupImageFile(ByVal fileName As String, ByRef erMsg As String) As Boolean
        Dim filnam As String
        If fileName = "" Then
            Return False
        End If

        If Not closeDown(False) Then
            Exit Function
        End If
        filnam = ""
        '--    close all "screens" closed automatically by closedown above
        erMsg = ""
        If openImage(fileName, erMsg) Then
            DataBox.imageDestroyed = False
            ' The data file names are cleared and an empty "Untitled_1.pos" set is loaded, so no
            ' points from the previous image stay attached.
            CooRparameters.dataPOSFilename = ""
            CooRparameters.dataXMLFilename = ""
            repaint()
            readWritePos.loadDataFile("Untitled_1.pos", True, filnam, False)
            setlblFilenames(CooRparameters.imgFilename, "", "", "", "")

            'Setting DPI value from bitmap
            If Not (thisBitmap Is Nothing) AndAlso thisBitmap.HorizontalResolution > 0 Then
                CooRparameters.dpivalue = thisBitmap.HorizontalResolution
            End If
            ' Parameters are saved for this image, and the menus are opened, only when the DPI
            ' setting is accepted.
            If frmDPI.getDPISetting() Then
                If CooRparameters.p_PopCommentsBox Then tsBtnComment_Click()
                CooRparameters.saveParam(fileName)
                enableMenues(frmImgDisplay.enableMenusStatus.open)

                enOrDisableAutoModes(True)
            End If
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns the chosen file name, or "" when the user cancels or an error occurs.
    ''' </summary>
    Public Function getAnotherImageName(ByVal origPath As String, ByVal origImageName As String) As String
        Dim ImageFileName As String = ""
        Dim oDialogBox As OpenFileDialog = New OpenFileDialog
        On Error GoTo gotErr
        With oDialogBox
            .InitialDirectory = origPath
            .Filter = ".jpg-files, .gif-files, .bmp-files, *.png-files, *.tif-files|*.jpg;*.gif;*.bmp;*.png;*.tif"
            .FilterIndex = 1
            .Title = "Open another image file for " & origImageName
            If .ShowDialog() = DialogResult.OK Then
                ImageFileName = .FileName
            End If
        End With
gotErr:
        oDialogBox.Dispose()
        getAnotherImageName = ImageFileName
    End Function

#End Region

#Region "Toolbare setup"

#Region "ZOOM"

    'ZOOM buttons
    Private Sub tsBtnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnZoomIn.Click
        ' The event handler forwards to the parameterless overload, so other code can run the same
        ' action without event arguments.
        tsBtnZoomIn_Click()
        Exit Sub

    End Sub
    Private Sub tsBtnZoomIn_Click()
        ' Painting of panPict is held off while the mode and the command state change, and turned
        ' back on at the end.
        syreniaLib1.disablePanpictpaint()

        ' Zoom-in is a toggle: a second click returns to no mode.
        If currentMode() = frmImgDisplay.modeT.ZOOMINMODE Then
            setMode(frmImgDisplay.modeT.NOMODE)
        Else
            setMode(frmImgDisplay.modeT.ZOOMINMODE)
        End If

        setSelectCommands()
        syreniaLib1.enablePanpictPaint()
    End Sub

    Private Sub tsBtnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnZoomOut.Click
        tsBtnZoomOut_Click()
        Exit Sub

    End Sub
    Private Sub tsBtnZoomOut_Click()
        syreniaLib1.disablePanpictpaint()
        ' Zoom-out acts at once instead of entering a mode.
        zoomOut()

        setSelectCommands()
        syreniaLib1.enablePanpictPaint()
    End Sub

    Private Sub tsBtnFitScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnFitScreen.Click
        syreniaLib1.disablePanpictpaint()

        matchTopanel()

        setSelectCommands()
        syreniaLib1.enablePanpictPaint()
    End Sub

    Private Sub tsBtnActual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnActual.Click

        setXYScale(1)
        setSelectCommands()
        repaint()
    End Sub

#End Region

#Region "_IMAGE HANDTOOL"

    Private Sub tsBtnHandtool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnHandtool.Click
        tsBtnHandtool_Click()
        Exit Sub

    End Sub
    Private Sub tsBtnHandtool_Click()

        ' The hand tool is set, not toggled, so clicking it again keeps hand mode.
        setMode(frmImgDisplay.modeT.HANDMODE)
        setSelectCommands()

    End Sub

#End Region

    Private Sub tsBtnData_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tsBtnData.MouseDown
        ' A right-click switches perpendicular data entry. A left-click toggles data input, and if
        ' that turned data input off, any open dendro group is closed.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            toggleDataModePerpendicular()
            setSelectCommands()
        Else
            tsBtnData_Click()
            If Not dataMode() Then resetOpenDataGroup()
        End If
    End Sub
    Private Sub tsBtnData_Click()
        ' Densitometer modes are cancelled first, because their clicks would otherwise be taken as
        ' densitometer points.
        If DataBox.SpecialModeIs = DataBox.specialModeT.eSTARTDENSITOMETERMODE Or DataBox.SpecialModeIs = DataBox.specialModeT.eDENSITOMETERMODE Then specialModeCancel(True)

        toggleMode(frmImgDisplay.modeT.DATAINPUTMODE)
        setSelectCommands()
    End Sub

#Region "Crack markers"
    Private Sub tsCrackMarker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsCrackMarker.Click
        ' When specialModeCancel reports True, the click ends there. Otherwise an open group is
        ' closed before crack marker mode is toggled.
        If specialModeCancel(True) = True Then
            Exit Sub
        End If
        resetOpenDataGroup()
        tsCrackMarker_Click()


    End Sub

    Private Sub tsCrackMarker_Click()
        toggleMode(frmImgDisplay.modeT.CRACKMARKERMODE)
        setSelectCommands()

    End Sub
#End Region


#Region "HELP LINE Setup"

    Private Sub tsBtn_helP_Line_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtn_helP_Line.Click
        If specialModeCancel(True) = True Then
            Exit Sub
        End If
        resetOpenDataGroup()
        ts_helPline_Click()

    End Sub

    Private Sub ts_helPline_Click()
        helpLineSetup()
    End Sub

#End Region

    ''' <summary>
    ''' The toolbar button and the menu item share this handler.
    ''' </summary>
    Private Sub tsBtn_Densitometer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtn_Densitometer.Click, mnuDensitometer.Click
        tsBtn_Densitometer_Click()
        Exit Sub


    End Sub


    ''' <summary>
    ''' After the cancel check and group reset, the densitometer mode is entered and its trackbars
    ''' are reset.
    ''' </summary>
    Sub tsBtn_Densitometer_Click()
        If specialModeCancel(True) = True Then
            Exit Sub
        End If
        resetOpenDataGroup()
        DensitometerSetup()
        frmDensitometer.resetDensitoMeterTrackbars()


    End Sub

    Private Sub ts_Btn_DistToPith_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Btn_DistToPith.Click
        If specialModeCancel(True) = True Then
            Exit Sub
        End If
        resetOpenDataGroup()
        ts_Btn_DistToPith_Click()
    End Sub
    Private Sub ts_Btn_DistToPith_Click()
        ' At least one group must exist, so there is a point to measure from.
        If Not DataBox.groups > 0 Then
            MsgBox("Error: There is no coordinate point to measure from!", 0, "Measure distance to pith.")
        Else
            frmDistToPith.defineDistanceToPith()
        End If


    End Sub

    Private Sub tsBtnGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnGroup.Click
        If specialModeCancel(True) = True Then
            Exit Sub
        End If
        tsBtnGroup_Click()

    End Sub
    Private Sub tsBtnGroup_Click()
        ' The current group is closed before grouping is flipped, so switching grouping on or off
        ' never leaves a half-built group.
        closeCurrentGroup()
        CooRparameters.groupedData = Not CooRparameters.groupedData
        setSelectCommands()
    End Sub

    Private Sub tsBtnGroupExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnGroupExit.Click
        If specialModeCancel(True) = True Then
            Exit Sub
        End If
        tsBtnGroupExit_Click()

    End Sub
    Private Sub tsBtnGroupExit_Click()
        closeCurrentGroup()

        'close auto group
        If CooRparameters.p_dendroCompatible Or CooRparameters.p_singlePointsMode Then CooRparameters.groupedData = False
        setSelectCommands()
    End Sub

    Private Sub tsBtnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSelect.Click
        
        ' The result of the cancel is ignored here, so a click always ends in select mode.
        Me.specialModeCancel(True)
        Me.tsBtnSelect_Click()

    End Sub
    Sub tsBtnSelect_Click()
        resetOpenDataGroup()
        setMode(frmImgDisplay.modeT.SELECTMODE)
        setSelectCommands()

    End Sub
    Private Sub tsBtnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnReplace.Click
        Me.tsBtnReplace_Click()
    End Sub
    Sub tsBtnReplace_Click()
        ' Replace can be toggled when replace mode is already active or when the selected point is
        ' visible. A selected but hidden point gets a message, and with no selection nothing
        ' happens.
        If currentMode() = frmImgDisplay.modeT.REPLACEMODE Or selectedDataVisible Then
            specialModeCancel(True)
            toggleMode(frmImgDisplay.modeT.REPLACEMODE)
            setSelectCommands()
        ElseIf selectedData > 0 Then
            MsgBox("Cannot replace when selected point is not visible!")
        End If
    End Sub
    Private Sub tsBtnKill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnKill.Click
        'tsBtnKill
        If specialModeCancel(True) = True Then
            Exit Sub
        End If
        tsBtnKill_Click()


    End Sub
    Private Sub tsBtnKill_Click()
        ' With nothing selected there is nothing to delete. The group is closed before the
        ' visibility check, and painting is turned back on at both exits.
        If selectedData <= 0 Then
            Exit Sub
        End If
        syreniaLib1.disablePanpictpaint()

        closeCurrentGroup()
        
        If Not selectedDataVisible() Then
            MsgBox("Cannot delete the selected point when it is not visible!")
            syreniaLib1.enablePanpictPaint()
            Exit Sub
        End If

        'Delete point!
        DataBox.deletePoint(selectedData, True)
        ' The deleted point's index is dropped, so later commands see no selection.
        selectedData = 0
        txtPointLabel.Text = ""
        enableMenues(frmImgDisplay.enableMenusStatus.changed)
        syreniaLib1.enablePanpictPaint()

    End Sub

    Private Sub tsBtnDisable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnDisable.Click
        If specialModeCancel(True) = True Then
            Exit Sub
        End If
        resetOpenDataGroup()
        ' The current disabled state is inverted, so the button switches the selected point
        ' between disabled and enabled.
        If selectedData > 0 Then DataBox.disablePoint(selectedData, Not DataBox.isDisabled(selectedData), True, True)
        enableMenues(frmImgDisplay.enableMenusStatus.changed)
        repaint()
    End Sub

    Private Sub tsBtnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnStart.Click
        If specialModeCancel(True) = True Then
            Exit Sub
        End If
        resetOpenDataGroup()
        ' The selected point becomes the start point of the chain, which auto placement requires.
        If selectedData > 0 Then DataBox.setStartPoint(selectedData)
        enableMenues(frmImgDisplay.enableMenusStatus.changed)
        repaint()
    End Sub

#Region "Season wood"

    Private Sub tsBtnSeasonWood_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSeasonWood.Click
        If specialModeCancel(True) = True Then
            Exit Sub
        End If
        resetOpenDataGroup()
        tsBtnSeasonWood_Click()


    End Sub

    Private Sub tsBtnSeasonWood_Click()
        toggleMode(frmImgDisplay.modeT.SEASONWOODMODE)
        setSelectCommands()

    End Sub

#End Region

    Private Sub tsBtnComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnComment.Click
        ' The comment dialog opens whatever specialModeCancel returns.
        Me.specialModeCancel(True)
        Me.resetOpenDataGroup()
        Me.tsBtnComment_Click()
        Exit Sub


    End Sub

    Private Sub tsBtnComment_Click()
        ' Data is marked as changed only when the header edit dialog reports an edit.
        If frmEditMemberProperties.editFileProperties(DataBox.decHeader) = True Then
            DataBox.changedData = True
            enableMenues(frmImgDisplay.enableMenusStatus.changed)
        End If
    End Sub

    Private Sub tsBtnAutoPlace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnAutoPlace.Click
        If Me.specialModeCancel(True) = True Then
            Exit Sub
        End If
        Me.resetOpenDataGroup()
        Me.tsBtnAutoPlace_Click()
        Exit Sub

    End Sub
    Private Sub tsBtnAutoPlace_Click()
        ' A start point of 0 means none has been set, so auto placement cannot begin.
        If DataBox.startPoint = 0 Then
            MsgBox("Please, first set the starting point of your point chain!")
            Exit Sub
        End If

        Dim msg As String = "Auto placement of tree ring points." & vbCrLf & vbCrLf & _
            "Please set your two enclosing points!" & vbCrLf & _
            "The first point should be set farthest out from the centre of the stem." & vbCrLf & _
            "The second point should be set more near to the centre."
        ' The button is a toggle. Outside a special mode, after the user confirms, it enters auto
        ' placement and switches data input on if needed. Inside any special mode, it ends that
        ' mode.
        If Not DataBox.SpecialMode Then
            If frmMsg.Box(msg, CooRparameters.pNameT.eNOMSGAUTODATE, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                Exit Sub
            Else

                specialModeSetup(DataBox.specialModeT.eAUTOPLACEMODE)
                If Not dataMode() Then Me.tsBtnData_Click()

            End If
        Else
            specialModeTerminate()
            repaint()
        End If

    End Sub
#Region "Setup help line"
    Private Sub helpLineSetup()
        ' helpLineActive is cleared before the mode toggle, and the group is closed before the
        ' special mode starts, so the two help-line clicks are not added to a data group.
        DataBox.helpLineActive = False
        toggleMode(frmImgDisplay.modeT.HELPLINEMODE)
        setSelectCommands()

        closeCurrentGroup()
        specialModeSetup(DataBox.specialModeT.eSETHELPLINEMODE)

    End Sub

#End Region
    Public Sub distToPith_Setup()

        ' Follows the same order as the help line: toggle the mode, refresh the commands, close
        ' the group, then enter the special mode.
        toggleMode(frmImgDisplay.modeT.DISTTOPITHMODE)
        setSelectCommands()

        closeCurrentGroup()
        specialModeSetup(DataBox.specialModeT.eSETDISTTOPITHMODE)
    End Sub

    Private Sub DensitometerSetup()
        ' The first click after this is stored by addNewData as densitometer point p1. The
        ' window's old data is cleared after it is shown.
        closeCurrentGroup()


        toggleMode(frmImgDisplay.modeT.STARTDENSITOMETERMODE)
        specialModeSetup(DataBox.specialModeT.eSTARTDENSITOMETERMODE)

        setSelectCommands()
        frmDensitometer.showDensitometer()
        frmDensitometer.clearOldData()

    End Sub


#End Region


End Class
