' Gives the main form its calibration and colour intensity (CI) menu handlers, plus helpers for
' .pos file lookup, save dialogs, image saving and project and help items. CI parameter files go
' through save and open dialogs to writeCIParameters and readCIParameters, and CIDataFilename
' carries the last name between the two. IT8 target reading runs in a fixed order: calibration
' off, old points and curve emptied, target data read, spot rectangles set up, calibration points
' written, curve shown. Image transformation reads per-channel lookups from
' calibrationLookup._calibrationHolder. The handlers share flags such as p_CI_CalibrationEnable,
' p_remindMeAboutCalibration, dataPOSFilename and the DataBox state.
Imports Microsoft.Win32
Imports CooRecorder94TRIAL.mainly98
Imports WindowsControlLibrarySyrenia1.syrenia

Partial Public Class frmMain
    Inherits frmImgDisplay

    ''' <summary>
    ''' Resolves fName to an existing file. An existing path is returned at once. A name with a
    ''' drive letter that doesn't exist is an error. Otherwise fName &amp; ".pos" is searched for
    ''' under p_projectPosPath, and byLookup tells the caller the name came from that search.
    ''' </summary>
    Private Function lookupFullNameOrAliasFile(ByVal fName As String, ByRef byLookup As Boolean, ByRef fullName As String, ByVal asRef As Boolean, ByRef errMsg As String) As Boolean
        'This returns false if file not found or if there is some other error.
        'Input: can be a full POSfilename or just an alias file without name extension and maybe without any underlines.
        'If found then fullname holds the real name, otherwise it is set to "".
        lookupFullNameOrAliasFile = False
        ' The ByRef outputs are cleared first, so every early False return leaves byLookup False
        ' and fullName and errMsg empty, unless the search sets errMsg.
        byLookup = False
        fullName = ""
        errMsg = ""
        Dim ext As String = ""
        Dim aliasName As String = ""
        Dim filename As String = ""
        ' aliasName is the piece of fName that the "_C" fallback below trims and retries.
        Mathlib.takeFileNameIntoPieces(fName, ext, aliasName, filename)
        If lookfile(fName) Then
            fullName = fName
            Return True
        End If
        ' A second character of ":" means a drive-qualified path such as "D:\x.pos". Since it was
        ' not found, it is not searched for in the project tree.
        If Mid(fName, 2, 1) = ":" Then
            MsgBox("Cannot find a file like " & fName)
            Return False
        End If
        If p_projectPosPath = "" Then
            MsgBox("There is no .Pos files directory tree specified." _
                   + vbCrLf + "Please set up your project .pos path!")
            Return False
        End If

        Dim answer As Boolean
        Dim arrFiles As String()
        ' The loop leaves only when a match is found or it returns. Each pass without a match
        ' drops a trailing "_C" and tries again. For example, "AB12_C" fails, then "AB12" is
        ' tried. A name ending "_C_C" is trimmed twice.
        While True
            answer = False
            arrFiles = directoryGetFilesSyrenia(p_projectPosPath, fName + ".pos", answer, errMsg)
            ' A search error ends the lookup with errMsg passed back to the caller and no message
            ' box.
            If errMsg <> "" Then
                Return False
            End If
            If arrFiles.Length <> 0 Then Exit While
            If aliasName.EndsWith("_C") Then
                fName = Mid(aliasName, 1, aliasName.Length - 2)
                aliasName = fName
                Continue While
            End If
            MsgBox("Cannot find a file like " + fName + ".pos in your current project .pos path!", MsgBoxStyle.OkOnly, IIf(asRef, "Looking up your REFERENCE:", "Looking for a .pos file to show").ToString)
            Return False
        End While
        ' With several matches, the first one the search returned is opened and the user is only
        ' warned.
        If arrFiles.Length > 1 Then MsgBox("Warning: There are " + arrFiles.Length.ToString + " .pos files with the name " + fName + vbCrLf + "Opening one of them...")
        byLookup = True
        fullName = arrFiles(0)
        Return True
    End Function

    ''' <summary>
    ''' Scrolling either bar re-centres the view through doCenterRequest(False).
    ''' </summary>
    Private Sub topHScroll_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles topHScroll.Scroll
        doCenterRequest(False)
    End Sub

    Private Sub TopVScroll_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles TopVScroll.Scroll
        doCenterRequest(False)
    End Sub

    ''' <summary>
    ''' onPaneScroll runs before the re-centre, so the centring uses the pane state the check box
    ''' just changed.
    ''' </summary>
    Private Sub chkTopScroll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTopScroll.CheckedChanged
        onPaneScroll()
        doCenterRequest(False)
    End Sub

    Private Sub txtVerticalLinesDist_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVerticalLinesDist.KeyDown
    End Sub

    'this is in frmSetupBlue
    Private Sub mnuBlueChannelSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBlueChannelSettings.Click
        frmSetupBlue.doSettings()
    End Sub
    Private Sub mnuChangeNumberOfColorIntensityCICollectors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeNumberOfColorIntensityCICollectors.Click
        frmColorExtraSet.changeNumberOfCICollectors()
    End Sub

    Private Sub mnuRemindMeAboutCalibration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemindMeAboutCalibration.Click
        ' Toggles the reminder, saves it as "T" or "F" under eREMINDMEABOUTCALIBRATION, then syncs
        ' the menu check so the menu always matches the flag.
        p_remindMeAboutCalibration = Not p_remindMeAboutCalibration
        setParameter(pNameT.eREMINDMEABOUTCALIBRATION, CType(IIf(p_remindMeAboutCalibration, "T", "F"), String), True)
        setCheckOfRemindMeAboutCalibration()
    End Sub
    Public Sub setCheckOfRemindMeAboutCalibration()
        mnuRemindMeAboutCalibration.Checked = p_remindMeAboutCalibration
    End Sub
    '-------
    Public Function cancelBecauseOfNoCalibration() As Boolean
        'this makes sense if you are about to CHANGE your data: they should then be calibrated!
        cancelBecauseOfNoCalibration = False
        ' Returns True only when the reminder is on, no colour has active calibration and the user
        ' picks Cancel. Every other path returns False, so the caller goes ahead.
        If p_remindMeAboutCalibration Then
            If Not calibrationLookup._calibrationHolder.calibrationActiveForSomeColor() Then
                If MsgBox("There is no calibration turned on!", MsgBoxStyle.OkCancel, "No calibration yet! Continue anyhow?") = MsgBoxResult.Cancel Then Return True
            End If
        End If
    End Function
    '-------------------
    Private Sub mnuSaveCurrentCICollectorsInAFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveCurrentCICollectorsInAFile.Click
        doSaveCurrentCIData()
    End Sub
    Private Sub mnuLoadOldCICollectorsFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadOldCICollectorsFromFile.Click
        ' The blue channel settings dialog opens only after a CI file was read without an error.
        If doOpenCIDataFile() Then frmSetupBlue.doSettings()
    End Sub
    Public Function doSaveCurrentCIData() As Boolean
        ' Any runtime error, and also a cancelled dialog, lands at L1. There a non-empty
        ' Err.Description is shown and the dialog is disposed.
        On Error GoTo L1
        Dim myOpenF As New System.Windows.Forms.SaveFileDialog
        Dim answer As String
        Dim ext As String
        Dim changed As Boolean
        Dim fpath As String, filo As String
        doSaveCurrentCIData = False
        With myOpenF
            .Filter = "All Files (*.*)|*.*|CI parameters (*.CItxt)|*.CItxt"
            .FilterIndex = 2
            .Title = "Save CI parameters to a file..."
        End With
        fpath = ""
        filo = ""
        ext = ""
        ' Reopens the dialog until the chosen name has the .CItxt extension in any letter case. A
        ' wrong extension is replaced, and the next dialog is pre-filled with the corrected name,
        ' e.g. "run.txt" becomes "run.CItxt".
        While True
            myOpenF.FileName = CIDataFilename
            If myOpenF.ShowDialog <> DialogResult.OK Then GoTo L1

            If Not myOpenF.FileName = "" Then
                CIDataFilename = myOpenF.FileName

                changed = takeFileNameIntoPieces(CIDataFilename, fpath, filo, ext)
                If UCase(ext) <> ".CITXT" Then
                    MsgBox("The file name extension has to be ""." & "CItxt""")
                    CIDataFilename = fpath & filo & ".CItxt"
                Else
                    Exit While
                End If
            Else
                GoTo L1
            End If
        End While
        ' The loop accepts the extension in any case, but this check is case-sensitive. A name
        ' ending ".citxt" is therefore rewritten to ".CItxt" before writing.
        If ext <> ".CItxt" Then changed = True : CIDataFilename = fpath & filo & ".CItxt"
        If writeCIParameters(CIDataFilename) Then
            MsgBox("CI parameters written to " & CIDataFilename)
            doSaveCurrentCIData = True
        Else
            MsgBox("Could not write to that file!")
        End If
