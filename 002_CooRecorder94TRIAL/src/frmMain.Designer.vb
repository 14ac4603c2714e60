Partial Class frmMain
    Inherits CooRecorder94TRIAL.frmImgDisplay

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenProject = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenImg = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenPos = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenposFileButREPLACEImage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenXML = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCloseCoord = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveas = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveCIWidFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveAndReload = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReload = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReloadImage = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparatorSaveXML = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSaveAsXML = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCloseAndDELETECoordinateFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEnableRingWidthCurveDisplay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelectReferencewidfile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveReference = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuA1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveAswidFileForDebug = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKeyBind = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDisplaySet = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOtherSet = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAlwaysShowProjectDirectorySettingsOnStartup = New System.Windows.Forms.ToolStripMenuItem
        Me.TryRetrieveSettingsFromAnOldCooRecorderVersionParameterFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMore = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCancelAutoPoints = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuA2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTuneAutoPlace = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddLateWoodPoints = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarkLateWoodPoints = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuA3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuErasePoints = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEraseAllSeasonwood = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveAsposWithOrigoAdjustment = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSetDate = New System.Windows.Forms.ToolStripMenuItem
        Me.CICalibrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBlueChannelSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeNumberOfColorIntensityCICollectors = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveCurrentCICollectorsInAFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoadOldCICollectorsFromFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDensitometer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCICalibrationHeader = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReadIT8CalibrationFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReadPartof_IT8CalibrationTargetAndData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowCalibrationCurve = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRemindMeAboutCalibration = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTransformImageByCalibration = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveCurrentImage = New System.Windows.Forms.ToolStripMenuItem
        Me.RunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StartRingWidthCurveConverterProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenSyreniaHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBar1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEnterReg = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBar2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenSRGBLinearRGBCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCancel = New System.Windows.Forms.ToolStripMenuItem
        Me.tsTools = New System.Windows.Forms.ToolStrip
        Me.tsLblScale = New System.Windows.Forms.ToolStripLabel
        Me.tsBtnZoomIn = New System.Windows.Forms.ToolStripButton
        Me.tsBtnZoomOut = New System.Windows.Forms.ToolStripButton
        Me.tsBtnFitScreen = New System.Windows.Forms.ToolStripButton
        Me.tsBtnActual = New System.Windows.Forms.ToolStripButton
        Me.tsBtnHandtool = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnData = New System.Windows.Forms.ToolStripButton
        Me.tsBtnGroup = New System.Windows.Forms.ToolStripButton
        Me.tsBtnGroupExit = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnSelect = New System.Windows.Forms.ToolStripButton
        Me.tsBtnReplace = New System.Windows.Forms.ToolStripButton
        Me.tsBtnKill = New System.Windows.Forms.ToolStripButton
        Me.tsBtnDisable = New System.Windows.Forms.ToolStripButton
        Me.tsBtnStart = New System.Windows.Forms.ToolStripButton
        Me.tsBtnSeasonWood = New System.Windows.Forms.ToolStripButton
        Me.tsCrackMarker = New System.Windows.Forms.ToolStripButton
        Me.tsBtn_helP_Line = New System.Windows.Forms.ToolStripButton
        Me.ts_Btn_DistToPith = New System.Windows.Forms.ToolStripButton
        Me.tsBtnCalcBlue = New System.Windows.Forms.ToolStripButton
        Me.tsBtn_Densitometer = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtn_ToCDendro = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnComment = New System.Windows.Forms.ToolStripButton
        Me.tsBtnAutoPlace = New System.Windows.Forms.ToolStripButton
        Me.tsBtnCalibrate = New System.Windows.Forms.ToolStripButton
        Me.tsBtnSetDPI = New System.Windows.Forms.ToolStripLabel
        Me.imlIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTipFileinfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblPinG = New System.Windows.Forms.Label
        Me.txtPointLabel = New System.Windows.Forms.TextBox
        Me.lblPntComment = New System.Windows.Forms.Label
        Me.btnGetVerticalLinePosition = New System.Windows.Forms.Button
        Me.chkTopScroll = New System.Windows.Forms.CheckBox
        Me.txtVerticalLinesDist = New System.Windows.Forms.TextBox
        Me.lblFileInfo = New System.Windows.Forms.Label
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.grpVerticalLines = New System.Windows.Forms.GroupBox
        Me.chkConnectPoints = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkWithVerticalLines = New System.Windows.Forms.CheckBox
        Me.TopVScroll = New System.Windows.Forms.VScrollBar
        Me.topHScroll = New System.Windows.Forms.HScrollBar
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MainMenu1.SuspendLayout()
        Me.tsTools.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.grpVerticalLines.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuSettings, Me.mnuMore, Me.CICalibrationToolStripMenuItem, Me.RunToolStripMenuItem, Me.mnuHelp, Me.mnuCancel})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1320, 24)
        Me.MainMenu1.TabIndex = 14
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenProject, Me.mnuOpenImg, Me.mnuOpenPos, Me.mnuOpenposFileButREPLACEImage, Me.mnuOpenXML, Me.mnuCloseCoord, Me.mnuClose, Me.mnuSave, Me.mnuSaveas, Me.mnuSaveCIWidFiles, Me.mnuSaveAndReload, Me.mnuReload, Me.mnuReloadImage, Me.ToolStripSeparatorSaveXML, Me.mnuSaveAsXML, Me.ToolStripSeparator8, Me.mnuCloseAndDELETECoordinateFile, Me.ToolStripSeparator9, Me.mnuEnableRingWidthCurveDisplay, Me.mnuSelectReferencewidfile, Me.mnuRemoveReference, Me.mnuA1, Me.mnuExit, Me.mnuSaveAswidFileForDebug})
        Me.mnuFile.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuOpenProject
        '
        Me.mnuOpenProject.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenProject.Name = "mnuOpenProject"
        Me.mnuOpenProject.Size = New System.Drawing.Size(387, 22)
        Me.mnuOpenProject.Text = "Setup project paths / Find .pos files and unmeasured images (F2)"
        '
        'mnuOpenImg
        '
        Me.mnuOpenImg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenImg.Name = "mnuOpenImg"
        Me.mnuOpenImg.Size = New System.Drawing.Size(387, 22)
        Me.mnuOpenImg.Text = "Open image file for new coordinates"
        '
        'mnuOpenPos
        '
        Me.mnuOpenPos.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenPos.Name = "mnuOpenPos"
        Me.mnuOpenPos.Size = New System.Drawing.Size(387, 22)
        Me.mnuOpenPos.Text = "Open coordinate file (.pos file)"
        '
        'mnuOpenposFileButREPLACEImage
        '
        Me.mnuOpenposFileButREPLACEImage.Enabled = False
        Me.mnuOpenposFileButREPLACEImage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenposFileButREPLACEImage.Name = "mnuOpenposFileButREPLACEImage"
        Me.mnuOpenposFileButREPLACEImage.Size = New System.Drawing.Size(387, 22)
        Me.mnuOpenposFileButREPLACEImage.Text = "Open .pos file with ANOTHER image"
        Me.mnuOpenposFileButREPLACEImage.ToolTipText = "Used for almost the same calibration images."
        '
        'mnuOpenXML
        '
        Me.mnuOpenXML.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenXML.Name = "mnuOpenXML"
        Me.mnuOpenXML.Size = New System.Drawing.Size(387, 22)
        Me.mnuOpenXML.Text = "Open XML coordinates file"
        '
        'mnuCloseCoord
        '
        Me.mnuCloseCoord.Enabled = False
        Me.mnuCloseCoord.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCloseCoord.Name = "mnuCloseCoord"
        Me.mnuCloseCoord.Size = New System.Drawing.Size(387, 22)
        Me.mnuCloseCoord.Text = "Close coordinate file (leave image file open)"
        '
        'mnuClose
        '
        Me.mnuClose.Enabled = False
        Me.mnuClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Size = New System.Drawing.Size(387, 22)
        Me.mnuClose.Text = "Close coordinate and image files"
        '
        'mnuSave
        '
        Me.mnuSave.Enabled = False
        Me.mnuSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(387, 22)
        Me.mnuSave.Text = "Save coordinate file"
        '
        'mnuSaveas
        '
        Me.mnuSaveas.Enabled = False
        Me.mnuSaveas.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSaveas.Name = "mnuSaveas"
        Me.mnuSaveas.Size = New System.Drawing.Size(387, 22)
        Me.mnuSaveas.Text = "Save &As..."
        Me.mnuSaveas.ToolTipText = "Save .pos file as ..."
        '
        'mnuSaveCIWidFiles
        '
        Me.mnuSaveCIWidFiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSaveCIWidFiles.Name = "mnuSaveCIWidFiles"
        Me.mnuSaveCIWidFiles.Size = New System.Drawing.Size(387, 22)
        Me.mnuSaveCIWidFiles.Text = "Save CI measurement .wid files AND .pos-file if unsaved"
        '
        'mnuSaveAndReload
        '
        Me.mnuSaveAndReload.Enabled = False
        Me.mnuSaveAndReload.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSaveAndReload.Name = "mnuSaveAndReload"
        Me.mnuSaveAndReload.Size = New System.Drawing.Size(387, 22)
        Me.mnuSaveAndReload.Text = "Save and Reload"
        '
        'mnuReload
        '
        Me.mnuReload.Enabled = False
        Me.mnuReload.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuReload.Name = "mnuReload"
        Me.mnuReload.Size = New System.Drawing.Size(387, 22)
        Me.mnuReload.Text = "Reload"
        '
        'mnuReloadImage
        '
        Me.mnuReloadImage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuReloadImage.Name = "mnuReloadImage"
        Me.mnuReloadImage.Size = New System.Drawing.Size(387, 22)
        Me.mnuReloadImage.Text = "Reload image (for blue channel experiments)"
        '
        'ToolStripSeparatorSaveXML
        '
        Me.ToolStripSeparatorSaveXML.Name = "ToolStripSeparatorSaveXML"
        Me.ToolStripSeparatorSaveXML.Size = New System.Drawing.Size(384, 6)
        '
        'mnuSaveAsXML
        '
        Me.mnuSaveAsXML.Enabled = False
        Me.mnuSaveAsXML.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSaveAsXML.Name = "mnuSaveAsXML"
        Me.mnuSaveAsXML.Size = New System.Drawing.Size(387, 22)
        Me.mnuSaveAsXML.Text = "Save As XML..."
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(384, 6)
        '
        'mnuCloseAndDELETECoordinateFile
        '
        Me.mnuCloseAndDELETECoordinateFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCloseAndDELETECoordinateFile.Name = "mnuCloseAndDELETECoordinateFile"
        Me.mnuCloseAndDELETECoordinateFile.Size = New System.Drawing.Size(387, 22)
        Me.mnuCloseAndDELETECoordinateFile.Text = "Close and DELETE current coordinate file"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(384, 6)
        '
        'mnuEnableRingWidthCurveDisplay
        '
        Me.mnuEnableRingWidthCurveDisplay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEnableRingWidthCurveDisplay.Name = "mnuEnableRingWidthCurveDisplay"
        Me.mnuEnableRingWidthCurveDisplay.Size = New System.Drawing.Size(387, 22)
        Me.mnuEnableRingWidthCurveDisplay.Text = "Enable ring width curve display (Ctrl-Tab)"
        '
        'mnuSelectReferencewidfile
        '
        Me.mnuSelectReferencewidfile.Enabled = False
        Me.mnuSelectReferencewidfile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSelectReferencewidfile.Name = "mnuSelectReferencewidfile"
        Me.mnuSelectReferencewidfile.Size = New System.Drawing.Size(387, 22)
        Me.mnuSelectReferencewidfile.Text = "Select Reference .wid- or .pos-file"
        '
        'mnuRemoveReference
        '
        Me.mnuRemoveReference.Enabled = False
        Me.mnuRemoveReference.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRemoveReference.Name = "mnuRemoveReference"
        Me.mnuRemoveReference.Size = New System.Drawing.Size(387, 22)
        Me.mnuRemoveReference.Text = "Remove Reference"
        '
        'mnuA1
        '
        Me.mnuA1.Name = "mnuA1"
        Me.mnuA1.Size = New System.Drawing.Size(384, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(387, 22)
        Me.mnuExit.Text = "Exit"
        '
        'mnuSaveAswidFileForDebug
        '
        Me.mnuSaveAswidFileForDebug.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSaveAswidFileForDebug.Name = "mnuSaveAswidFileForDebug"
        Me.mnuSaveAswidFileForDebug.Size = New System.Drawing.Size(387, 22)
        Me.mnuSaveAswidFileForDebug.Text = "Save as .wid file for debug"
        Me.mnuSaveAswidFileForDebug.Visible = False
        '
        'mnuSettings
        '
        Me.mnuSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuKeyBind, Me.mnuDisplaySet, Me.mnuOtherSet, Me.mnuAlwaysShowProjectDirectorySettingsOnStartup, Me.TryRetrieveSettingsFromAnOldCooRecorderVersionParameterFileToolStripMenuItem})
        Me.mnuSettings.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Size = New System.Drawing.Size(61, 20)
        Me.mnuSettings.Text = "Settings"
        '
        'mnuKeyBind
        '
        Me.mnuKeyBind.Name = "mnuKeyBind"
        Me.mnuKeyBind.Size = New System.Drawing.Size(430, 22)
        Me.mnuKeyBind.Text = "Key binding"
        '
        'mnuDisplaySet
        '
        Me.mnuDisplaySet.Name = "mnuDisplaySet"
        Me.mnuDisplaySet.Size = New System.Drawing.Size(430, 22)
        Me.mnuDisplaySet.Text = "Display settings"
        '
        'mnuOtherSet
        '
        Me.mnuOtherSet.Name = "mnuOtherSet"
        Me.mnuOtherSet.Size = New System.Drawing.Size(430, 22)
        Me.mnuOtherSet.Text = "Other settings"
        '
        'mnuAlwaysShowProjectDirectorySettingsOnStartup
        '
        Me.mnuAlwaysShowProjectDirectorySettingsOnStartup.Name = "mnuAlwaysShowProjectDirectorySettingsOnStartup"
        Me.mnuAlwaysShowProjectDirectorySettingsOnStartup.Size = New System.Drawing.Size(430, 22)
        Me.mnuAlwaysShowProjectDirectorySettingsOnStartup.Text = "Always show project directory settings on startup"
        Me.mnuAlwaysShowProjectDirectorySettingsOnStartup.ToolTipText = "I.e. show even when both the Image files directory- and" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the .Pos files directory p" & _
            "aths are empty."
        '
        'TryRetrieveSettingsFromAnOldCooRecorderVersionParameterFileToolStripMenuItem
        '
        Me.TryRetrieveSettingsFromAnOldCooRecorderVersionParameterFileToolStripMenuItem.Name = "TryRetrieveSettingsFromAnOldCooRecorderVersionParameterFileToolStripMenuItem"
        Me.TryRetrieveSettingsFromAnOldCooRecorderVersionParameterFileToolStripMenuItem.Size = New System.Drawing.Size(430, 22)
        Me.TryRetrieveSettingsFromAnOldCooRecorderVersionParameterFileToolStripMenuItem.Text = "Try retrieve settings from an old CooRecorder version parameter file"
        '
        'mnuMore
        '
        Me.mnuMore.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCancelAutoPoints, Me.mnuA2, Me.mnuTuneAutoPlace, Me.mnuAddLateWoodPoints, Me.mnuMarkLateWoodPoints, Me.mnuA3, Me.mnuErasePoints, Me.mnuEraseAllSeasonwood, Me.mnuSaveAsposWithOrigoAdjustment, Me.ToolStripSeparator4, Me.mnuSetDate})
        Me.mnuMore.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuMore.Name = "mnuMore"
        Me.mnuMore.Size = New System.Drawing.Size(47, 20)
        Me.mnuMore.Text = "More"
        '
        'mnuCancelAutoPoints
        '
        Me.mnuCancelAutoPoints.Enabled = False
        Me.mnuCancelAutoPoints.Name = "mnuCancelAutoPoints"
        Me.mnuCancelAutoPoints.Size = New System.Drawing.Size(377, 22)
        Me.mnuCancelAutoPoints.Text = "Cancel latest auto placed points (C)"
        '
        'mnuA2
        '
        Me.mnuA2.Name = "mnuA2"
        Me.mnuA2.Size = New System.Drawing.Size(374, 6)
        '
        'mnuTuneAutoPlace
        '
        Me.mnuTuneAutoPlace.Enabled = False
        Me.mnuTuneAutoPlace.Name = "mnuTuneAutoPlace"
        Me.mnuTuneAutoPlace.Size = New System.Drawing.Size(377, 22)
        Me.mnuTuneAutoPlace.Text = "Tune auto place mechanism to background of this image"
        '
        'mnuAddLateWoodPoints
        '
        Me.mnuAddLateWoodPoints.Enabled = False
        Me.mnuAddLateWoodPoints.Name = "mnuAddLateWoodPoints"
        Me.mnuAddLateWoodPoints.Size = New System.Drawing.Size(377, 22)
        Me.mnuAddLateWoodPoints.Text = "Add earlywood/latewood border points"
        '
        'mnuMarkLateWoodPoints
        '
        Me.mnuMarkLateWoodPoints.Enabled = False
        Me.mnuMarkLateWoodPoints.Name = "mnuMarkLateWoodPoints"
        Me.mnuMarkLateWoodPoints.Size = New System.Drawing.Size(377, 22)
        Me.mnuMarkLateWoodPoints.Text = "Mark missing earlywood/latewood border points"
        '
        'mnuA3
        '
        Me.mnuA3.Name = "mnuA3"
        Me.mnuA3.Size = New System.Drawing.Size(374, 6)
        '
        'mnuErasePoints
        '
        Me.mnuErasePoints.Enabled = False
        Me.mnuErasePoints.Name = "mnuErasePoints"
        Me.mnuErasePoints.Size = New System.Drawing.Size(377, 22)
        Me.mnuErasePoints.Text = "Erase all points between two endpoints (E)"
        '
        'mnuEraseAllSeasonwood
        '
        Me.mnuEraseAllSeasonwood.Enabled = False
        Me.mnuEraseAllSeasonwood.Name = "mnuEraseAllSeasonwood"
        Me.mnuEraseAllSeasonwood.Size = New System.Drawing.Size(377, 22)
        Me.mnuEraseAllSeasonwood.Text = "Erase all seasonwood points between two endpoints"
        '
        'mnuSaveAsposWithOrigoAdjustment
        '
        Me.mnuSaveAsposWithOrigoAdjustment.Enabled = False
        Me.mnuSaveAsposWithOrigoAdjustment.Name = "mnuSaveAsposWithOrigoAdjustment"
        Me.mnuSaveAsposWithOrigoAdjustment.Size = New System.Drawing.Size(377, 22)
        Me.mnuSaveAsposWithOrigoAdjustment.Text = "Save as .pos with adjustment of origin of coordinates"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(374, 6)
        '
        'mnuSetDate
        '
        Me.mnuSetDate.Enabled = False
        Me.mnuSetDate.Name = "mnuSetDate"
        Me.mnuSetDate.Size = New System.Drawing.Size(377, 22)
        Me.mnuSetDate.Text = "Set Year (Y) of selected point or else of Ring 0"
        '
        'CICalibrationToolStripMenuItem
        '
        Me.CICalibrationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBlueChannelSettings, Me.mnuChangeNumberOfColorIntensityCICollectors, Me.mnuSaveCurrentCICollectorsInAFile, Me.mnuLoadOldCICollectorsFromFile, Me.mnuDensitometer, Me.mnuCICalibrationHeader, Me.mnuReadIT8CalibrationFile, Me.mnuReadPartof_IT8CalibrationTargetAndData, Me.mnuShowCalibrationCurve, Me.ToolStripSeparator7, Me.mnuRemindMeAboutCalibration, Me.mnuTransformImageByCalibration, Me.mnuSaveCurrentImage})
        Me.CICalibrationToolStripMenuItem.Name = "CICalibrationToolStripMenuItem"
        Me.CICalibrationToolStripMenuItem.Size = New System.Drawing.Size(113, 20)
        Me.CICalibrationToolStripMenuItem.Text = "CI-Measurements"
        Me.CICalibrationToolStripMenuItem.ToolTipText = "Color Intensity measurements" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Blue channel)"
        '
        'mnuBlueChannelSettings
        '
        Me.mnuBlueChannelSettings.Name = "mnuBlueChannelSettings"
        Me.mnuBlueChannelSettings.Size = New System.Drawing.Size(575, 22)
        Me.mnuBlueChannelSettings.Text = "Settings for color intensity (CI) measurements and Calibration"
        '
        'mnuChangeNumberOfColorIntensityCICollectors
        '
        Me.mnuChangeNumberOfColorIntensityCICollectors.Name = "mnuChangeNumberOfColorIntensityCICollectors"
        Me.mnuChangeNumberOfColorIntensityCICollectors.Size = New System.Drawing.Size(575, 22)
        Me.mnuChangeNumberOfColorIntensityCICollectors.Text = "Change number of Color Intensity (CI) collectors"
        Me.mnuChangeNumberOfColorIntensityCICollectors.ToolTipText = "You can have a maximum of 8 collectors"
        '
        'mnuSaveCurrentCICollectorsInAFile
        '
        Me.mnuSaveCurrentCICollectorsInAFile.Name = "mnuSaveCurrentCICollectorsInAFile"
        Me.mnuSaveCurrentCICollectorsInAFile.Size = New System.Drawing.Size(575, 22)
        Me.mnuSaveCurrentCICollectorsInAFile.Text = "Save current CI collectors in a file"
        '
        'mnuLoadOldCICollectorsFromFile
        '
        Me.mnuLoadOldCICollectorsFromFile.Name = "mnuLoadOldCICollectorsFromFile"
        Me.mnuLoadOldCICollectorsFromFile.Size = New System.Drawing.Size(575, 22)
        Me.mnuLoadOldCICollectorsFromFile.Text = "Load old CI collectors from file"
        '
        'mnuDensitometer
        '
        Me.mnuDensitometer.Name = "mnuDensitometer"
        Me.mnuDensitometer.Size = New System.Drawing.Size(575, 22)
        Me.mnuDensitometer.Text = "Densitometer (T)"
        '
        'mnuCICalibrationHeader
        '
        Me.mnuCICalibrationHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCICalibrationHeader.Name = "mnuCICalibrationHeader"
        Me.mnuCICalibrationHeader.Size = New System.Drawing.Size(575, 22)
        Me.mnuCICalibrationHeader.Text = "CI calibration:"
        '
        'mnuReadIT8CalibrationFile
        '
        Me.mnuReadIT8CalibrationFile.Name = "mnuReadIT8CalibrationFile"
        Me.mnuReadIT8CalibrationFile.Size = New System.Drawing.Size(575, 22)
        Me.mnuReadIT8CalibrationFile.Text = "Read IT8 calibration target and data (creates points for a new calibration curve)"
        '
        'mnuReadPartof_IT8CalibrationTargetAndData
        '
        Me.mnuReadPartof_IT8CalibrationTargetAndData.Name = "mnuReadPartof_IT8CalibrationTargetAndData"
        Me.mnuReadPartof_IT8CalibrationTargetAndData.Size = New System.Drawing.Size(575, 22)
        Me.mnuReadPartof_IT8CalibrationTargetAndData.Text = "Read a SMALL part of IT8 calibration target and data (creates points for a new cal" & _
            "ibration curve)"
        '
        'mnuShowCalibrationCurve
        '
        Me.mnuShowCalibrationCurve.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuShowCalibrationCurve.Name = "mnuShowCalibrationCurve"
        Me.mnuShowCalibrationCurve.Size = New System.Drawing.Size(575, 22)
        Me.mnuShowCalibrationCurve.Text = "Create or load calibration curve"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(572, 6)
        '
        'mnuRemindMeAboutCalibration
        '
        Me.mnuRemindMeAboutCalibration.CheckOnClick = True
        Me.mnuRemindMeAboutCalibration.Name = "mnuRemindMeAboutCalibration"
        Me.mnuRemindMeAboutCalibration.Size = New System.Drawing.Size(575, 22)
        Me.mnuRemindMeAboutCalibration.Text = "Remind me about calibration"
        Me.mnuRemindMeAboutCalibration.ToolTipText = "Reminds you about calibration if it is not active when you" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "open a .pos file or when you creat" & _
            "e CI data."
        '
        'mnuTransformImageByCalibration
        '
        Me.mnuTransformImageByCalibration.Name = "mnuTransformImageByCalibration"
        Me.mnuTransformImageByCalibration.Size = New System.Drawing.Size(575, 22)
        Me.mnuTransformImageByCalibration.Text = "Transform current image by calibration"
        '
        'mnuSaveCurrentImage
        '
        Me.mnuSaveCurrentImage.Name = "mnuSaveCurrentImage"
        Me.mnuSaveCurrentImage.Size = New System.Drawing.Size(575, 22)
        Me.mnuSaveCurrentImage.Text = "Save current image"
        '
        'RunToolStripMenuItem
        '
        Me.RunToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartRingWidthCurveConverterProgramToolStripMenuItem})
        Me.RunToolStripMenuItem.Name = "RunToolStripMenuItem"
        Me.RunToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.RunToolStripMenuItem.Text = "Run"
        '
        'StartRingWidthCurveConverterProgramToolStripMenuItem
        '
        Me.StartRingWidthCurveConverterProgramToolStripMenuItem.Name = "StartRingWidthCurveConverterProgramToolStripMenuItem"
        Me.StartRingWidthCurveConverterProgramToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.StartRingWidthCurveConverterProgramToolStripMenuItem.Text = "Start Ring Width Curve Converter program"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenSyreniaHelp, Me.HelpToolStripMenuItem, Me.mnuBar1, Me.mnuEnterReg, Me.mnuBar2, Me.mnuAbout, Me.OpenSRGBLinearRGBCalculatorToolStripMenuItem})
        Me.mnuHelp.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "Help"
        '
        'mnuOpenSyreniaHelp
        '
        Me.mnuOpenSyreniaHelp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenSyreniaHelp.Name = "mnuOpenSyreniaHelp"
        Me.mnuOpenSyreniaHelp.Size = New System.Drawing.Size(412, 22)
        Me.mnuOpenSyreniaHelp.Text = "Open SyreniaWebHelp on CooRecorder in new browser window"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(412, 22)
        Me.HelpToolStripMenuItem.Text = "Open Local help in new browser window"
        '
        'mnuBar1
        '
        Me.mnuBar1.Name = "mnuBar1"
        Me.mnuBar1.Size = New System.Drawing.Size(409, 6)
        '
        'mnuEnterReg
        '
        Me.mnuEnterReg.Name = "mnuEnterReg"
        Me.mnuEnterReg.Size = New System.Drawing.Size(412, 22)
        Me.mnuEnterReg.Text = "Enter Registration Info"
        '
        'mnuBar2
        '
        Me.mnuBar2.Name = "mnuBar2"
        Me.mnuBar2.Size = New System.Drawing.Size(409, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(412, 22)
        Me.mnuAbout.Text = "About CooRecorder"
        '
        'OpenSRGBLinearRGBCalculatorToolStripMenuItem
        '
        Me.OpenSRGBLinearRGBCalculatorToolStripMenuItem.Name = "OpenSRGBLinearRGBCalculatorToolStripMenuItem"
        Me.OpenSRGBLinearRGBCalculatorToolStripMenuItem.Size = New System.Drawing.Size(412, 22)
        Me.OpenSRGBLinearRGBCalculatorToolStripMenuItem.Text = "Open sRGB-Linear RGB calculator"
        '
        'mnuCancel
        '
        Me.mnuCancel.BackColor = System.Drawing.Color.Red
        Me.mnuCancel.Name = "mnuCancel"
        Me.mnuCancel.Size = New System.Drawing.Size(111, 20)
        Me.mnuCancel.Text = "Cancel this Mode"
        '
        'tsTools
        '
        Me.tsTools.ImageScalingSize = New System.Drawing.Size(22, 22)
        Me.tsTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsLblScale, Me.tsBtnZoomIn, Me.tsBtnZoomOut, Me.tsBtnFitScreen, Me.tsBtnActual, Me.tsBtnHandtool, Me.ToolStripSeparator1, Me.tsBtnData, Me.tsBtnGroup, Me.tsBtnGroupExit, Me.ToolStripSeparator3, Me.tsBtnSelect, Me.tsBtnReplace, Me.tsBtnKill, Me.tsBtnDisable, Me.tsBtnStart, Me.tsBtnSeasonWood, Me.tsCrackMarker, Me.tsBtn_helP_Line, Me.ts_Btn_DistToPith, Me.tsBtnCalcBlue, Me.tsBtn_Densitometer, Me.ToolStripSeparator6, Me.tsBtn_ToCDendro, Me.ToolStripSeparator2, Me.tsBtnComment, Me.tsBtnAutoPlace, Me.tsBtnCalibrate, Me.tsBtnSetDPI})
        Me.tsTools.Location = New System.Drawing.Point(0, 24)
        Me.tsTools.Name = "tsTools"
        Me.tsTools.Size = New System.Drawing.Size(1320, 29)
        Me.tsTools.TabIndex = 20
        Me.tsTools.Text = "ToolStrip1"
        '
        'tsLblScale
        '
        Me.tsLblScale.AutoSize = False
        Me.tsLblScale.Name = "tsLblScale"
        Me.tsLblScale.Size = New System.Drawing.Size(45, 26)
        Me.tsLblScale.Text = "100%"
        Me.tsLblScale.ToolTipText = "Click to set percentage!"
        '
        'tsBtnZoomIn
        '
        Me.tsBtnZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnZoomIn.Image = CType(resources.GetObject("tsBtnZoomIn.Image"), System.Drawing.Image)
        Me.tsBtnZoomIn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnZoomIn.Name = "tsBtnZoomIn"
        Me.tsBtnZoomIn.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnZoomIn.Text = "ToolStripButton1"
        Me.tsBtnZoomIn.ToolTipText = "Zoom in (Z) - Click on picture to zoom in"
        '
        'tsBtnZoomOut
        '
        Me.tsBtnZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnZoomOut.Image = CType(resources.GetObject("tsBtnZoomOut.Image"), System.Drawing.Image)
        Me.tsBtnZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnZoomOut.Name = "tsBtnZoomOut"
        Me.tsBtnZoomOut.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnZoomOut.Text = "ToolStripButton2"
        Me.tsBtnZoomOut.ToolTipText = "Zoom out (Ctrl-Z)"
        '
        'tsBtnFitScreen
        '
        Me.tsBtnFitScreen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnFitScreen.Image = CType(resources.GetObject("tsBtnFitScreen.Image"), System.Drawing.Image)
        Me.tsBtnFitScreen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnFitScreen.Name = "tsBtnFitScreen"
        Me.tsBtnFitScreen.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnFitScreen.Text = "ToolStripButton1"
        Me.tsBtnFitScreen.ToolTipText = "Fit on screen"
        '
        'tsBtnActual
        '
        Me.tsBtnActual.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnActual.Image = CType(resources.GetObject("tsBtnActual.Image"), System.Drawing.Image)
        Me.tsBtnActual.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnActual.Name = "tsBtnActual"
        Me.tsBtnActual.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnActual.Text = "ToolStripButton1"
        Me.tsBtnActual.ToolTipText = "Actual pixels"
        '
        'tsBtnHandtool
        '
        Me.tsBtnHandtool.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnHandtool.Image = CType(resources.GetObject("tsBtnHandtool.Image"), System.Drawing.Image)
        Me.tsBtnHandtool.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnHandtool.Name = "tsBtnHandtool"
        Me.tsBtnHandtool.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnHandtool.Text = "ToolStripButton1"
        Me.tsBtnHandtool.ToolTipText = "Hand Tool (H) Drag picture with mouse"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AutoSize = False
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(20, 29)
        '
        'tsBtnData
        '
        Me.tsBtnData.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnData.Image = CType(resources.GetObject("tsBtnData.Image"), System.Drawing.Image)
        Me.tsBtnData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnData.Name = "tsBtnData"
        Me.tsBtnData.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnData.Text = "ToolStripButton1"
        Me.tsBtnData.ToolTipText = resources.GetString("tsBtnData.ToolTipText")
        '
        'tsBtnGroup
        '
        Me.tsBtnGroup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnGroup.Image = CType(resources.GetObject("tsBtnGroup.Image"), System.Drawing.Image)
        Me.tsBtnGroup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnGroup.Name = "tsBtnGroup"
        Me.tsBtnGroup.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnGroup.Text = "ToolStripButton1"
        Me.tsBtnGroup.ToolTipText = "More than one point per line selected! Right-click to change!"
        '
        'tsBtnGroupExit
        '
        Me.tsBtnGroupExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnGroupExit.Image = CType(resources.GetObject("tsBtnGroupExit.Image"), System.Drawing.Image)
        Me.tsBtnGroupExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnGroupExit.Name = "tsBtnGroupExit"
        Me.tsBtnGroupExit.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnGroupExit.Text = "ToolStripButton1"
        Me.tsBtnGroupExit.ToolTipText = "End of data group (Enter)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AutoSize = False
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(20, 29)
        '
        'tsBtnSelect
        '
        Me.tsBtnSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnSelect.Image = CType(resources.GetObject("tsBtnSelect.Image"), System.Drawing.Image)
        Me.tsBtnSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnSelect.Name = "tsBtnSelect"
        Me.tsBtnSelect.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnSelect.Text = "ToolStripButton1"
        Me.tsBtnSelect.ToolTipText = "Select a point mode (S)"
        '
        'tsBtnReplace
        '
        Me.tsBtnReplace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnReplace.Image = CType(resources.GetObject("tsBtnReplace.Image"), System.Drawing.Image)
        Me.tsBtnReplace.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnReplace.Name = "tsBtnReplace"
        Me.tsBtnReplace.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnReplace.Text = "ToolStripButton2"
        Me.tsBtnReplace.ToolTipText = "Replace selected point (R) - Then click to make the replacement point" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use ctrl-arrowke" & _
            "y to move the point stepwise." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click Enter to exit the Replace-mode."
        '
        'tsBtnKill
        '
        Me.tsBtnKill.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnKill.Image = CType(resources.GetObject("tsBtnKill.Image"), System.Drawing.Image)
        Me.tsBtnKill.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnKill.Name = "tsBtnKill"
        Me.tsBtnKill.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnKill.Text = "ToolStripButton3"
        Me.tsBtnKill.ToolTipText = "Delete/Kill (K) selected point"
        '
        'tsBtnDisable
        '
        Me.tsBtnDisable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnDisable.Image = CType(resources.GetObject("tsBtnDisable.Image"), System.Drawing.Image)
        Me.tsBtnDisable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnDisable.Name = "tsBtnDisable"
        Me.tsBtnDisable.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnDisable.Text = "ToolStripButton1"
        Me.tsBtnDisable.ToolTipText = "Click to DISABLE the selected point!"
        '
        'tsBtnStart
        '
        Me.tsBtnStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnStart.Image = CType(resources.GetObject("tsBtnStart.Image"), System.Drawing.Image)
        Me.tsBtnStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnStart.Name = "tsBtnStart"
        Me.tsBtnStart.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnStart.Text = "ToolStripButton2"
        Me.tsBtnStart.ToolTipText = "Click to make the selected point the start point for writing data."
        '
        'tsBtnSeasonWood
        '
        Me.tsBtnSeasonWood.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnSeasonWood.Image = CType(resources.GetObject("tsBtnSeasonWood.Image"), System.Drawing.Image)
        Me.tsBtnSeasonWood.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnSeasonWood.Name = "tsBtnSeasonWood"
        Me.tsBtnSeasonWood.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnSeasonWood.Text = "ToolStripButton3"
        Me.tsBtnSeasonWood.ToolTipText = "Set Wood-type border - Early/latewood borders (W)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use Ctrl-Click to place a new seas" & _
            "onwood point and make it snap" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to a line between the two adjacent yearly bord" & _
            "er (latewood) points."
        '
        'tsCrackMarker
        '
        Me.tsCrackMarker.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsCrackMarker.Image = CType(resources.GetObject("tsCrackMarker.Image"), System.Drawing.Image)
        Me.tsCrackMarker.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsCrackMarker.Name = "tsCrackMarker"
        Me.tsCrackMarker.Size = New System.Drawing.Size(26, 26)
        Me.tsCrackMarker.ToolTipText = "CrackMarker (M)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use Ctrl-Click to place a new crackmarker point and make it snap" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to a line betwe" & _
            "en the two adjacent yearly border (latewood) points." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'tsBtn_helP_Line
        '
        Me.tsBtn_helP_Line.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtn_helP_Line.Image = CType(resources.GetObject("tsBtn_helP_Line.Image"), System.Drawing.Image)
        Me.tsBtn_helP_Line.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtn_helP_Line.Name = "tsBtn_helP_Line"
        Me.tsBtn_helP_Line.Size = New System.Drawing.Size(26, 26)
        Me.tsBtn_helP_Line.Text = "ToolStripButton1"
        Me.tsBtn_helP_Line.ToolTipText = "helP-line/suPPort line (P)"
        '
        'ts_Btn_DistToPith
        '
        Me.ts_Btn_DistToPith.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_Btn_DistToPith.Image = CType(resources.GetObject("ts_Btn_DistToPith.Image"), System.Drawing.Image)
        Me.ts_Btn_DistToPith.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Btn_DistToPith.Name = "ts_Btn_DistToPith"
        Me.ts_Btn_DistToPith.Size = New System.Drawing.Size(26, 26)
        Me.ts_Btn_DistToPith.Text = "ToolStripButton1"
        Me.ts_Btn_DistToPith.ToolTipText = "Set distance to pith (DTP)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(DTP is shown in a collection column" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in CDendro.)"
        '
        'tsBtnCalcBlue
        '
        Me.tsBtnCalcBlue.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnCalcBlue.Image = CType(resources.GetObject("tsBtnCalcBlue.Image"), System.Drawing.Image)
        Me.tsBtnCalcBlue.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnCalcBlue.Name = "tsBtnCalcBlue"
        Me.tsBtnCalcBlue.Size = New System.Drawing.Size(26, 26)
        Me.tsBtnCalcBlue.ToolTipText = "Calculate Color Intensity (CI) data (like Latewood blue channel or MXD)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Right-click for C" & _
            "I Settings!"
        '
        'tsBtn_Densitometer
        '
        Me.tsBtn_Densitometer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtn_Densitometer.Image = CType(resources.GetObject("tsBtn_Densitometer.Image"), System.Drawing.Image)
        Me.tsBtn_Densitometer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtn_Densitometer.Name = "tsBtn_Densitometer"
        Me.tsBtn_Densitometer.Size = New System.Drawing.Size(26, 26)
        Me.tsBtn_Densitometer.Text = "ToolStripButton1"
        Me.tsBtn_Densitometer.ToolTipText = "Densitometer (T)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "show color(T)hickness"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.AutoSize = False
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(20, 29)
        '
        'tsBtn_ToCDendro
        '
        Me.tsBtn_ToCDendro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtn_ToCDendro.Image = CType(resources.GetObject("tsBtn_ToCDendro.Image"), System.Drawing.Image)
        Me.tsBtn_ToCDendro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtn_ToCDendro.Name = "tsBtn_ToCDendro"
        Me.tsBtn_ToCDendro.Size = New System.Drawing.Size(26, 26)
        Me.tsBtn_ToCDendro.Text = "ToolStripButton1"
        Me.tsBtn_ToCDendro.ToolTipText = "CDendro" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Right-click to setup path to another versi" & _
            "on of CDendro"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.AutoSize = False
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(20, 29)
        '
        'tsBtnComment
        '
        Me.tsBtnComment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBtnComment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnComment.Name = "tsBtnComment"
        Me.tsBtnComment.Size = New System.Drawing.Size(65, 26)
        Me.tsBtnComment.Text = "Comment"
        Me.tsBtnComment.ToolTipText = "For registration of sample properties and a comment."
        '
        'tsBtnAutoPlace
        '
        Me.tsBtnAutoPlace.BackColor = System.Drawing.SystemColors.Control
        Me.tsBtnAutoPlace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBtnAutoPlace.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnAutoPlace.Name = "tsBtnAutoPlace"
        Me.tsBtnAutoPlace.Size = New System.Drawing.Size(65, 26)
        Me.tsBtnAutoPlace.Text = "AutoPlace"
        Me.tsBtnAutoPlace.ToolTipText = "Auto-place points (A)"
        '
        'tsBtnCalibrate
        '
        Me.tsBtnCalibrate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBtnCalibrate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnCalibrate.Name = "tsBtnCalibrate"
        Me.tsBtnCalibrate.Size = New System.Drawing.Size(81, 26)
        Me.tsBtnCalibrate.Text = "DPI-Calibrate"
        Me.tsBtnCalibrate.ToolTipText = "Click to calibrate actual DPI resolution."
        '
        'tsBtnSetDPI
        '
        Me.tsBtnSetDPI.Name = "tsBtnSetDPI"
        Me.tsBtnSetDPI.Size = New System.Drawing.Size(102, 26)
        Me.tsBtnSetDPI.Text = "DPI and data-type"
        Me.tsBtnSetDPI.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        Me.tsBtnSetDPI.ToolTipText = "Set DPI value and data type"
        '
        'imlIcons
        '
        Me.imlIcons.ImageStream = CType(resources.GetObject("imlIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlIcons.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imlIcons.Images.SetKeyName(0, "ZOOMIN")
        Me.imlIcons.Images.SetKeyName(1, "ZOOMINS")
        Me.imlIcons.Images.SetKeyName(2, "ZOOMOUT")
        Me.imlIcons.Images.SetKeyName(3, "ZOOMOUTS")
        Me.imlIcons.Images.SetKeyName(4, "FITSCREEN")
        Me.imlIcons.Images.SetKeyName(5, "ACTUALPIXELS")
        Me.imlIcons.Images.SetKeyName(6, "MOVEPIC")
        Me.imlIcons.Images.SetKeyName(7, "MOVEPICD")
        Me.imlIcons.Images.SetKeyName(8, "MOVEPICS")
        Me.imlIcons.Images.SetKeyName(9, "DATA")
        Me.imlIcons.Images.SetKeyName(10, "DATAS")
        Me.imlIcons.Images.SetKeyName(11, "ONEPOINT")
        Me.imlIcons.Images.SetKeyName(12, "MOREPOINTS")
        Me.imlIcons.Images.SetKeyName(13, "ENDLINE")
        Me.imlIcons.Images.SetKeyName(14, "ENDLINED")
        Me.imlIcons.Images.SetKeyName(15, "SELECT")
        Me.imlIcons.Images.SetKeyName(16, "SELECTD")
        Me.imlIcons.Images.SetKeyName(17, "SELECTS")
        Me.imlIcons.Images.SetKeyName(18, "REPLACE")
        Me.imlIcons.Images.SetKeyName(19, "REPLACED")
        Me.imlIcons.Images.SetKeyName(20, "REPLACES")
        Me.imlIcons.Images.SetKeyName(21, "DELETE")
        Me.imlIcons.Images.SetKeyName(22, "DELETED")
        Me.imlIcons.Images.SetKeyName(23, "DELETES")
        Me.imlIcons.Images.SetKeyName(24, "DISABLE")
        Me.imlIcons.Images.SetKeyName(25, "DISABLES")
        Me.imlIcons.Images.SetKeyName(26, "STARTPNT")
        Me.imlIcons.Images.SetKeyName(27, "STARTPNTD")
        Me.imlIcons.Images.SetKeyName(28, "STARTPNTS")
        Me.imlIcons.Images.SetKeyName(29, "HANDTOOL")
        Me.imlIcons.Images.SetKeyName(30, "HANDTOOLD")
        Me.imlIcons.Images.SetKeyName(31, "HANDTOOLS")
        Me.imlIcons.Images.SetKeyName(32, "SEASONWOOD")
        Me.imlIcons.Images.SetKeyName(33, "SEASONWOODS")
        Me.imlIcons.Images.SetKeyName(34, "CRACKMARKERLIGHT")
        Me.imlIcons.Images.SetKeyName(35, "CRACKMARKER")
        Me.imlIcons.Images.SetKeyName(36, "LINETOOLLIGHT")
        Me.imlIcons.Images.SetKeyName(37, "LINETOOL")
        Me.imlIcons.Images.SetKeyName(38, "DTPTOOLLIGHT")
        Me.imlIcons.Images.SetKeyName(39, "DTPTOOL")
        Me.imlIcons.Images.SetKeyName(40, "DATATS")
        Me.imlIcons.Images.SetKeyName(41, "DATAT")
        '
        'ToolTipFileinfo
        '
        Me.ToolTipFileinfo.AutoPopDelay = 20000
        Me.ToolTipFileinfo.InitialDelay = 500
        Me.ToolTipFileinfo.ReshowDelay = 100
        '
        'lblPinG
        '
        Me.lblPinG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPinG.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPinG.Location = New System.Drawing.Point(116, 54)
        Me.lblPinG.Name = "lblPinG"
        Me.lblPinG.Size = New System.Drawing.Size(29, 24)
        Me.lblPinG.TabIndex = 27
        Me.lblPinG.Text = "14"
        Me.lblPinG.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTipFileinfo.SetToolTip(Me.lblPinG, "Number of points within current group.")
        '
        'txtPointLabel
        '
        Me.txtPointLabel.AcceptsReturn = True
        Me.txtPointLabel.Location = New System.Drawing.Point(211, 57)
        Me.txtPointLabel.Name = "txtPointLabel"
        Me.txtPointLabel.Size = New System.Drawing.Size(83, 20)
        Me.txtPointLabel.TabIndex = 23
        Me.txtPointLabel.TabStop = False
        Me.ToolTipFileinfo.SetToolTip(Me.txtPointLabel, "Update mode for a point label is pink background!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press Enter to confirm an updated" & _
                " text!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press Esc to quit update mode with no change." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "A mous" & _
                "e double-click will widen (or shrink)  the text box.")
        '
        'lblPntComment
        '
        Me.lblPntComment.AutoSize = True
        Me.lblPntComment.Location = New System.Drawing.Point(151, 61)
        Me.lblPntComment.Name = "lblPntComment"
        Me.lblPntComment.Size = New System.Drawing.Size(59, 13)
        Me.lblPntComment.TabIndex = 22
        Me.lblPntComment.Text = "Point-label:"
        Me.ToolTipFileinfo.SetToolTip(Me.lblPntComment, "Update mode for a point label is pink background!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press Enter to confirm an updated" & _
                " text!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press Esc to quit update mode with no change." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "A doub" & _
                "le-click will widen the text box." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'btnGetVerticalLinePosition
        '
        Me.btnGetVerticalLinePosition.Location = New System.Drawing.Point(120, 12)
        Me.btnGetVerticalLinePosition.Name = "btnGetVerticalLinePosition"
        Me.btnGetVerticalLinePosition.Size = New System.Drawing.Size(56, 19)
        Me.btnGetVerticalLinePosition.TabIndex = 3
        Me.btnGetVerticalLinePosition.Text = "Redraw!"
        Me.ToolTipFileinfo.SetToolTip(Me.btnGetVerticalLinePosition, resources.GetString("btnGetVerticalLinePosition.ToolTip"))
        Me.btnGetVerticalLinePosition.UseVisualStyleBackColor = True
        '
        'chkTopScroll
        '
        Me.chkTopScroll.AutoSize = True
        Me.chkTopScroll.Location = New System.Drawing.Point(1032, 2)
        Me.chkTopScroll.Name = "chkTopScroll"
        Me.chkTopScroll.Size = New System.Drawing.Size(75, 17)
        Me.chkTopScroll.TabIndex = 123
        Me.chkTopScroll.Text = "Image pos"
        Me.ToolTipFileinfo.SetToolTip(Me.chkTopScroll, "Displays scrollbars for positioning image on screen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "when the image does not fill the scre" & _
                "en.")
        Me.chkTopScroll.UseVisualStyleBackColor = True
        '
        'txtVerticalLinesDist
        '
        Me.txtVerticalLinesDist.Location = New System.Drawing.Point(119, 34)
        Me.txtVerticalLinesDist.Name = "txtVerticalLinesDist"
        Me.txtVerticalLinesDist.Size = New System.Drawing.Size(57, 20)
        Me.txtVerticalLinesDist.TabIndex = 1
        Me.txtVerticalLinesDist.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTipFileinfo.SetToolTip(Me.txtVerticalLinesDist, resources.GetString("txtVerticalLinesDist.ToolTip"))
        '
        'lblFileInfo
        '
        Me.lblFileInfo.AutoSize = True
        Me.lblFileInfo.Enabled = False
        Me.lblFileInfo.Location = New System.Drawing.Point(311, 60)
        Me.lblFileInfo.Name = "lblFileInfo"
        Me.lblFileInfo.Size = New System.Drawing.Size(125, 13)
        Me.lblFileInfo.TabIndex = 25
        Me.lblFileInfo.Text = "(Image and filename info)"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 577)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1320, 22)
        Me.StatusStrip1.TabIndex = 26
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(61, 17)
        Me.ToolStripStatusLabel1.Text = "                  "
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(19, 17)
        Me.ToolStripStatusLabel2.Text = "    "
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Timer1
        '
        '
        'grpVerticalLines
        '
        Me.grpVerticalLines.Controls.Add(Me.chkConnectPoints)
        Me.grpVerticalLines.Controls.Add(Me.btnGetVerticalLinePosition)
        Me.grpVerticalLines.Controls.Add(Me.Label1)
        Me.grpVerticalLines.Controls.Add(Me.txtVerticalLinesDist)
        Me.grpVerticalLines.Controls.Add(Me.chkWithVerticalLines)
        Me.grpVerticalLines.Location = New System.Drawing.Point(1111, 6)
        Me.grpVerticalLines.Name = "grpVerticalLines"
        Me.grpVerticalLines.Size = New System.Drawing.Size(188, 72)
        Me.grpVerticalLines.TabIndex = 28
        Me.grpVerticalLines.TabStop = False
        Me.grpVerticalLines.Text = "Vertical lines && Point connections"
        Me.grpVerticalLines.Visible = False
        '
        'chkConnectPoints
        '
        Me.chkConnectPoints.AutoSize = True
        Me.chkConnectPoints.Location = New System.Drawing.Point(9, 52)
        Me.chkConnectPoints.Name = "chkConnectPoints"
        Me.chkConnectPoints.Size = New System.Drawing.Size(97, 17)
        Me.chkConnectPoints.TabIndex = 4
        Me.chkConnectPoints.Text = "Connect points"
        Me.chkConnectPoints.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Line distance (pixels)"
        '
        'chkWithVerticalLines
        '
        Me.chkWithVerticalLines.AutoSize = True
        Me.chkWithVerticalLines.Location = New System.Drawing.Point(6, 16)
        Me.chkWithVerticalLines.Name = "chkWithVerticalLines"
        Me.chkWithVerticalLines.Size = New System.Drawing.Size(112, 17)
        Me.chkWithVerticalLines.TabIndex = 0
        Me.chkWithVerticalLines.Text = "Draw vertical lines"
        Me.chkWithVerticalLines.UseVisualStyleBackColor = True
        '
        'TopVScroll
        '
        Me.TopVScroll.Location = New System.Drawing.Point(1013, -1)
        Me.TopVScroll.Maximum = 113
        Me.TopVScroll.Name = "TopVScroll"
        Me.TopVScroll.Size = New System.Drawing.Size(17, 98)
        Me.TopVScroll.TabIndex = 121
        Me.TopVScroll.Value = 50
        '
        'topHScroll
        '
        Me.topHScroll.Location = New System.Drawing.Point(915, 0)
        Me.topHScroll.Maximum = 113
        Me.topHScroll.Name = "topHScroll"
        Me.topHScroll.Size = New System.Drawing.Size(98, 17)
        Me.topHScroll.TabIndex = 122
        Me.topHScroll.Value = 50
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "calibrate.gif")
        Me.ImageList1.Images.SetKeyName(1, "calibrateDimmed.gif")
        Me.ImageList1.Images.SetKeyName(2, "measureringsOrBlue.gif")
        Me.ImageList1.Images.SetKeyName(3, "measureringsOrBlueDimmed.gif")
        Me.ImageList1.Images.SetKeyName(4, "seasonwood.gif")
        Me.ImageList1.Images.SetKeyName(5, "seasonwoodDimmed.gif")
        Me.ImageList1.Images.SetKeyName(6, "retrievecurve.gif")
        Me.ImageList1.Images.SetKeyName(7, "retrievecurveDimmed.gif")
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1320, 599)
        Me.Controls.Add(Me.chkTopScroll)
        Me.Controls.Add(Me.topHScroll)
        Me.Controls.Add(Me.TopVScroll)
        Me.Controls.Add(Me.grpVerticalLines)
        Me.Controls.Add(Me.txtPointLabel)
        Me.Controls.Add(Me.lblPinG)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lblFileInfo)
        Me.Controls.Add(Me.lblPntComment)
        Me.Controls.Add(Me.tsTools)
        Me.Controls.Add(Me.MainMenu1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "CooRecorder .net Test version"
        Me.Controls.SetChildIndex(Me.lblOlderTimes, 0)
        Me.Controls.SetChildIndex(Me.MainMenu1, 0)
        Me.Controls.SetChildIndex(Me.tsTools, 0)
        Me.Controls.SetChildIndex(Me.lblPntComment, 0)
        Me.Controls.SetChildIndex(Me.lblFileInfo, 0)
        Me.Controls.SetChildIndex(Me.StatusStrip1, 0)
        Me.Controls.SetChildIndex(Me.lblPinG, 0)
        Me.Controls.SetChildIndex(Me.txtPointLabel, 0)
        Me.Controls.SetChildIndex(Me.grpVerticalLines, 0)
        Me.Controls.SetChildIndex(Me.TopVScroll, 0)
        Me.Controls.SetChildIndex(Me.topHScroll, 0)
        Me.Controls.SetChildIndex(Me.chkTopScroll, 0)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.tsTools.ResumeLayout(False)
        Me.tsTools.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.grpVerticalLines.ResumeLayout(False)
        Me.grpVerticalLines.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
