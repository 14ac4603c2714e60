' Manages the main form's file work: opening coordinate files (.pos or XML) with their images,
' saving, save-as, save-and-reload and reload, and the menu states and red Cancel command used by
' special modes. Opening runs through OpenCoordFile into openPosFile, which calls closeDown, loads
' the data with loadDataFile or xmlReader, lets updateImageAndStatus load or keep the image and
' set the labels, and finally calls enableMenues. Saving goes through saveCurrentFile or doSaveAs,
' which builds a suggested name from the pos, image or XML file name before coordSave writes it.
' The methods share dataPOSFilename, dataXMLFilename, imgFilename, imageDestroyed,
' DataBox.changedData and the _operationCancelled flag.
Imports CooRecorder94TRIAL.DataBox
Imports CooRecorder94TRIAL.CooRparameters
Imports SyreniaWindowsLib1
Imports CooRecorder94TRIAL.ReadWritePos
Imports System.IO
Imports CooRecorder94TRIAL.CalibTime
Imports CooRecorder94TRIAL.MathLib
Imports CooRecorder94TRIAL.CorrMathUpd
Imports CooRecorder94TRIAL.MainModule

Partial Public Class frmMain : Inherits frmImgDisplay


    ''' <summary>
    ''' Starts a special mode. If specialModeCancel(True) returns True, it returns False and changes
    ''' nothing; otherwise it stores the mode data, disables the auto-mode commands and shows the
    ''' Cancel menu. It returns True once the mode is set up.
    ''' </summary>
    Private Function specialModeSetup(ByRef specialSelect As specialModeT) As Boolean

        '20170419
        If specialModeCancel(True) Then
            specialModeSetup = False
            Exit Function
        End If

        specialModeDataSetup(specialSelect, mnuCancel.BackColor)
        ' Auto-mode commands stay disabled while the mode is active; specialModeTerminate turns
        ' them back on.
        enOrDisableAutoModes(False) '20140614

        '20110315 rewritten
        Dim msg As String
        ' The first predicate that is true picks the caption, so the order of these tests matters.
        ' Both densitometer tests share one caption, and the final Else gives the auto-place
        ' tuning caption when no other mode matches.
        If dpiCalibrationMode() Then

            msg = ("Cancel calibration")
        ElseIf autoPlaceMode() Then


            msg = ("Cancel Autoplace")


        ElseIf eraseMode() Then

            msg = ("Cancel Erasemode")


        ElseIf setHelpLineMode() Then

            msg = ("Cancel HelpLinemode")


        ElseIf SetDistToPithMode() Then

            msg = ("Cancel Set Distance to pith mode")


        ElseIf STARTDENSITOMETERMODE() Then

            msg = ("Cancel Densitometer mode")


        ElseIf DENSITOMETERMODE() Then

            msg = ("Cancel Densitometer mode")

        Else

            msg = ("Cancel Tuning of Auto-place")

        End If
        mnuCancelTurnON(msg)

        specialModeSetup = True
    End Function

    ''' <summary>
    ''' mnuCancelTurnON and mnuCancelTurnOFF both clear this flag, so a True result can only come
    ''' from a change made while the Cancel menu is shown.
    ''' </summary>
    Function operationCancelled() As Boolean
        operationCancelled = _operationCancelled
    End Function

    Sub mnuCancelTurnON(ByVal msg As String)

        ' The normal back color is saved only while the stored value is still White. A second
        ' turn-on therefore does not replace the saved color with the Red set just below.
        If oldMnuCancelBackColor = Color.White Then
            oldMnuCancelBackColor = mnuCancel.BackColor
        End If
        mnuCancel.BackColor = Color.Red
        mnuCancel.Text = msg
        _operationCancelled = False
        mnuCancel.Visible = True
    End Sub
    Sub mnuCancelTurnOFF()

        mnuCancel.Visible = False
        ' Puts back the color saved by mnuCancelTurnON.
        mnuCancel.BackColor = oldMnuCancelBackColor
        _operationCancelled = False

    End Sub
    ''' <summary>
    ''' Ends a special mode by clearing its data, hiding the Cancel menu and re-enabling the
    ''' auto-mode commands. If specialModeDataTerminate raises an error, control jumps to err_, and
    ''' the menu and auto-mode steps are skipped.
    ''' </summary>
    Sub specialModeTerminate()

        ' Receives the color returned by specialModeDataTerminate. The value is not used here.
        Dim dummy As Color

        On Error GoTo err_

        specialModeDataTerminate(dummy)

        mnuCancelTurnOFF()


        '20110522
        enOrDisableAutoModes(True)