' A cancel reaches here with no error set, so only the dispose runs and CIDataFilename keeps the
' name last shown.
L1:     If Err.Description <> "" Then
            MsgBox(Err.Description)
            CIDataFilename = ""
        End If
        If Not myOpenF Is Nothing Then
            myOpenF.Dispose()
            myOpenF = Nothing
        End If

    End Function
    Private Function doOpenCIDataFile() As Boolean
        Dim answer As String
        Dim anEncoding As System.Text.Encoding = Nothing
        Dim myOpenF As New System.Windows.Forms.OpenFileDialog
        Dim header As String = ""
        Dim detectEncoding As Boolean
        doOpenCIDataFile = False
        ' If readCIParameters raises an error, control jumps to L0 before the True assignment, so
        ' the function returns False.
        On Error GoTo L0
        header = ""
        detectEncoding = False
        With myOpenF
            .FileName = CIDataFilename
            .Filter = "All Files (*.*)|*.*|CI parameters (*.CItxt)|*.CItxt"
            .FilterIndex = 2
            .Title = "Open a CI parameters file"
        End With
        If myOpenF.ShowDialog = DialogResult.OK Then
            If myOpenF.FileName <> "" Then
                CIDataFilename = myOpenF.FileName
                ' The file name is kept in two places: as the default for the next dialog, and as
                ' the file the CI parameters were last loaded from.
                p_CIParametersLastUpdatedFromfile = myOpenF.FileName
                readCIParameters(myOpenF.FileName)
                doOpenCIDataFile = True
            End If
        End If