err_:

    End Sub
    ''' <summary>
    ''' Sets the enabled state of each file command from the document state: closed, open (saved) or
    ''' changed. A changed status with no data is treated as open. NONE reuses the last status
    ''' stored in the static dt, which starts as closed; for example, reloadDestroyedImage passes
    ''' NONE to refresh the menus without changing the state.
    ''' </summary>
    Overrides Sub enableMenues(ByVal status As enableMenusStatus)

        If status = enableMenusStatus.changed And dataExist() = False Then
            status = enableMenusStatus.open
        End If

        Static dt As enableMenusStatus = enableMenusStatus.closed
        If status = enableMenusStatus.NONE Then
            status = dt
        End If

        ' All open commands are disabled while there are unsaved changes, which matches
        ' OpenCoordFile refusing to open over changed data.
        mnuOpenImg.Enabled = Not (status = enableMenusStatus.changed)

        mnuOpenPos.Enabled = Not (status = enableMenusStatus.changed)
        mnuOpenposFileButREPLACEImage.Enabled = Not (status = enableMenusStatus.changed)
        mnuOpenXML.Enabled = Not (status = enableMenusStatus.changed)
        mnuClose.Enabled = Not (status = enableMenusStatus.closed)


        mnuCloseAndDELETECoordinateFile.Enabled = Not (status = enableMenusStatus.closed)
        mnuCloseCoord.Enabled = Not (status = enableMenusStatus.closed)


        ' Save is offered only while there are unsaved changes, but Save As works whenever a file
        ' is open.
        mnuSave.Enabled = (status = enableMenusStatus.changed)
        mnuSaveas.Enabled = Not (status = enableMenusStatus.closed)

        mnuSaveCIWidFiles.Enabled = Not (status = enableMenusStatus.closed) And CIDataRequested()
        mnuReload.Enabled = Not (status = enableMenusStatus.closed)
        ' Reloading the image also needs CI measurements enabled or an image that has been
        ' destroyed.
        mnuReloadImage.Enabled = Not (status = enableMenusStatus.closed) And (p_CI_MeasurementsEnable Or imageDestroyed)
        mnuSaveAsXML.Enabled = Not (status = enableMenusStatus.closed)
        mnuSaveAndReload.Enabled = Not (status = enableMenusStatus.closed)
        ' This command depends only on whether data exists, not on the status.
        mnuSaveAsposWithOrigoAdjustment.Enabled = dataExist()

        setSelectCommands()
        enOrDisableAutoModes(True)

        'showAllFeatures
        ToolStripSeparatorSaveXML.Visible = p_showAllFeatures
        mnuOpenXML.Visible = p_showAllFeatures
        mnuSaveAsXML.Visible = p_showAllFeatures
        mnuSaveAswidFileForDebug.Visible = p_showAllFeatures


        enable_or_disable_CI_measurement_Commands()

        ' The status is stored after any NONE substitution or downgrade from changed to open, so
        ' the next NONE call reproduces exactly this state.
        dt = status
    End Sub
    ''' <summary>
    ''' Switches the auto-mode commands together. The late/early-wood commands also need
    ''' p_lateAndEarlyWood. Calibrate needs a loaded image, and auto-place also needs the data not
    ''' to be curve data.
    ''' </summary>
    Sub enOrDisableAutoModes(ByVal enable As Boolean)

        mnuCancelAutoPoints.Enabled = enable '20140416
        mnuTuneAutoPlace.Enabled = enable '20140612

        mnuAddLateWoodPoints.Enabled = enable And p_lateAndEarlyWood
        mnuMarkLateWoodPoints.Enabled = enable And p_lateAndEarlyWood
        mnuErasePoints.Enabled = enable
        mnuEraseAllSeasonwood.Enabled = enable And p_lateAndEarlyWood
        tsBtnAutoPlace.Enabled = enable And imageLoaded And Not p_curveData
        tsBtnCalibrate.Enabled = enable And imageLoaded
    End Sub
    Private Sub mnuOpenPos_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenPos.Click
        mnuOpenPos_Click(False)
        ' The comment box opens when p_PopCommentsBox is set, whether or not a file was actually
        ' opened.
        If p_PopCommentsBox Then tsBtnComment_Click()
    End Sub
    Private Sub OpenposFileButREPLACEImage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenposFileButREPLACEImage.Click
        mnuOpenPos_Click(True)
    End Sub
    ''' <summary>
    ''' Returns True only when a file was opened. After loading, it sorts the points, tries to match
    ''' an undated sample against the reference series, draws the curves and sets the scroll
    ''' position. Painting is suspended throughout and re-enabled at err_, which both the normal and
    ''' the error paths reach.
    ''' </summary>
    Function mnuOpenPos_Click(ByVal mayReplaceImage As Boolean) As Boolean

        '20170220
        Dim msg As String
        Dim dummy As Boolean
        Dim ok As Boolean
        On Error GoTo err_
        msg = ""
        dummy = False
        mnuOpenPos_Click = False

        frmYearsToPith.resetCount()

        If OpenCoordFile(True, mayReplaceImage, "Open coordinate file (.pos file)") Then



            disablePanpictpaint()

            sortOrderedData(dummy, False)

            '20130822
            If p_enableRingWidthCurveDisplay AndAlso refTree.years > 0 AndAlso Not dated Then

                '20141008
                If Not setAtBestCorrMatch(msg) Then
                    If msg <> "" Then MsgBox(msg)
                End If
            End If

            displayCurves()

            ' When late wood is at the right, the curve view starts at its right end; otherwise it
            ' starts at the left.
            If p_lateAtRight Then
                curveScroller.Value = curveScrollerMax
            Else
                curveScroller.Value = 0
            End If

            ' With a reference series, an undated sample is matched unless an earlier match already
            ' reported a failure, and the correlation is computed, then the first point is selected
            ' and shown on the curve.
            If p_enableRingWidthCurveDisplay Then
                If refTree.years > 0 Then
                    '20141008
                    If Not dated AndAlso msg = "" AndAlso Not setAtBestCorrMatch(msg) Then
                        If msg <> "" Then MsgBox(msg)
                    End If
                    ' The correlation is recalculated whenever a reference series exists, even if
                    ' the match above failed.
                    cmdCorr_Click()
                    setSelectPoint(0)
                    makeSelectedPointVisibleOnCurve()

                End If
            End If


            mnuOpenPos_Click = True
        End If

err_:
        enablePanpictPaint()

    End Function
    ''' <summary>
    ''' Opens the named file without a dialog. If closeDown(False) refuses, nothing changes. The
    ''' third argument of loadDataFile returns the image file name, which updateImageAndStatus then
    ''' uses.
    ''' </summary>
    Private Sub openADendroCoordFile(ByVal fileName As String)

        '20120204
        Dim ok As Boolean
        Dim msg As String
        Dim msg2 As String
        Dim dummy2 As Boolean
        ok = True
        msg = ""
        dummy2 = False


        If Not closeDown(False) Then Exit Sub


        disablePanpictpaint()

        msg2 = ""

        '20150128
        ok = loadDataFile(fileName, False, msg2)

        ' On a failed load, the saved parameters and the XML name are left as they were, but the
        ' image, menu and width updates below still run.
        If ok Then
            saveParam(fileName)
            dataXMLFilename = ""
        End If

        updateDatedYear()

        offset = offset  '20120128

        updateImageAndStatus(msg2)

        enableMenues(enableMenusStatus.open)

        enOrDisableAutoModes(True)

        calculateSampleTreeWidths()

        sortOrderedData(dummy2, False)

        enablePanpictPaint()

        ' Matching against the reference happens after painting is re-enabled, so any message box
        ' appears over a drawn form.
        If p_enableRingWidthCurveDisplay AndAlso refTree.years > 0 Then

            '20141008
            If Not setAtBestCorrMatch(msg) Then
                If msg <> "" Then MsgBox(msg)
            End If

        End If

    End Sub
    Private Sub OpenXMLCoordinatesFileToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenXML.Click
        OpenCoordFile(False, False, "")
    End Sub

    ''' <summary>
    ''' Shows the open dialog for either a .pos or an XML file. The header is used only for .pos
    ''' files. The result is False if data has changed, the dialog is cancelled or an error occurs,
    ''' because the function value is never set on those paths.
    ''' </summary>
    Private Function OpenCoordFile(ByVal pos_NotXmlFile As Boolean, ByVal mayReplaceImage As Boolean, ByVal header As String) As Boolean

        '20170220
        Dim OpenFileDialog1 As New OpenFileDialog()
        Dim dx As String

        On Error GoTo err_

        '20170127
        If DataBox.changedData Then
            MsgBox("Your data has changed, either save your data file or close it before trying to open a new file!")
            OpenCoordFile = False
            Exit Function
        End If


        dx = ""

        OpenFileDialog1.InitialDirectory = p_lastPosPath

        If pos_NotXmlFile Then
            OpenFileDialog1.Filter = "All Files (*.*)|*.*|Text Files (*.txt)|*.txt|pos-files (*.pos)|*.pos"
            ' FilterIndex is 1-based, so 3 selects the pos-files entry and 2 in the XML branch
            ' selects XML Files.
            OpenFileDialog1.FilterIndex = 3
            If header = "" Then header = "Open coordinate (.pos) file"
            OpenFileDialog1.Title = header
        Else
            OpenFileDialog1.Filter = "All Files (*.*)|*.*|XML Files (*.xml)|*.xml"
            OpenFileDialog1.FilterIndex = 2
        End If

        If OpenFileDialog1.ShowDialog = DialogResult.OK Then

            OpenCoordFile = openPosFile(OpenFileDialog1.FileName, mayReplaceImage)

        End If

err_:



    End Function
    ''' <summary>
    ''' Closes the current document and then loads the given file. A suffix of .XML in any letter
    ''' case goes to xmlReader; every other suffix goes to loadDataFile. After loading, it updates
    ''' the image and labels, handles any load message and sets the menu state. It returns True only
    ''' on the full path; an empty name returns False without any change.
    ''' </summary>
    Public Function openPosFile(ByVal posFileName As String, ByVal mayReplaceImage As Boolean) As Boolean

        '20170125
        Dim ok As Boolean
        Dim msg As String
        Dim msg2 As String
        Dim title As String
        Dim fileSuffix As String
        Dim mayReplaceImage2 As Boolean
        Dim posdta As Boolean
        Dim newImgFileName As String

        openPosFile = False


        disablePanpictpaint()
        If posFileName <> "" Then '20120119

            If closeDown(False) = False Then
                GoTo err_
            End If

            title = ""
            newImgFileName = ""
            fileSuffix = ""
            If Not takeFileNameIntoPieces(posFileName, title, newImgFileName, fileSuffix) Then
                GoTo err_
            End If


            ' UCase makes the test case-insensitive, so both "a.xml" and "a.XML" count as XML.
            posdta = UCase(fileSuffix) <> ".XML"

            mayReplaceImage2 = mayReplaceImage
            ' newImgFileName was filled by takeFileNameIntoPieces. It is cleared here because it
            ' is reused to receive the image name from the loader.
            newImgFileName = ""
            msg = ""
            msg2 = ""

            If posdta Then

                '20150128
                If Not loadDataFile(posFileName, False, newImgFileName, mayReplaceImage2, msg) Then GoTo err_

                saveParam(posFileName)
                ' The pos-file folder is copied from p_lastPath after saveParam has run for this
                ' file.
                p_lastPosPath = p_lastPath
                dataXMLFilename = ""

                updateDatedYear()
                offset = offset  '20120128

            Else
                If xmlReader.openXMLFile(posFileName) Then
                    saveParam(posFileName)
                    dataXMLFilename = posFileName
                    newImgFileName = xmlReader.polygons.imageFileName
                Else
                    GoTo err_
                End If

            End If

            updateImageAndStatus(newImgFileName)

            ' A message from loading is shown with OK/Cancel. OK marks the data as changed, so it
            ' has to be saved again; Cancel leaves it marked unchanged.
            If msg <> "" Then
                enablePanpictPaint()
                If MsgBox(msg, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then


                    DataBox.changedData = True
                End If
            End If

            ' The loader can update mayReplaceImage2 by reference. When it ends up True, points
            ' lying outside the new image are moved inside it.
            If mayReplaceImage2 Then moveAllPointsToInsideOfImage()

            ' A load message accepted with OK above leads to the changed menu state, so Save
            ' becomes enabled.
            If DataBox.changedData Then
                enableMenues(enableMenusStatus.changed)
            Else
                enableMenues(enableMenusStatus.open)
            End If

            enOrDisableAutoModes(True)


            calculateSampleTreeWidths()


            openPosFile = True
        End If

err_:
        enablePanpictPaint()
    End Function

    ''' <summary>
    ''' Loads or keeps the image, then refreshes the file labels, DPI info and selection commands.
    ''' The current image is kept only when it is intact, no reload is forced and the name equals
    ''' imgFilename. For example, reloadDestroyedImage passes imgFilename with forceReload True, so
    ''' the image is opened again. An empty name loads nothing and only repaints. If the image fails
    ''' to open, it shows a message and exits before the labels are updated.
    ''' </summary>
    Private Sub updateImageAndStatus(ByVal newImageFileName As String, Optional ByVal forceReload As Boolean = False)

        '20170125
        Dim ok As Boolean
        Dim msg As String
        Dim keepImage As Boolean
        On Error GoTo err_
        ok = True
        keepImage = False
        msg = ""

        If imageDestroyed Or forceReload Or newImageFileName = "" Then
        ElseIf newImageFileName = imgFilename Then
            keepImage = True
        End If

        If Not keepImage And newImageFileName <> "" Then

            ok = openImage(newImageFileName, msg)
            If Not ok Then

                If msg <> "" Then
                    msg = vbNewLine & "Error message was: " & msg
                End If

                MsgBox("Could not open the image file " & newImageFileName & msg)

                Exit Sub

            End If
            imageDestroyed = False
            repaint()
        Else

            repaint()
        End If

        ' The pos file name, with its dating year, is preferred for the label; the XML name is
        ' shown only when there is no pos file.
        If dataPOSFilename <> "" Then
            setlblFilenames(imgFilename, dataPOSFilenameWithYear(), "", "")
        Else
            setlblFilenames(imgFilename, dataXMLFilename, "", "")

        End If

        setDPIAndTypeInfo(dpivalue, p_dendroCompatible, p_lateAndEarlyWood)

        reset_SetOnSameLineMechanism() '20110607
        setSelectCommands()
err_:
    End Sub
    ''' <summary>
    ''' Adds the dating year to the pos file name when the sample is dated, for example "c:\a.pos
    ''' dated to 1850". Otherwise it returns the name unchanged.
    ''' </summary>
    Function dataPOSFilenameWithYear() As String

        dataPOSFilenameWithYear = dataPOSFilename

        If sampleTree.dated Then

            dataPOSFilenameWithYear = dataPOSFilenameWithYear & " dated to " & _
                sampleTree.yearDatedTree.ToString

        End If
    End Function

    Private Sub mnuSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSave.Click

        saveCurrentFile()

    End Sub
    ''' <summary>
    ''' A missing name, or a path whose first 8 characters are "Untitled", goes through Save As; any
    ''' other name is overwritten with coordSave. Only a successful save returns the menus to the
    ''' open (unchanged) state.
    ''' </summary>
    Private Sub saveCurrentFile()

        Dim ok As Boolean
        Dim msg As String
        closeCurrentGroup() '20170415
        '20170220
        ok = False
        msg = ""

        '20110307
        If dataPOSFilename = "" Or Mid(dataPOSFilename, 1, 8) = "Untitled" Then
            ok = doSaveAs(False, False, msg)

        Else
            ok = coordSave(dataPOSFilename)
        End If
        If ok Then
            enableMenues(enableMenusStatus.open)
        End If

    End Sub
    Private Sub mnuSaveas_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveas.Click

        Dim dummy As String
        dummy = ""

        makeSaveAs(dummy, Nothing)

    End Sub
    Private Sub mnuSaveCIWidFiles_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveCIWidFiles.Click
        mnuSaveCIWidFiles_Click()
    End Sub
    ''' <summary>
    ''' Writes the CI width files. When calibrationProblemOrNoCIDataForWidfiles reports a problem,
    ''' the user may continue only if some CI data exists or the data has changed; otherwise the
    ''' message is shown and nothing is written.
    ''' </summary>
    Private Sub mnuSaveCIWidFiles_Click()

        '20141128
        Dim problemOrNoCIData As Boolean
        Dim msg As String
        Dim CIDataForWid As Boolean
        Dim CIDataForPos As Boolean
        Dim CIDataForDeltaFile As Boolean
        Dim commandCompletedOk As Boolean
        Dim msg2 As String
        Dim newFileName As String

        msg = ""
        CIDataForWid = False
        CIDataForPos = False
        CIDataForDeltaFile = False
        problemOrNoCIData = calibrationLookup.calibrationProblemOrNoCIDataForWidfiles(msg, CIDataForWid, CIDataForPos, CIDataForDeltaFile)
        If problemOrNoCIData Then

            If CIDataForWid Or CIDataForPos Or CIDataForDeltaFile Or changedData Then
                msg = msg & vbNewLine & vbNewLine & "Continue anyhow?"
                If MsgBox(msg, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If

            Else
                MsgBox(msg)
                Exit Sub
            End If
        End If


        newFileName = ""
        msg2 = ""
        msg = ""



        commandCompletedOk = False

        ' Changed data is first saved with Save As, and newFileName receives the chosen name.
        ' Without changes, the current pos file name is used for the CI output.
        If changedData Then
            commandCompletedOk = makeSaveAs(newFileName, msg2)
        End If

        If CIDataForWid Then
            If newFileName = "" Then newFileName = dataPOSFilename

            outputCIDataFiles(newFileName, msg)


            ' A newline is added only when both messages are non-empty, so msg2 & msg never begins
            ' with a blank line.
            If msg2 <> "" And msg <> "" Then
                msg = vbNewLine & msg
            End If            '20140724

        End If

        msg2 = msg2 & msg
        If msg2 <> "" Then
            MsgBox(msg2)
        End If
    End Sub
    ''' <summary>
    ''' Returns False when Save As is cancelled or fails, because the function value is then never
    ''' set. On success, the XML name is cleared so that later saves go to the new pos file.
    ''' </summary>
    Private Function makeSaveAs(ByRef fileName As String, ByRef msg As String) As Boolean

        If doSaveAs(False, False, fileName, msg) Then
            enableMenues(enableMenusStatus.open)

            '20150316
            dataXMLFilename = ""
            makeSaveAs = True
        End If
    End Function

    Private Sub mnuSaveAsXML_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveAsXML.Click


        Dim newFileName As String
        newFileName = ""

        doSaveAs(True, False, newFileName)

    End Sub
    Function doSaveAs(ByVal xmlFile As Boolean, ByVal setOrigo As Boolean, ByRef newFileName As String) As Boolean

        ' The shorter overload passes Nothing for msg.
        Return doSaveAs(xmlFile, setOrigo, newFileName, Nothing)
    End Function
    ''' <summary>
    ''' Saves the points to a file the user picks, as pos or XML. With setOrigo it instead writes a
    ''' copy with every coordinate shifted. It stops if there are no groups. In dendro-compatible
    ''' mode it may first divert to the distance-to-pith reminder, and it warns when a dated sample
    ''' sits at a different year on the reference than its dating. It returns True only when
    ''' coordSave succeeds, and newFileName receives the chosen name.
    ''' </summary>
    Function doSaveAs(ByVal xmlFile As Boolean, ByVal setOrigo As Boolean, ByRef newFileName As String, ByRef msg As String) As Boolean

        '20170220
        doSaveAs = False

        On Error GoTo err_
        Dim OpenFileDialog1 As New SaveFileDialog()
        Dim dataPathsLastCharacter As String
        Dim dataPathDirectory As String
        Dim dataArchieveFileName As String
        Dim FileName As String
        Dim title As String
        Dim data_suffix As String
        Dim moveRightDown As Point
        Dim title2 As String
        Dim invalidateDataPathWithYear As Boolean
        Dim dataArchieveFileNameWithYear As String
        Dim xmlFilename As String
        Dim dataArchieveFileNameIsUntitled As Boolean
        Dim virginData As Boolean
        Dim angle As Single
        Dim ay As Integer
        Dim x As Integer
        Dim y As Integer
        Dim Ok As Boolean
        Dim newRadialFileName As String
        Dim pixelsToMoveText As String
        Dim Result As String
        Dim xx As String
        Dim yy As String
        Dim chosenFileName As String

        If groups() = 0 Then

            MsgBox("No data to save yet!")
            GoTo err_
        End If

        '20150510
        If p_dendroCompatible Then

            If frmDistToPith.insteadDefineDistanceToPithByRemind() Then
                GoTo err_
            End If

            '20170329

            If Not refTree Is Nothing Then
                If refTree.dated Then
                    If Not sampleTree Is Nothing Then
                        If sampleTree.dated Then

                            Dim yearRefatSampDate As Integer
                            ' The reference year at the sample's position is the reference dating
                            ' year minus the offset. For example, a reference dated 2000 with
                            ' offset 10 gives 1990, so a sample dated 1995 triggers the warning.
                            yearRefatSampDate = refTree.yearDatedTree - offset
                            If yearRefatSampDate <> sampleTree.yearDatedTree Then

                                If MsgBox("Warning if sample is not positioned as dated on the reference curve" & vbNewLine & "WARNING: Your sample is dated to " & sampleTree.yearDatedTree & " but positioned at xxx on the reference curve" & vbNewLine & "Ok to continue?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                                    GoTo err_
                                End If
                            End If

                        End If
                    End If
                End If
            End If

        End If


        virginData = False
        FileName = ""
        title = ""


        doSaveAs = False


        dataArchieveFileName = ""
        dataPathsLastCharacter = ""
        'title see above

        moveRightDown = New Point(0, 0)

        ' scantoLastOf is called with the "." delimiter; the results below serve as base names to
        ' which .pos or .xml is appended.
        If dataPOSFilename <> "" Then
            x = 1
            dataPathsLastCharacter = scantoLastOf(dataPOSFilename, x, ".")
        End If


        If imgFilename <> "" Then
            x = 1
            dataArchieveFileName = scantoLastOf(imgFilename, x, ".")
        End If

        If dataXMLFilename <> "" Then
            x = 1
            xmlFilename = scantoLastOf(dataXMLFilename, x, ".")
        Else
            xmlFilename = ""
        End If


        dataArchieveFileNameIsUntitled = Mid(dataPathsLastCharacter, 1, 8) = "Untitled"

        ' For an untitled file, the suggested name comes from the XML base name, or else from the
        ' image base name placed in p_projectPosPath when that is set.
        If dataArchieveFileNameIsUntitled Or Mid(dataXMLFilename, 1, 8) = "Untitled" Then

            If xmlFilename <> "" Then
                FileName = xmlFilename
            ElseIf dataArchieveFileName <> "" Then
                FileName = dataArchieveFileName

                Dim x1, x2 As String
                x1 = ""
                x2 = removePath(FileName, x1)
                If p_projectPosPath <> "" Then
                    FileName = p_projectPosPath & x2
                End If
            End If

            If xmlFile Then
                FileName = FileName & ".xml"
            Else
                FileName = FileName & ".pos"
            End If

        Else


            If xmlFile Then
                ' An existing XML name is suggested whole, because it already carries its
                ' extension.
                If dataXMLFilename <> "" Then
                    FileName = dataXMLFilename

                ElseIf dataPathsLastCharacter <> "" Then
                    FileName = dataPathsLastCharacter & ".xml"
                ElseIf dataArchieveFileName <> "" Then
                    FileName = dataArchieveFileName & ".xml"

                End If

            Else


                If dataPathsLastCharacter <> "" Then
                    FileName = dataPathsLastCharacter & ".pos" '20170220
                ElseIf dataArchieveFileName <> "" Then
                    FileName = dataArchieveFileName & ".pos" '20170220
                End If

            End If

        End If

        OpenFileDialog1.FileName = FileName

        dataPathDirectory = ""
        ' The folder of the suggested name becomes the dialog's starting folder.
        removePath(FileName, dataPathDirectory)
        OpenFileDialog1.InitialDirectory = dataPathDirectory

        If xmlFile Then
            OpenFileDialog1.Filter = "XML Files (*.xml)|*.xml"

            OpenFileDialog1.FilterIndex = 1
        Else
            OpenFileDialog1.Filter = "All Files (*.*)|*.*|Text Files (*.txt)|*.txt|pos-files (*.pos)|*.pos" '20170220
            OpenFileDialog1.FilterIndex = 3 '20170220
        End If


        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then

            chosenFileName = OpenFileDialog1.FileName
            If chosenFileName = "" Then GoTo err_
            title = ""
            FileName = ""
            data_suffix = ""
            If takeFileNameIntoPieces(OpenFileDialog1.FileName, title, FileName, data_suffix) Then

                ' If the chosen extension does not match the requested format, the correct one is
                ' appended; for example, "a.xml" saved as pos becomes "a.xml.pos". Because the
                ' dialog only checked the name as typed, the user is asked separately before an
                ' existing file with the new name is overwritten.
                If xmlFile And Not LCase(data_suffix) = ".xml" Then
                    chosenFileName = chosenFileName & ".xml"
                    invalidateDataPathWithYear = True

                ElseIf xmlFile = False And LCase(data_suffix) = ".xml" Then '20170220
                    chosenFileName = chosenFileName & ".pos" '20170220

                    invalidateDataPathWithYear = True
                End If

                If invalidateDataPathWithYear Then
                    If lookfile(chosenFileName) Then
                        Dim str As String
                        str = "File " & chosenFileName & vbNewLine & "already exists! Do you want to replace it?"
                        If MsgBoxResult.Cancel = MsgBox(str, MsgBoxStyle.OkCancel) Then
                            GoTo err_
                        End If
                    End If
                End If
            End If

            ' The open group is closed before writing, so its points are included in the file.
            closeCurrentGroup()

            moveRightDown = New Point(0, 0)



            If Not setOrigo Then
                If coordSave(chosenFileName, xmlFile, moveRightDown, msg) Then
                    title2 = ""
                    doSaveAs = True
                    saveParam(chosenFileName)
                    p_lastPosPath = p_lastPath

                    ' Only a pos save rebinds the document to the new file and label; an XML save
                    ' leaves dataPOSFilename unchanged.
                    If xmlFile = False Then
                        dataPOSFilename = chosenFileName
                        setlblFilenames("", dataPOSFilenameWithYear())

                    End If
                Else
                    GoTo err_
                End If

            Else

                ' Expects two numbers separated by a space, such as "10 15", which moves every
                ' point 10 pixels right and 15 pixels down. Any missing or non-numeric part
                ' cancels the save.
                FileName = InputBox("Pixels to MOVE all coordinates Rightwards (x) and Downwards (y), e.g.: 10 15")
                x = 1
                xx = getword(FileName, x)
                yy = getword(FileName, x)

                If yy = "" Or Not aNumber(xx) Or Not aNumber(yy) Then
                    MsgBox("Cancelled!")
                    GoTo err_
                End If

                moveRightDown.X = xx
                moveRightDown.Y = yy

                Dim currentPosFile As String = dataPOSFilename
                If coordSave(chosenFileName, False, moveRightDown) Then
                    ' dataPOSFilename is restored after the save, so the open document stays bound
                    ' to its previous file and not to the shifted copy.
                    dataPOSFilename = currentPosFile
                    MsgBox("ok, check your new file " & chosenFileName & "!")
                    doSaveAs = True

                End If
            End If

            newFileName = chosenFileName
        End If

err_:
        ' err_ is also the normal exit, so the dialog is disposed on every path.
        If Not OpenFileDialog1 Is Nothing Then
            OpenFileDialog1.Dispose()
            OpenFileDialog1 = Nothing
        End If

    End Function

    ''' <summary>
    ''' Saves the current data, using Save As when the file is untitled, and then reloads it from
    ''' dataPOSFilename. With no changes, it asks before reloading without saving. If the save fails
    ''' or is cancelled, nothing is reloaded and the form is only repainted.
    ''' </summary>
    Private Sub mnuSaveAndReload_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveAndReload.Click

        '20120119
        Dim virginData As Boolean
        Dim saveOK As Boolean
        Dim FileSuffixWithWav As String
        Dim msg As String
        Dim dontAskAboutChangedImage As Boolean

        FileSuffixWithWav = ""
        dontAskAboutChangedImage = False
        msg = ""

        closeCurrentGroup()
        virginData = Not DataBox.changedData


        '20120204

        If virginData Then
            If MsgBox("No new data yet!" & vbNewLine & "Reload anyhow?", MsgBoxStyle.YesNoCancel) <> MsgBoxResult.Yes Then Exit Sub
        End If

        saveOK = False
        Dim moveRightDown As Point
        If Not virginData Then
            If dataPOSFilename = "" Or Mid(dataPOSFilename, 1, 8) = "Untitled" Then
                saveOK = doSaveAs(False, False, msg)
            Else
                saveOK = coordSave(dataPOSFilename) 'call already stored filename
            End If
        End If

        If saveOK Or virginData Then
            '20150128                        
            loadDataFile(dataPOSFilename, False, FileSuffixWithWav)

            '20120127
            If imageDestroyed Then
                updateImageAndStatus(FileSuffixWithWav)
            End If

            calculateSampleTreeWidths()

            If True Then
                calcAndPlotCorr()
            End If
            enableMenues(enableMenusStatus.open)    'OK enable command reload
        End If

        repaint()

    End Sub

    Private Sub mnuReload_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReload.Click

        '20120119

        disablePanpictpaint()

        reloadCurrentFile()


        enablePanpictPaint()
    End Sub
    Private Sub mnuReloadImage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReloadImage.Click

        reloadDestroyedImage()

    End Sub

    ''' <summary>
    ''' Reopens a destroyed image from imgFilename, keeping the same zoom and scroll position. The
    ''' scale and position are read before the forced reload and set again afterwards, so the view
    ''' returns to the same place.
    ''' </summary>
    Sub reloadDestroyedImage()

        '20120127
        Dim temp As Double
        If imageDestroyed Then
            disablePanpictpaint()

            'prepare for no change of scrollbar positions
            temp = XYScale()
            Dim x As Integer
            x = 0
            Dim y As Integer
            y = 0
            getImagePosition(x, y)

            updateImageAndStatus(imgFilename, True)

            setXYScale(temp)
            setImagePosition(x, y)

            enableMenues(enableMenusStatus.NONE)
            requestPanPictRepaint = True
            enablePanpictPaint()
        End If


    End Sub
    ''' <summary>
    ''' Reloads the data from dataPOSFilename, asking first when there are unsaved changes. Passing
    ''' the current imgFilename makes updateImageAndStatus keep the loaded image unless it has been
    ''' destroyed, in which case it is opened again.
    ''' </summary>
    Private Sub reloadCurrentFile()

        '20170124
        Dim msg As String
        Dim ok As Boolean

        ok = False
        msg = ""


        closeCurrentGroup()

        If DataBox.changedData Then

            If MsgBoxResult.Cancel = MsgBox("Unsaved data! Reload anyhow?", MsgBoxStyle.OkCancel) Then Exit Sub

        End If

        '20150128
        loadDataFile(dataPOSFilename, False, msg)

        updateImageAndStatus(imgFilename)

        calculateSampleTreeWidths()

        If True Then
            calcAndPlotCorr()
        End If
        enableMenues(enableMenusStatus.open)    'OK enable command reload
    End Sub

    Private Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        frmAbout.ShowDialog()
    End Sub
    Private Sub mnuEnterReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEnterReg.Click
        frmRegister.doRegister()

    End Sub
    Private Sub mnuCancelAutoPoints_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCancelAutoPoints.Click

        deleteCurrentAutoPlaceLevel()
    End Sub
    Private Sub mnuMarkLateWoodPoints_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuMarkLateWoodPoints.Click

        ' Marks existing points as late-wood points; the add command below creates new season-wood
        ' points.
        addOrMarkLateWoodPoints(ePointTypeT.eMARKPNT, True)
        repaint()

    End Sub
    Private Sub mnuAddLateWoodPoints_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddLateWoodPoints.Click

        addOrMarkLateWoodPoints(ePointTypeT.eSEASONWOODPNT, True)

        ' Adding season-wood points changes the point-type information, so the DPI and type
        ' display is refreshed before repainting.
        setDPIAndTypeInfo()
        repaint()

    End Sub

End Class