L0:     If Err.Description <> "" Then MsgBox(Err.Description)
        myOpenF.Dispose()
    End Function
    '-----------------------------------
    Private Function getFilenameForSave(ByVal exampleFilename As String, ByVal filter As String, ByVal filterIndex As Integer, ByVal requiresChange As Boolean, Optional ByVal header As String = "") As String
        On Error GoTo L0
        ' With requiresChange True and no data groups, "" is returned before any dialog is made.
        ' Every call in this file passes False.
        If requiresChange Then If DataBox.groups = 0 Then MsgBox("No data to save yet!") : Return ""
        getFilenameForSave = ""
        Dim mysavF As New System.Windows.Forms.SaveFileDialog
        Dim cDirFilename As String = ""

        mysavF.FileName = exampleFilename
        mysavF.Filter = filter
        mysavF.FilterIndex = filterIndex
        If header <> "" Then mysavF.Title = header
        ' A cancelled dialog leaves cDirFilename empty, so callers get "" for cancel, for no data
        ' and for errors alike.
        If mysavF.ShowDialog() = DialogResult.OK Then
            cDirFilename = mysavF.FileName
        End If
L0:     getFilenameForSave = cDirFilename
        If Not mysavF Is Nothing Then
            mysavF.Dispose()
            mysavF = Nothing
        End If
    End Function
    Public Function getImageFilenameForSave(ByVal filename As String) As String
        ' Suggests the given name with the jpg filter (index 2) preselected.
        Return getFilenameForSave(filename, "All Files (*.*)|*.*|jpg Files (*.jpg)|*.jpg", 2, False)
    End Function
    Public Function getCalibrationPointsFilenameForSave(ByRef answer As MsgBoxResult, Optional ByVal extraQuest As String = "") As String
        Dim filename As String = ""
        ' The suggested name is built from the open .pos file. For example, name part "S12" with
        ' extraQuest "B_" gives fpath & "CALIBPOINTS_B_S12.txt". With no open file the dialog
        ' starts empty.
        If dataPOSFilename <> "" Then
            Dim fpath As String, filo As String, ext As String
            filo = ""
            fpath = ""
            ext = ""
            takeFileNameIntoPieces(dataPOSFilename, fpath, filo, ext)
            filename = fpath & "CALIBPOINTS_" & extraQuest & filo & ".txt"
        End If
        Dim filter As String = "All Files (*.*)|*.*|Text Files (*.txt)|*.txt"
        Return getFilenameForSave(filename, filter, 2, False, "Save your calibration points file!")
    End Function
    Public Function getCalibrationCurveFilenameForSave(ByVal exampleName As String, Optional ByVal header As String = "Save calibration curve as") As String
        Dim filter As String = "All Files (*.*)|*.*|Text Files (*.txt)|*.txt"
        Return getFilenameForSave(exampleName, filter, 2, False, header)
    End Function
    '----
    Private Sub mnuShowCalibrationCurve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowCalibrationCurve.Click
        frmColorCalibration.displayColorCalibration(False)
    End Sub
    Private Sub mnuShortHelpForCalibrationProcedure_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ans As MsgBoxResult
        Dim helpText As String
        Dim mess As String = "About (blue) color calibration to make scanner data equivalent"
        Dim message As String = vbCrLf & vbCrLf & "To close and then copy this information to the clipboard, click YES!"
        helpText = "1. Use e.g. ""Set up collectors for full CI calibration"" to set up latewood and earlywood CI collectors" & vbCrLf _
            & "   for those colors you want to calibrate." & vbCrLf _
            & "2. With your reference image (from another properly calibrated scanner) first measured as a .pos file" & vbCrLf _
            & "3. generate CI data for that reference. Then" & vbCrLf _
            & "4. ""Save CI data as a reference for calibration""," & vbCrLf & vbCrLf _
            & "5. Then set that .pos file as your reference (""File/Make curent (saved) sample your reference"")" & vbCrLf _
            & "6. Then have your image from the scanner to be calibrated measured as a .pos file." & vbCrLf _
            & "    (See that it synchronizes properly to the reference!)" & vbCrLf _
            & "7. Generate CI data for that .pos file and" & vbCrLf _
            & "8. finally ""Add CI sample data to make calibration points"" and save those points in a file." & vbCrLf _
            & "   (You might repeat step 2-8 for a second reference sample to get still another file with calibration points.)" & vbCrLf & vbCrLf _
            & "9. Use ""Load calibration point file(s) to make calibration CURVE"" and save that curve with the Save button under the curve diagram!"
        ' Yes closes the box and copies the title plus the help text to the clipboard. No and
        ' Cancel just close it.
        ans = MsgBox(helpText & message, MsgBoxStyle.YesNoCancel, mess)
        If ans = MsgBoxResult.Yes Then
            My.Computer.Clipboard.SetText(mess & vbCrLf & vbCrLf & helpText)
            MsgBox("The help text has been copied to the clipboard." & vbCrLf & "You can retrieve it by pasting it into your text editor (e.g. Ctrl-V in Notepad)!")
        End If
    End Sub

    Public Sub setupForUndocumentedFeatures()
        ' mnuSaveAswidFileForDebug is shown only while p_showAllFeatures is on.
        mnuSaveAswidFileForDebug.Visible = p_showAllFeatures
    End Sub

    Private Sub OpenSRGBLinearRGBCalculatorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenSRGBLinearRGBCalculatorToolStripMenuItem.Click
        frmColorCalc.showCalculator()
    End Sub

    Private Sub TryRetrieveSettingsFromAnOldCooRecorderVersionParameterFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TryRetrieveSettingsFromAnOldCooRecorderVersionParameterFileToolStripMenuItem.Click
        readParameters(True)
    End Sub

    Private Sub mnuReadWhole_IT8CalibrationTargetAndData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadIT8CalibrationFile.Click
        ' Without a loaded image this only explains the needed setup: four corner points and the
        ' target's data file.
        If Not imageLoaded Then MsgBox("For this you need a scan of your calibration target with a ""dendro point"" in the top left and bottom right corners" & vbCrLf _
               + "of the color pattern area and of the gray scale area, i.e. a total of four points." & vbCrLf _
               + "Your file should be defined as ""Raw data, normal is 1 point per group""" & vbCrLf _
               + "Then you also need the data file for that calibration target, i.e. the file specifying the color values for each color square." & vbCrLf _
               + "Please open the .pos file (with its four corner points) containing your" _
                + " IT8 calibration target file  and then try again!", MsgBoxStyle.OkOnly, "CI calibration of your scanning procedure") : Exit Sub
        ' Calibration is turned off and old points and curve are emptied before reading. A failed
        ' step below therefore leaves calibration off with no points, not the previous
        ' calibration.
        p_CI_CalibrationEnable = False
        frmColorCalibration.emptyCalibrationPointsAndCurve()
        spotRectangle.setupSpotRectangleInfo()
        myIT8TargetReader = New IT8TargetReader()
        If Not myIT8TargetReader.findAndReadTargetData() Then Exit Sub
        Dim ok As Boolean = False
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' The full target uses the same area values (0, 11, 1, 22) that the partial-read handler
        ' starts with as defaults. The wait cursor covers only this spot set-up.
        ok = myIT8TargetReader.setupSpotRectanglesForTargetImage(True, 0, 11, 1, 22)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        If Not ok Then Exit Sub
        If Not myIT8TargetReader.writeCalibrationPointsOfTarget_asRGB(True, 0, 11, 1, 22) Then Exit Sub
        frmColorCalibration.displayColorCalibration(False)
    End Sub
    Private Sub mnuReadPartof_IT8CalibrationTargetAndData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadPartof_IT8CalibrationTargetAndData.Click
        If Not imageLoaded Then MsgBox("No image loaded!") : Exit Sub
        Dim ok As Boolean
        ' Defaults for the area dialog, which can change them before they reach the spot set-up
        ' and the point writing.
        Dim xb As Integer = 0, ye As Integer = 11, xe As Integer = 1, yb As Integer = 22
        p_CI_CalibrationEnable = False
        frmColorCalibration.emptyCalibrationPointsAndCurve()
        spotRectangle.setupSpotRectangleInfo()
        myIT8TargetReader = New IT8TargetReader()
        If Not myIT8TargetReader.findAndReadTargetData() Then Exit Sub
        If Not frmGetIT8Area.getIT8AreaParameters(xb, ye, xe, yb) Then Exit Sub
        If Not myIT8TargetReader.setupSpotRectanglesForTargetImage(False, xb, ye, xe, yb) Then Exit Sub
        If Not myIT8TargetReader.writeCalibrationPointsOfTarget_asRGB(False, xb, ye, xe, yb) Then Exit Sub
        frmColorCalibration.displayColorCalibration(False)
    End Sub

    Private Sub mnuTransformImageByCalibration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransformImageByCalibration.Click
        On Error GoTo L0
        ' Runs only with colour correction active and a bitmap present. The bitmap is changed in
        ' place.
        If Not calibrationLookup._calibrationHolder.colorCorrectionActive Or thisBitmap Is Nothing Then MsgBox("There is no COLOR calibration in use!") : Exit Sub
        Dim Bmap As System.Drawing.Bitmap = thisBitmap
        Const oneValueOnly As Short = 0
        Dim cursorPos As Drawing.Point
        Dim pict16 As Boolean = False
        Dim mBmap As System.Drawing.Bitmap
        Dim errMsg, extraLORemark As String
        Dim x, mi, mm, Xmax, Ymax As Integer
        Dim a As Byte
        Dim equiv(0 To 2)() As Integer
        extraLORemark = ""
        Xmax = Bmap.Width - 1
        Ymax = Bmap.Height - 1
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        If Ymax > 10 Then
            With ProgressBar1
                .Maximum = Ymax
                .Top = CInt(panPict.Top + panPict.Height / 3)
                .Left = CInt(panPict.Left + (panPict.Width - .Width) / 2)
                .Visible = True
            End With
        End If
        ' Builds one 256-entry table per channel once, so each pixel needs three array reads
        ' instead of three calibration lookups. Channels 0, 1 and 2 are applied to red, green and
        ' blue below.
        ReDim equiv(0 To 2), equiv(0)(0 To 255), equiv(1)(0 To 255), equiv(2)(0 To 255)
        For x = 0 To 255
            a = CByte(x)
            equiv(0)(a) = calibrationLookup._calibrationHolder.lookupColorCalibration(0, a)
            equiv(1)(a) = calibrationLookup._calibrationHolder.lookupColorCalibration(1, a)
            equiv(2)(a) = calibrationLookup._calibrationHolder.lookupColorCalibration(2, a)
        Next x

        'CURSOR CAN BE cancelled. It is turned on and off in this procedure:
        mnuCancelTurnON("Cancel image calibration")
        Dim colorBef As drawing.color
        Dim colorAft As drawing.color
        Dim blueBef As Integer, redBef As Integer, greenBef As Integer, blueAft As Integer, redAft As Integer, greenAft As Integer
        Dim xCoo As Integer, yCoo As Integer
        Dim wasCancelled As Boolean = False
        ' Maps every pixel through its channel's table. For example, red 100 becomes
        ' equiv(0)(100). Color.FromArgb with three values makes every pixel opaque. A table value
        ' outside 0 to 255 makes FromArgb fail, and control goes to L0.
        For yCoo = 0 To Ymax
            For xCoo = 0 To Xmax

                colorBef = Bmap.GetPixel(xCoo, yCoo)
                redBef = colorBef.R
                greenBef = colorBef.G
                blueBef = colorBef.B
                redAft = equiv(0)(CByte(redBef))
                greenAft = equiv(1)(CByte(greenBef))
                blueAft = equiv(2)(CByte(blueBef))
                colorAft = Drawing.Color.FromArgb(redAft, greenAft, blueAft)
                Bmap.SetPixel(xCoo, yCoo, colorAft)
            Next xCoo
            ' Marked after each row, so a cancel or error part-way still counts the image as
            ' changed and leads to the reload below.
            DataBox.imageDestroyed = True
            ProgressBar1.Value = yCoo
            syrenia_DoEvents(0)
            ' Cancel is polled once per row after DoEvents lets the Cancel menu item be clicked,
            ' so a row is always finished.
            If operationCancelled() Then wasCancelled = True : Exit For
        Next yCoo

        mnuCancelTurnOFF()
        ProgressBar1.Visible = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Dim dummy As New Rectangle
        ' Redraws the image so the user sees the transformed (or partly transformed) pixels before
        ' the save prompt.
        syreniaDrawImage(True, Nothing, Nothing, dummy, dummy, GraphicsUnit.World)
        If Not wasCancelled AndAlso MsgBox("Do you want to save this image?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then mnuSaveCurrentImage_Click()
        ' While the flag is still set, the original image is reloaded, so the calibrated pixels
        ' are kept only by saving at the prompt.
        If DataBox.imageDestroyed Then
            MsgBox("CooRecorder will now reload the original image!")
            reloadDestroyedImage()
        End If
        Exit Sub
' Error path: shows the error number and text, undoes the cancel menu, progress bar and cursor,
' and reloads the original if pixels were already changed.
L0:     errMsg = "Could not transform that image!"
        If Err.Description <> "" Then
            errMsg = errMsg & vbCrLf & "Error code: " & Err.Number.ToString & " " & Err.Description
        End If
        MsgBox(errMsg)
        mnuCancelTurnOFF()
        ProgressBar1.Visible = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        If DataBox.imageDestroyed Then
            MsgBox("CooRecorder will now reload the original image!")
            reloadDestroyedImage()
        End If
    End Sub

    Private Sub mnuSaveCurrentImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveCurrentImage.Click
        ' The event handler and the save prompt after the transformation share this parameterless
        ' overload.
        mnuSaveCurrentImage_Click()
    End Sub
    Private Sub mnuSaveCurrentImage_Click()
        If thisBitmap Is Nothing Then MsgBox("No image!") : Exit Sub
        Dim writeMap As Boolean = True
        Dim filename As String, fpath As String
        Dim filo As String = ""
        Dim ext As String = ""
        filename = ""
        fpath = ""
        ' Suggests the image's own name with "_NEW" before the extension, e.g. "oak.jpg" becomes
        ' "oak_NEW.jpg", in the same place.
        If imgFilename <> "" Then
            takeFileNameIntoPieces(imgFilename, fpath, filo, ext)
            filename = fpath & filo & "_NEW" & ext
        End If
        filename = getImageFilenameForSave(filename)
        If filename <> "" Then
            'cancel if filename not given (from cancel in saveAs-dialog
            thisBitmap.Save(filename)
            MsgBox("Current image saved in " & filename)
        End If
    End Sub
    Public Sub turnCalibrationON_OFF(ByVal calibrationON As Boolean)
        ' Sets the flag, refreshes the shown calibration file name, then invalidates panPict so
        ' the image repaints with calibration on or off.
        p_CI_CalibrationEnable = calibrationON
        calibrationLookup.updateShownCalibrationFilename()
        panPict.Invalidate()
    End Sub

    ''' <summary>
    ''' Both help menu items open the same help page. A failure to start the browser is caught and
    ''' reported.
    ''' </summary>
    Private Sub OpenSyreniaWebHelpInNewBrowserWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenSyreniaHelp.Click, mnuOpenCybisHelp.Click
        On Error GoTo OpenErr
        openHelp("http://help.example/dendro/helpcoorecorder7")
        Return
OpenErr:
        MsgBox("Could not start your browser" & vbCrLf & Err.Description)

    End Sub
    '-----
    Private Sub mnuOpenProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenProject.Click
        frmProjects.openProject()
    End Sub
    Private Sub mnuAlwaysShowProjectDirectorySettingsOnStartup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlwaysShowProjectDirectorySettingsOnStartup.Click
        ' Toggles the flag, syncs the menu check, and saves it as "T" or "F".
        p_alwaysShowProjectSettings = Not p_alwaysShowProjectSettings
        mnuAlwaysShowProjectDirectorySettingsOnStartup.Checked = p_alwaysShowProjectSettings
        setParameter(pNameT.eALWAYSSHOWPROJECTSETTINGS, IIf(p_alwaysShowProjectSettings, "T", "F").ToString, True)
    End Sub
    Private Sub mnuCloseAndDELETECoordinateFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloseAndDELETECoordinateFile.Click
        ' Name and existence are taken before closing, so the delete targets the file that was
        ' open when the menu was used.
        Dim filename As String = dataPOSFilename
        Dim isFile As Boolean = lookfile(filename)
        closeCurrentGroup()
        ' Deletion needs a successful close, an existing file and an explicit OK. A refused close
        ' leaves the file alone.
        If closeDown(True) Then
            If isFile AndAlso MsgBoxResult.Ok = MsgBox("Do you REALLY want to DELETE the file" & vbCrLf & filename & "?", MsgBoxStyle.OkCancel, "DELETE .pos file?") Then
                System.IO.File.Delete(filename)
                MsgBox(filename & vbCrLf & "has been deleted!")
            End If
        End If
        ' Menus are reset from the changed-data state whether or not anything was deleted.
        If DataBox.changedData Then
            enableMenues(frmImgDisplay.enableMenusStatus.changed)
        Else
            enableMenues(frmImgDisplay.enableMenusStatus.closed)
        End If
        ' Refreshes the project view when that form is loaded, so a deleted file drops out of it.
        If frmProjects.IAmLoaded Then frmProjectOpen()
    End Sub
    '----------------
    '-----------------------------
    Private Class _CDendroCommunication
        Inherits twinCommunication
        ''' <summary>
        ''' Adapter for twinCommunication that links the base class to this form's stored executable
        ''' name, open .pos file name and changed-data flag.
        ''' </summary>
        Public Sub New(ByVal _prgId1 As String, ByVal _prgId2 As String, ByVal _BS As BuildPostString)
            MyBase.New(_prgId1, _prgId2, _BS)
        End Sub
        Public Overrides Sub save_TwinProgramExeFileName(ByVal filename As String)
            ' Stores the chosen executable in the form field, saves it under eCDENDROEXEFILE, and
            ' tells the user it can be changed later.
            My.Forms.frmMain.p_CDendroExeFileName = filename
            setParameter(pNameT.eCDENDROEXEFILE, My.Forms.frmMain.p_CDendroExeFileName, True)
            MsgBox("Ok! From now on " & My.Forms.frmMain.p_CDendroExeFileName & vbCrLf & " will be used when you click the CDendro icon in CooRecorder!" & vbCrLf & vbCrLf & "You can change this selection if you right-click on the CDendro icon!")
        End Sub
        Public Overrides Function get_TwinProgramExeFileName() As String
            Return My.Forms.frmMain.p_CDendroExeFileName
        End Function
        Public Overrides Function currentPOSFilename() As String
            Return dataPOSFilename
        End Function
        ''' <summary>
        ''' Reports unsaved changes to the open .pos data from DataBox.changedData.
        ''' </summary>
        Public Overrides Function changedDataWithinACurrentPosfile() As Boolean
            Return DataBox.changedData
        End Function
    End Class
End Class
