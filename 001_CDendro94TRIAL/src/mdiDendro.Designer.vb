Partial Class mdiDendro
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiDendro))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSamples = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenANYCDendroFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenSingleSampleFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenSingleSampleFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenSingleSampleFilesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenPosFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenWidFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenSingleHeidelbergFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenSingleRwlFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenBelfastAppleFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenSheffieldDFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenCatrasFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenTucsonChronologyFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenTucsonMULTIChronologyFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuResetRememberFileFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenNormalizedFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCoordOpenYoungest = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDecSel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNone1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWritePos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWritePosAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWriteWidthAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveWidthAndPointLabels = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNone2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWriteDec1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveSampleInHeidelberg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveSampleInChronology = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNone3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSaveNorm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveNormAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMakeSampleFromCurrentCorridorData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNone4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetNoReference = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetNoSecondaryReferenceSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCloseAllSamples = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCloseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnunone5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCollections = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewCollection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewCollectionFromDecadal = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenMenuForCollectionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenMenuForCollectionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenFIL_Collection = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenTucsonrwlCollectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenHeidelbergCollectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenBesancontxtCollectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenCDendrorwcCollectionForSeasonWoodToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenTucsonCompactFormatFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenDendroDBFiledatAndConvertToHeidelbergFilefhToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuResetRememberFileFormat2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenAGroupOfCollectionFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenTabularFileAsACollection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportAMulticolumnTableOfData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportASingleColumnOfDataFromATable = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenMenuForSAVEOfACollection = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteAsFil_format = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteTucsonWithComments = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteTucsonNOComments = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteHeidelbergFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteHeidelbergFormatWithRingComments = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteHeidelbergFormat_NC = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsStrippedHeidelbergfhAsAboveButAdaptedForDplRToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteBesanconFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteCollectionAsCroppedMembersToA_fh_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.croppedMembersExtendedBy_C = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteCollectionInTabularFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyMemberInfoToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveSumByStem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveByStemAlternativs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveByStemRWL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveByStemHeidelberg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAllDetrended = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveDetrendedAlternatives = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveDetrendedRWL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveDetrendedHeidelberg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLateAndEarlyWoodMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteDecadalAlike = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteLateWoodAsDecadal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteEarlyWoodAsDecadal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveCollGrp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoneRwl1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWriteFilLbl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoneRwl2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTransformCollection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlignTheHeartsOfAllMembers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteRWLCompressed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRefreshReloadPosFilesOf_a_filCollection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreateListOfMembers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNone8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMenuAddToThisCollection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddTheseFilesToCollection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectDirectoryTreeToAddFrom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectSingleDirectoryToAddFrom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyMembersToTarget = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyHeaderToTarget = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUncheckHandling = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUncheckMembersAlsoInTargetCollec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUncheckMembersAlsoInTargetCollecSameENDYEAR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheckMembersWithSameStemAlreadyInTargetCollection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUncheckZeroSamples = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUncheckTooShortSamples = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUncheckNotHighEnoughCorr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUncheckNotLowEnoughCorr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUncheckTooLowOverlap = New System.Windows.Forms.ToolStripMenuItem()
        Me.UncheckOnNotFullOverlapOnReferenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUncheckMembersMarkedAsSameStem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommentHandling = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommentsClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommentCopyFilenames = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommentCopyMemberIdents = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommentInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClearProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenamePropertyKeys = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenumberAllMembers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNone9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMakeSortedVersionOfLastTestTowardsReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCollecReportSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPlotTimeLinesDiagram = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNone10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCreateRefofDec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNMethod = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowCurveNormalizationSelectorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolboxForNormalizationAlgorithmsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFontset = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSkeletonPlotDefaultSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSkeletonPlotAndPointerYearsSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoneS1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEnableCrossDatingQualityFunctions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEnableBesancontxtFileLookup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEnableSaveRingWidthAndPointLabelsData = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetHeavyDetrendParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMoreSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlotWinSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.TechnicalSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TryRetrieveOldParametersFromAnOldCDendroVersionParameterFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErrorReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSyreniaWebHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSyreniaNewsItems = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenSyreniaNews = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowUnreadNews = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSyreniaNewsLookupDisable = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalculateTTestValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HowToInsertOrRemoveAZeroRingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBar1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEnterReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBar2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDoCancel = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtn_ToCooRecorder = New System.Windows.Forms.ToolStripButton()
        Me.latencyTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MainMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator5, Me.mnuSamples, Me.mnuCollections, Me.mSettings, Me.ErrorReportsToolStripMenuItem, Me.mnuWindows, Me.mHelp, Me.mnuDoCancel, Me.WindowsListToolStripMenuItem, Me.ToolStripSeparator8, Me.tsBtn_ToCooRecorder})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.MdiWindowListItem = Me.mnuWindows
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.ShowItemToolTips = True
        Me.MainMenu1.Size = New System.Drawing.Size(775, 27)
        Me.MainMenu1.TabIndex = 1
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 23)
        '
        'mnuSamples
        '
        Me.mnuSamples.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenANYCDendroFile, Me.mnuOpenSingleSampleFiles, Me.OpenSingleSampleFilesToolStripMenuItem, Me.mnuCoordOpenYoungest, Me.ToolStripSeparator3, Me.mnuDecSel, Me.mnuNone1, Me.mnuWritePos, Me.mnuWritePosAs, Me.ToolStripSeparator6, Me.mnuWriteWidthAs, Me.mnuSaveWidthAndPointLabels, Me.mnuNone2, Me.mnuWriteDec1, Me.mnuSaveSampleInHeidelberg, Me.mnuSaveSampleInChronology, Me.mnuNone3, Me.mnuSaveNorm, Me.mnuSaveNormAs, Me.mnuMakeSampleFromCurrentCorridorData, Me.mnuNone4, Me.mnuSetNoReference, Me.SetNoSecondaryReferenceSelectedToolStripMenuItem, Me.ToolStripSeparator2, Me.mnuCloseAllSamples, Me.mnuCloseAll, Me.mnunone5, Me.mnuExit})
        Me.mnuSamples.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuSamples.Name = "mnuSamples"
        Me.mnuSamples.Size = New System.Drawing.Size(63, 23)
        Me.mnuSamples.Text = "&Samples"
        '
        'mnuOpenANYCDendroFile
        '
        Me.mnuOpenANYCDendroFile.Name = "mnuOpenANYCDendroFile"
        Me.mnuOpenANYCDendroFile.Size = New System.Drawing.Size(530, 22)
        Me.mnuOpenANYCDendroFile.Text = "Open ANY common CDendro sample or collection files, i.e. .pos, .wid, .rwl, .fh, " & _
    ".fil, .dat"
        '
        'mnuOpenSingleSampleFiles
        '
        Me.mnuOpenSingleSampleFiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenSingleSampleFiles.Name = "mnuOpenSingleSampleFiles"
        Me.mnuOpenSingleSampleFiles.Size = New System.Drawing.Size(530, 22)
        Me.mnuOpenSingleSampleFiles.Text = "Open one or more single sample files: .pos, .wid, .datw, .cat,  .d, .crn, .dxx"
        Me.mnuOpenSingleSampleFiles.ToolTipText = resources.GetString("mnuOpenSingleSampleFiles.ToolTipText")
        '
        'OpenSingleSampleFilesToolStripMenuItem
        '
        Me.OpenSingleSampleFilesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenSingleSampleFilesToolStripMenuItem1, Me.mnuOpenPosFile, Me.mnuOpenWidFile, Me.mnuOpenSingleHeidelbergFile, Me.mnuOpenSingleRwlFile, Me.mnuOpenBelfastAppleFile, Me.mnuOpenSheffieldDFile, Me.mnuOpenCatrasFile, Me.mnuOpenTucsonChronologyFile, Me.mnuOpenTucsonMULTIChronologyFile, Me.mnuResetRememberFileFormat, Me.mnuOpenNormalizedFile})
        Me.OpenSingleSampleFilesToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenSingleSampleFilesToolStripMenuItem.Name = "OpenSingleSampleFilesToolStripMenuItem"
        Me.OpenSingleSampleFilesToolStripMenuItem.Size = New System.Drawing.Size(530, 22)
        Me.OpenSingleSampleFilesToolStripMenuItem.Text = "Open single sample files ..."
        '
        'OpenSingleSampleFilesToolStripMenuItem1
        '
        Me.OpenSingleSampleFilesToolStripMenuItem1.Enabled = False
        Me.OpenSingleSampleFilesToolStripMenuItem1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenSingleSampleFilesToolStripMenuItem1.Name = "OpenSingleSampleFilesToolStripMenuItem1"
        Me.OpenSingleSampleFilesToolStripMenuItem1.Size = New System.Drawing.Size(360, 22)
        Me.OpenSingleSampleFilesToolStripMenuItem1.Text = "Open single sample files ..."
        '
        'mnuOpenPosFile
        '
        Me.mnuOpenPosFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenPosFile.Name = "mnuOpenPosFile"
        Me.mnuOpenPosFile.Size = New System.Drawing.Size(360, 22)
        Me.mnuOpenPosFile.Text = "Open CooRecorder/CDendro coordinate file (.pos)"
        '
        'mnuOpenWidFile
        '
        Me.mnuOpenWidFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenWidFile.Name = "mnuOpenWidFile"
        Me.mnuOpenWidFile.Size = New System.Drawing.Size(360, 22)
        Me.mnuOpenWidFile.Text = "Open CDendro ring width file (.wid)"
        '
        'mnuOpenSingleHeidelbergFile
        '
        Me.mnuOpenSingleHeidelbergFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenSingleHeidelbergFile.Name = "mnuOpenSingleHeidelbergFile"
        Me.mnuOpenSingleHeidelbergFile.Size = New System.Drawing.Size(360, 22)
        Me.mnuOpenSingleHeidelbergFile.Text = "Open single sample Heidelberg file (*.fh)"
        '
        'mnuOpenSingleRwlFile
        '
        Me.mnuOpenSingleRwlFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenSingleRwlFile.Name = "mnuOpenSingleRwlFile"
        Me.mnuOpenSingleRwlFile.Size = New System.Drawing.Size(360, 22)
        Me.mnuOpenSingleRwlFile.Text = "Open single sample Tucson .rwl file (.rwl)"
        '
        'mnuOpenBelfastAppleFile
        '
        Me.mnuOpenBelfastAppleFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenBelfastAppleFile.Name = "mnuOpenBelfastAppleFile"
        Me.mnuOpenBelfastAppleFile.Size = New System.Drawing.Size(360, 22)
        Me.mnuOpenBelfastAppleFile.Text = "Open Belfast Apple file (.datw)"
        '
        'mnuOpenSheffieldDFile
        '
        Me.mnuOpenSheffieldDFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenSheffieldDFile.Name = "mnuOpenSheffieldDFile"
        Me.mnuOpenSheffieldDFile.Size = New System.Drawing.Size(360, 22)
        Me.mnuOpenSheffieldDFile.Text = "Open Sheffield D-format file (.d)"
        '
        'mnuOpenCatrasFile
        '
        Me.mnuOpenCatrasFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenCatrasFile.Name = "mnuOpenCatrasFile"
        Me.mnuOpenCatrasFile.Size = New System.Drawing.Size(360, 22)
        Me.mnuOpenCatrasFile.Text = "Open Catras file (.cat)"
        '
        'mnuOpenTucsonChronologyFile
        '
        Me.mnuOpenTucsonChronologyFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenTucsonChronologyFile.Name = "mnuOpenTucsonChronologyFile"
        Me.mnuOpenTucsonChronologyFile.Size = New System.Drawing.Size(360, 22)
        Me.mnuOpenTucsonChronologyFile.Text = "Open Tucson CHRONOLOGY file (.crn)"
        '
        'mnuOpenTucsonMULTIChronologyFile
        '
        Me.mnuOpenTucsonMULTIChronologyFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenTucsonMULTIChronologyFile.Name = "mnuOpenTucsonMULTIChronologyFile"
        Me.mnuOpenTucsonMULTIChronologyFile.Size = New System.Drawing.Size(360, 22)
        Me.mnuOpenTucsonMULTIChronologyFile.Text = "Open Tucson  MULTI variants CHRONOLOGY file (.rwl_crns)"
        Me.mnuOpenTucsonMULTIChronologyFile.Visible = False
        '
        'mnuResetRememberFileFormat
        '
        Me.mnuResetRememberFileFormat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuResetRememberFileFormat.Name = "mnuResetRememberFileFormat"
        Me.mnuResetRememberFileFormat.Size = New System.Drawing.Size(360, 22)
        Me.mnuResetRememberFileFormat.Text = "Reset remember last selection for unknown file format"
        '
        'mnuOpenNormalizedFile
        '
        Me.mnuOpenNormalizedFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenNormalizedFile.Name = "mnuOpenNormalizedFile"
        Me.mnuOpenNormalizedFile.Size = New System.Drawing.Size(360, 22)
        Me.mnuOpenNormalizedFile.Text = "Open normalized file"
        '
        'mnuCoordOpenYoungest
        '
        Me.mnuCoordOpenYoungest.Name = "mnuCoordOpenYoungest"
        Me.mnuCoordOpenYoungest.Size = New System.Drawing.Size(530, 22)
        Me.mnuCoordOpenYoungest.Text = "Open youngest coordinate file of last path"
        Me.mnuCoordOpenYoungest.ToolTipText = "Will open the coordinate file (of a current path)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "that has most recently been updated."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(527, 6)
        Me.ToolStripSeparator3.Visible = False
        '
        'mnuDecSel
        '
        Me.mnuDecSel.Name = "mnuDecSel"
        Me.mnuDecSel.Size = New System.Drawing.Size(530, 22)
        Me.mnuDecSel.Text = "Select from decadal (or Heidelberg, .fh) file"
        Me.mnuDecSel.Visible = False
        '
        'mnuNone1
        '
        Me.mnuNone1.Name = "mnuNone1"
        Me.mnuNone1.Size = New System.Drawing.Size(527, 6)
        '
        'mnuWritePos
        '
        Me.mnuWritePos.Name = "mnuWritePos"
        Me.mnuWritePos.Size = New System.Drawing.Size(530, 22)
        Me.mnuWritePos.Text = "Save coordinate data"
        '
        'mnuWritePosAs
        '
        Me.mnuWritePosAs.Name = "mnuWritePosAs"
        Me.mnuWritePosAs.Size = New System.Drawing.Size(530, 22)
        Me.mnuWritePosAs.Text = "Save coordinate data as"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(527, 6)
        '
        'mnuWriteWidthAs
        '
        Me.mnuWriteWidthAs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuWriteWidthAs.Name = "mnuWriteWidthAs"
        Me.mnuWriteWidthAs.Size = New System.Drawing.Size(530, 22)
        Me.mnuWriteWidthAs.Text = "Save ring width data as  (one single column) (.wid)"
        '
        'mnuSaveWidthAndPointLabels
        '
        Me.mnuSaveWidthAndPointLabels.Name = "mnuSaveWidthAndPointLabels"
        Me.mnuSaveWidthAndPointLabels.Size = New System.Drawing.Size(530, 22)
        Me.mnuSaveWidthAndPointLabels.Text = "Save ring width and PointLabels data as (.wid)"
        '
        'mnuNone2
        '
        Me.mnuNone2.Name = "mnuNone2"
        Me.mnuNone2.Size = New System.Drawing.Size(527, 6)
        '
        'mnuWriteDec1
        '
        Me.mnuWriteDec1.Enabled = False
        Me.mnuWriteDec1.Name = "mnuWriteDec1"
        Me.mnuWriteDec1.Size = New System.Drawing.Size(530, 22)
        Me.mnuWriteDec1.Text = "Save ring widths in .rwl decadal format"
        '
        'mnuSaveSampleInHeidelberg
        '
        Me.mnuSaveSampleInHeidelberg.Name = "mnuSaveSampleInHeidelberg"
        Me.mnuSaveSampleInHeidelberg.Size = New System.Drawing.Size(530, 22)
        Me.mnuSaveSampleInHeidelberg.Text = "Save ring widths in Heidelberg format (suitable for publication)"
        '
        'mnuSaveSampleInChronology
        '
        Me.mnuSaveSampleInChronology.Name = "mnuSaveSampleInChronology"
        Me.mnuSaveSampleInChronology.Size = New System.Drawing.Size(530, 22)
        Me.mnuSaveSampleInChronology.Text = "Save as Tucon decadal CHRONOLOGY  file (.crn)"
        '
        'mnuNone3
        '
        Me.mnuNone3.Name = "mnuNone3"
        Me.mnuNone3.Size = New System.Drawing.Size(527, 6)
        '
        'mnuSaveNorm
        '
        Me.mnuSaveNorm.Name = "mnuSaveNorm"
        Me.mnuSaveNorm.Size = New System.Drawing.Size(530, 22)
        Me.mnuSaveNorm.Text = "Save normalized data"
        '
        'mnuSaveNormAs
        '
        Me.mnuSaveNormAs.Name = "mnuSaveNormAs"
        Me.mnuSaveNormAs.Size = New System.Drawing.Size(530, 22)
        Me.mnuSaveNormAs.Text = "Save normalized data As"
        '
        'mnuMakeSampleFromCurrentCorridorData
        '
        Me.mnuMakeSampleFromCurrentCorridorData.Name = "mnuMakeSampleFromCurrentCorridorData"
        Me.mnuMakeSampleFromCurrentCorridorData.Size = New System.Drawing.Size(530, 22)
        Me.mnuMakeSampleFromCurrentCorridorData.Text = "Make sample from current Corridor data"
        '
        'mnuNone4
        '
        Me.mnuNone4.Name = "mnuNone4"
        Me.mnuNone4.Size = New System.Drawing.Size(527, 6)
        '
        'mnuSetNoReference
        '
        Me.mnuSetNoReference.Name = "mnuSetNoReference"
        Me.mnuSetNoReference.Size = New System.Drawing.Size(530, 22)
        Me.mnuSetNoReference.Text = "Set no reference selected"
        '
        'SetNoSecondaryReferenceSelectedToolStripMenuItem
        '
        Me.SetNoSecondaryReferenceSelectedToolStripMenuItem.Name = "SetNoSecondaryReferenceSelectedToolStripMenuItem"
        Me.SetNoSecondaryReferenceSelectedToolStripMenuItem.Size = New System.Drawing.Size(530, 22)
        Me.SetNoSecondaryReferenceSelectedToolStripMenuItem.Text = "Set no Secondary reference selected"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(527, 6)
        '
        'mnuCloseAllSamples
        '
        Me.mnuCloseAllSamples.Name = "mnuCloseAllSamples"
        Me.mnuCloseAllSamples.Size = New System.Drawing.Size(530, 22)
        Me.mnuCloseAllSamples.Text = "Close all Samples"
        '
        'mnuCloseAll
        '
        Me.mnuCloseAll.Name = "mnuCloseAll"
        Me.mnuCloseAll.Size = New System.Drawing.Size(530, 22)
        Me.mnuCloseAll.Text = "Close all windows"
        '
        'mnunone5
        '
        Me.mnunone5.Name = "mnunone5"
        Me.mnunone5.Size = New System.Drawing.Size(527, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(530, 22)
        Me.mnuExit.Text = "Exit"
        '
        'mnuCollections
        '
        Me.mnuCollections.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewCollection, Me.mnuNewCollectionFromDecadal, Me.OpenMenuForCollectionsToolStripMenuItem, Me.OpenAGroupOfCollectionFilesToolStripMenuItem, Me.mnuOpenTabularFileAsACollection, Me.ToolStripSeparator7, Me.OpenMenuForSAVEOfACollection, Me.mnuSaveSumByStem, Me.mnuSaveAllDetrended, Me.mnuLateAndEarlyWoodMenu, Me.mnuSaveCollGrp, Me.mnuNoneRwl1, Me.mnuWriteFilLbl, Me.mnuNoneRwl2, Me.mnuTransformCollection, Me.mnuRefreshReloadPosFilesOf_a_filCollection, Me.mnuCreateListOfMembers, Me.mnuNone8, Me.mnuMenuAddToThisCollection, Me.mnuCopyMembersToTarget, Me.mnuCopyHeaderToTarget, Me.mnuUncheckHandling, Me.mnuCommentHandling, Me.mnuRenamePropertyKeys, Me.mnuRenumberAllMembers, Me.mnuNone9, Me.mnuMakeSortedVersionOfLastTestTowardsReport, Me.mnuCollecReportSaveAs, Me.mnuOpenReport, Me.ToolStripSeparator1, Me.mnuPlotTimeLinesDiagram, Me.mnuNone10, Me.mnuCreateRefofDec})
        Me.mnuCollections.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuCollections.Name = "mnuCollections"
        Me.mnuCollections.Size = New System.Drawing.Size(78, 23)
        Me.mnuCollections.Text = "&Collections"
        '
        'mnuNewCollection
        '
        Me.mnuNewCollection.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuNewCollection.Name = "mnuNewCollection"
        Me.mnuNewCollection.Size = New System.Drawing.Size(548, 22)
        Me.mnuNewCollection.Text = "Create new empty collection"
        Me.mnuNewCollection.ToolTipText = "Right-click to keep current window on top!"
        '
        'mnuNewCollectionFromDecadal
        '
        Me.mnuNewCollectionFromDecadal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuNewCollectionFromDecadal.Name = "mnuNewCollectionFromDecadal"
        Me.mnuNewCollectionFromDecadal.Size = New System.Drawing.Size(548, 22)
        Me.mnuNewCollectionFromDecadal.Text = "Open collections from .fil, .rwl, .rwc, Heidelbg *.fh, DendroDB .dat or Besancon " & _
    ".txt file"
        '
        'OpenMenuForCollectionsToolStripMenuItem
        '
        Me.OpenMenuForCollectionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenMenuForCollectionsToolStripMenuItem1, Me.mnuOpenFIL_Collection, Me.OpenTucsonrwlCollectionToolStripMenuItem, Me.OpenHeidelbergCollectionToolStripMenuItem, Me.OpenBesancontxtCollectionToolStripMenuItem, Me.OpenCDendrorwcCollectionForSeasonWoodToolStripMenuItem, Me.OpenTucsonCompactFormatFileToolStripMenuItem, Me.OpenDendroDBFiledatAndConvertToHeidelbergFilefhToolStripMenuItem, Me.mnuResetRememberFileFormat2})
        Me.OpenMenuForCollectionsToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenMenuForCollectionsToolStripMenuItem.Name = "OpenMenuForCollectionsToolStripMenuItem"
        Me.OpenMenuForCollectionsToolStripMenuItem.Size = New System.Drawing.Size(548, 22)
        Me.OpenMenuForCollectionsToolStripMenuItem.Text = "Open menu for collections ..."
        '
        'OpenMenuForCollectionsToolStripMenuItem1
        '
        Me.OpenMenuForCollectionsToolStripMenuItem1.Enabled = False
        Me.OpenMenuForCollectionsToolStripMenuItem1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenMenuForCollectionsToolStripMenuItem1.Name = "OpenMenuForCollectionsToolStripMenuItem1"
        Me.OpenMenuForCollectionsToolStripMenuItem1.Size = New System.Drawing.Size(369, 22)
        Me.OpenMenuForCollectionsToolStripMenuItem1.Text = "Open menu for collections ..."
        '
        'mnuOpenFIL_Collection
        '
        Me.mnuOpenFIL_Collection.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOpenFIL_Collection.Name = "mnuOpenFIL_Collection"
        Me.mnuOpenFIL_Collection.Size = New System.Drawing.Size(369, 22)
        Me.mnuOpenFIL_Collection.Text = "Open .fil collection"
        '
        'OpenTucsonrwlCollectionToolStripMenuItem
        '
        Me.OpenTucsonrwlCollectionToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenTucsonrwlCollectionToolStripMenuItem.Name = "OpenTucsonrwlCollectionToolStripMenuItem"
        Me.OpenTucsonrwlCollectionToolStripMenuItem.Size = New System.Drawing.Size(369, 22)
        Me.OpenTucsonrwlCollectionToolStripMenuItem.Text = "Open Tucson .rwl collection"
        '
        'OpenHeidelbergCollectionToolStripMenuItem
        '
        Me.OpenHeidelbergCollectionToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenHeidelbergCollectionToolStripMenuItem.Name = "OpenHeidelbergCollectionToolStripMenuItem"
        Me.OpenHeidelbergCollectionToolStripMenuItem.Size = New System.Drawing.Size(369, 22)
        Me.OpenHeidelbergCollectionToolStripMenuItem.Text = "Open Heidelberg collection (.fh)"
        '
        'OpenBesancontxtCollectionToolStripMenuItem
        '
        Me.OpenBesancontxtCollectionToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenBesancontxtCollectionToolStripMenuItem.Name = "OpenBesancontxtCollectionToolStripMenuItem"
        Me.OpenBesancontxtCollectionToolStripMenuItem.Size = New System.Drawing.Size(369, 22)
        Me.OpenBesancontxtCollectionToolStripMenuItem.Text = "Open Besancon .txt collection"
        '
        'OpenCDendrorwcCollectionForSeasonWoodToolStripMenuItem
        '
        Me.OpenCDendrorwcCollectionForSeasonWoodToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenCDendrorwcCollectionForSeasonWoodToolStripMenuItem.Name = "OpenCDendrorwcCollectionForSeasonWoodToolStripMenuItem"
        Me.OpenCDendrorwcCollectionForSeasonWoodToolStripMenuItem.Size = New System.Drawing.Size(369, 22)
        Me.OpenCDendrorwcCollectionForSeasonWoodToolStripMenuItem.Text = "Open CDendro .rwc collection for season wood"
        '
        'OpenTucsonCompactFormatFileToolStripMenuItem
        '
        Me.OpenTucsonCompactFormatFileToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenTucsonCompactFormatFileToolStripMenuItem.Name = "OpenTucsonCompactFormatFileToolStripMenuItem"
        Me.OpenTucsonCompactFormatFileToolStripMenuItem.Size = New System.Drawing.Size(369, 22)
        Me.OpenTucsonCompactFormatFileToolStripMenuItem.Text = "Open Tucson Compact format file (.datc)"
        '
        'OpenDendroDBFiledatAndConvertToHeidelbergFilefhToolStripMenuItem
        '
        Me.OpenDendroDBFiledatAndConvertToHeidelbergFilefhToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenDendroDBFiledatAndConvertToHeidelbergFilefhToolStripMenuItem.Name = "OpenDendroDBFiledatAndConvertToHeidelbergFilefhToolStripMenuItem"
        Me.OpenDendroDBFiledatAndConvertToHeidelbergFilefhToolStripMenuItem.Size = New System.Drawing.Size(369, 22)
        Me.OpenDendroDBFiledatAndConvertToHeidelbergFilefhToolStripMenuItem.Text = "Open DendroDB file (.dat) and convert to Heidelberg file (.fh)"
        '
        'mnuResetRememberFileFormat2
        '
        Me.mnuResetRememberFileFormat2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuResetRememberFileFormat2.Name = "mnuResetRememberFileFormat2"
        Me.mnuResetRememberFileFormat2.Size = New System.Drawing.Size(369, 22)
        Me.mnuResetRememberFileFormat2.Text = "Reset remember last selection for unknown file format"
        '
        'OpenAGroupOfCollectionFilesToolStripMenuItem
        '
        Me.OpenAGroupOfCollectionFilesToolStripMenuItem.Name = "OpenAGroupOfCollectionFilesToolStripMenuItem"
        Me.OpenAGroupOfCollectionFilesToolStripMenuItem.Size = New System.Drawing.Size(548, 22)
        Me.OpenAGroupOfCollectionFilesToolStripMenuItem.Text = "Open a group of collection filenames"
        '
        'mnuOpenTabularFileAsACollection
        '
        Me.mnuOpenTabularFileAsACollection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImportAMulticolumnTableOfData, Me.mnuImportASingleColumnOfDataFromATable})
        Me.mnuOpenTabularFileAsACollection.Name = "mnuOpenTabularFileAsACollection"
        Me.mnuOpenTabularFileAsACollection.Size = New System.Drawing.Size(548, 22)
        Me.mnuOpenTabularFileAsACollection.Text = "Import and convert tabular data ..."
        '
        'mnuImportAMulticolumnTableOfData
        '
        Me.mnuImportAMulticolumnTableOfData.Name = "mnuImportAMulticolumnTableOfData"
        Me.mnuImportAMulticolumnTableOfData.Size = New System.Drawing.Size(304, 22)
        Me.mnuImportAMulticolumnTableOfData.Text = "Import a multicolumn table of data"
        '
        'mnuImportASingleColumnOfDataFromATable
        '
        Me.mnuImportASingleColumnOfDataFromATable.Name = "mnuImportASingleColumnOfDataFromATable"
        Me.mnuImportASingleColumnOfDataFromATable.Size = New System.Drawing.Size(304, 22)
        Me.mnuImportASingleColumnOfDataFromATable.Text = "Import a single column of data from a table"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(545, 6)
        '
        'OpenMenuForSAVEOfACollection
        '
        Me.OpenMenuForSAVEOfACollection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripMenuItem, Me.mnuWriteAsFil_format, Me.mnuWriteTucsonWithComments, Me.mnuWriteTucsonNOComments, Me.mnuWriteHeidelbergFormat, Me.mnuWriteHeidelbergFormatWithRingComments, Me.mnuWriteHeidelbergFormat_NC, Me.AsStrippedHeidelbergfhAsAboveButAdaptedForDplRToolStripMenuItem, Me.mnuWriteBesanconFormat, Me.mnuWriteCollectionAsCroppedMembersToA_fh_File, Me.croppedMembersExtendedBy_C, Me.mnuWriteCollectionInTabularFormat, Me.mnuCopyMemberInfoToClipboard})
        Me.OpenMenuForSAVEOfACollection.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenMenuForSAVEOfACollection.Name = "OpenMenuForSAVEOfACollection"
        Me.OpenMenuForSAVEOfACollection.Size = New System.Drawing.Size(548, 22)
        Me.OpenMenuForSAVEOfACollection.Text = "Save current collection ..."
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Enabled = False
        Me.SaveToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(503, 22)
        Me.SaveToolStripMenuItem.Text = "Save current collection ..."
        '
        'mnuWriteAsFil_format
        '
        Me.mnuWriteAsFil_format.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuWriteAsFil_format.Name = "mnuWriteAsFil_format"
        Me.mnuWriteAsFil_format.Size = New System.Drawing.Size(503, 22)
        Me.mnuWriteAsFil_format.Text = "... as .fil (a list of filenames - no ring width data stored within the file!)"
        '
        'mnuWriteTucsonWithComments
        '
        Me.mnuWriteTucsonWithComments.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuWriteTucsonWithComments.Name = "mnuWriteTucsonWithComments"
        Me.mnuWriteTucsonWithComments.Size = New System.Drawing.Size(503, 22)
        Me.mnuWriteTucsonWithComments.Text = "... as Tucson .rwl file WITH comments"
        '
        'mnuWriteTucsonNOComments
        '
        Me.mnuWriteTucsonNOComments.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuWriteTucsonNOComments.Name = "mnuWriteTucsonNOComments"
        Me.mnuWriteTucsonNOComments.Size = New System.Drawing.Size(503, 22)
        Me.mnuWriteTucsonNOComments.Text = "... as Tucson .rwl file WITHOUT comments but with .txt comment file"
        '
        'mnuWriteHeidelbergFormat
        '
        Me.mnuWriteHeidelbergFormat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuWriteHeidelbergFormat.Name = "mnuWriteHeidelbergFormat"
        Me.mnuWriteHeidelbergFormat.Size = New System.Drawing.Size(503, 22)
        Me.mnuWriteHeidelbergFormat.Text = "... as Heidelberg (.fh)  formatted file (suitable for publication)"
        '
        'mnuWriteHeidelbergFormatWithRingComments
        '
        Me.mnuWriteHeidelbergFormatWithRingComments.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuWriteHeidelbergFormatWithRingComments.Name = "mnuWriteHeidelbergFormatWithRingComments"
        Me.mnuWriteHeidelbergFormatWithRingComments.Size = New System.Drawing.Size(503, 22)
        Me.mnuWriteHeidelbergFormatWithRingComments.Text = "... as Heidelberg (.fh) with all comments and RingComments (""pointlabels"")"
        Me.mnuWriteHeidelbergFormatWithRingComments.ToolTipText = "For a .fil collection which refers to .pos files" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "containing point labels created in CooRecorder."
        '
        'mnuWriteHeidelbergFormat_NC
        '
        Me.mnuWriteHeidelbergFormat_NC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuWriteHeidelbergFormat_NC.Name = "mnuWriteHeidelbergFormat_NC"
        Me.mnuWriteHeidelbergFormat_NC.Size = New System.Drawing.Size(503, 22)
        Me.mnuWriteHeidelbergFormat_NC.Text = "... as Heidelberg (.fh)  as above but WITHOUT member comments (sent to .txt file)"
        '
        'AsStrippedHeidelbergfhAsAboveButAdaptedForDplRToolStripMenuItem
        '
        Me.AsStrippedHeidelbergfhAsAboveButAdaptedForDplRToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AsStrippedHeidelbergfhAsAboveButAdaptedForDplRToolStripMenuItem.Name = "AsStrippedHeidelbergfhAsAboveButAdaptedForDplRToolStripMenuItem"
        Me.AsStrippedHeidelbergfhAsAboveButAdaptedForDplRToolStripMenuItem.Size = New System.Drawing.Size(503, 22)
        Me.AsStrippedHeidelbergfhAsAboveButAdaptedForDplRToolStripMenuItem.Text = "... as STRIPPED Heidelberg (.fh) file with a separate DistToPith .txt file for Exp" & _
    "ort to dplR"
        '
        'mnuWriteBesanconFormat
        '
        Me.mnuWriteBesanconFormat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuWriteBesanconFormat.Name = "mnuWriteBesanconFormat"
        Me.mnuWriteBesanconFormat.Size = New System.Drawing.Size(503, 22)
        Me.mnuWriteBesanconFormat.Text = "... as Besancon 1992 format file (.txt)"
        '
        'mnuWriteCollectionAsCroppedMembersToA_fh_File
        '
        Me.mnuWriteCollectionAsCroppedMembersToA_fh_File.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuWriteCollectionAsCroppedMembersToA_fh_File.Name = "mnuWriteCollectionAsCroppedMembersToA_fh_File"
        Me.mnuWriteCollectionAsCroppedMembersToA_fh_File.Size = New System.Drawing.Size(503, 22)
        Me.mnuWriteCollectionAsCroppedMembersToA_fh_File.Text = "... as CROPPED members to a .fh file (data from a limited time range)"
        '
        'croppedMembersExtendedBy_C
        '
        Me.croppedMembersExtendedBy_C.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.croppedMembersExtendedBy_C.Name = "croppedMembersExtendedBy_C"
        Me.croppedMembersExtendedBy_C.Size = New System.Drawing.Size(503, 22)
        Me.croppedMembersExtendedBy_C.Text = "           ditto, though the identity of a cropped member is extended by ""_C"""
        '
        'mnuWriteCollectionInTabularFormat
        '
        Me.mnuWriteCollectionInTabularFormat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuWriteCollectionInTabularFormat.Name = "mnuWriteCollectionInTabularFormat"
        Me.mnuWriteCollectionInTabularFormat.Size = New System.Drawing.Size(503, 22)
        Me.mnuWriteCollectionInTabularFormat.Text = "... in TABULAR format (for import of ring widths into a spreadsheet program)"
        '
        'mnuCopyMemberInfoToClipboard
        '
        Me.mnuCopyMemberInfoToClipboard.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCopyMemberInfoToClipboard.Name = "mnuCopyMemberInfoToClipboard"
        Me.mnuCopyMemberInfoToClipboard.Size = New System.Drawing.Size(503, 22)
        Me.mnuCopyMemberInfoToClipboard.Text = "Copy basic member info to Clipboard"
        '
        'mnuSaveSumByStem
        '
        Me.mnuSaveSumByStem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSaveByStemAlternativs, Me.mnuSaveByStemRWL, Me.mnuSaveByStemHeidelberg})
        Me.mnuSaveSumByStem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSaveSumByStem.Name = "mnuSaveSumByStem"
        Me.mnuSaveSumByStem.Size = New System.Drawing.Size(548, 22)
        Me.mnuSaveSumByStem.Text = "Save as New collection with members summed by stem"
        '
        'mnuSaveByStemAlternativs
        '
        Me.mnuSaveByStemAlternativs.Enabled = False
        Me.mnuSaveByStemAlternativs.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSaveByStemAlternativs.Name = "mnuSaveByStemAlternativs"
        Me.mnuSaveByStemAlternativs.Size = New System.Drawing.Size(411, 22)
        Me.mnuSaveByStemAlternativs.Text = "Save as New collection with members summed by stem"
        Me.mnuSaveByStemAlternativs.ToolTipText = "As an option, you can request output to be done only for years " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "represented in at least two parallel series f" & _
    "rom the same stem."
        '
        'mnuSaveByStemRWL
        '
        Me.mnuSaveByStemRWL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSaveByStemRWL.Name = "mnuSaveByStemRWL"
        Me.mnuSaveByStemRWL.Size = New System.Drawing.Size(411, 22)
        Me.mnuSaveByStemRWL.Text = "... as Tucson .rwl file with comments"
        Me.mnuSaveByStemRWL.ToolTipText = "As an option, you can request output to be done only for years " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "represented in at least two parallel series f" & _
    "rom the same stem." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'mnuSaveByStemHeidelberg
        '
        Me.mnuSaveByStemHeidelberg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSaveByStemHeidelberg.Name = "mnuSaveByStemHeidelberg"
        Me.mnuSaveByStemHeidelberg.Size = New System.Drawing.Size(411, 22)
        Me.mnuSaveByStemHeidelberg.Text = "... as Heidelberg (.fh) formatted file with comments"
        Me.mnuSaveByStemHeidelberg.ToolTipText = "As an option, you can request output to be done only for years " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "represented in at least two parallel series f" & _
    "rom the same stem." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'mnuSaveAllDetrended
        '
        Me.mnuSaveAllDetrended.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSaveDetrendedAlternatives, Me.mnuSaveDetrendedRWL, Me.mnuSaveDetrendedHeidelberg})
        Me.mnuSaveAllDetrended.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSaveAllDetrended.Name = "mnuSaveAllDetrended"
        Me.mnuSaveAllDetrended.Size = New System.Drawing.Size(548, 22)
        Me.mnuSaveAllDetrended.Text = "Save as New collection with detrended members"
        '
        'mnuSaveDetrendedAlternatives
        '
        Me.mnuSaveDetrendedAlternatives.Enabled = False
        Me.mnuSaveDetrendedAlternatives.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSaveDetrendedAlternatives.Name = "mnuSaveDetrendedAlternatives"
        Me.mnuSaveDetrendedAlternatives.Size = New System.Drawing.Size(371, 22)
        Me.mnuSaveDetrendedAlternatives.Text = "Save as New collection with detrended members"
        '
        'mnuSaveDetrendedRWL
        '
        Me.mnuSaveDetrendedRWL.Name = "mnuSaveDetrendedRWL"
        Me.mnuSaveDetrendedRWL.Size = New System.Drawing.Size(371, 22)
        Me.mnuSaveDetrendedRWL.Text = "... as Tucson .rwl file with comments"
        '
        'mnuSaveDetrendedHeidelberg
        '
        Me.mnuSaveDetrendedHeidelberg.Name = "mnuSaveDetrendedHeidelberg"
        Me.mnuSaveDetrendedHeidelberg.Size = New System.Drawing.Size(371, 22)
        Me.mnuSaveDetrendedHeidelberg.Text = "... as Heidelberg (.fh) formatted file with comments"
        '
        'mnuLateAndEarlyWoodMenu
        '
        Me.mnuLateAndEarlyWoodMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWriteDecadalAlike, Me.mnuWriteLateWoodAsDecadal, Me.mnuWriteEarlyWoodAsDecadal})
        Me.mnuLateAndEarlyWoodMenu.Name = "mnuLateAndEarlyWoodMenu"
        Me.mnuLateAndEarlyWoodMenu.Size = New System.Drawing.Size(548, 22)
        Me.mnuLateAndEarlyWoodMenu.Text = "Save Late and Early wood in .rwl or .rwl ALIKE format"
        '
        'mnuWriteDecadalAlike
        '
        Me.mnuWriteDecadalAlike.Name = "mnuWriteDecadalAlike"
        Me.mnuWriteDecadalAlike.Size = New System.Drawing.Size(396, 22)
        Me.mnuWriteDecadalAlike.Text = "Write Collection (including  latewood) as .rwl ALIKE file (.rwc)"
        '
        'mnuWriteLateWoodAsDecadal
        '
        Me.mnuWriteLateWoodAsDecadal.Name = "mnuWriteLateWoodAsDecadal"
        Me.mnuWriteLateWoodAsDecadal.Size = New System.Drawing.Size(396, 22)
        Me.mnuWriteLateWoodAsDecadal.Text = "Write LATEwood of collection as .rwl file"
        '
        'mnuWriteEarlyWoodAsDecadal
        '
        Me.mnuWriteEarlyWoodAsDecadal.Name = "mnuWriteEarlyWoodAsDecadal"
        Me.mnuWriteEarlyWoodAsDecadal.Size = New System.Drawing.Size(396, 22)
        Me.mnuWriteEarlyWoodAsDecadal.Text = "Write EARLYwood of collection as .rwl file"
        '
        'mnuSaveCollGrp
        '
        Me.mnuSaveCollGrp.Name = "mnuSaveCollGrp"
        Me.mnuSaveCollGrp.Size = New System.Drawing.Size(548, 22)
        Me.mnuSaveCollGrp.Text = "Save all collection file names as a group"
        '
        'mnuNoneRwl1
        '
        Me.mnuNoneRwl1.Name = "mnuNoneRwl1"
        Me.mnuNoneRwl1.Size = New System.Drawing.Size(545, 6)
        '
        'mnuWriteFilLbl
        '
        Me.mnuWriteFilLbl.Name = "mnuWriteFilLbl"
        Me.mnuWriteFilLbl.Size = New System.Drawing.Size(548, 22)
        Me.mnuWriteFilLbl.Text = "Write coordinate LABELS (!) in TABULAR format (i.e. from .pos members - no ring w" & _
    "idths!)"
        '
        'mnuNoneRwl2
        '
        Me.mnuNoneRwl2.Name = "mnuNoneRwl2"
        Me.mnuNoneRwl2.Size = New System.Drawing.Size(545, 6)
        '
        'mnuTransformCollection
        '
        Me.mnuTransformCollection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAlignTheHeartsOfAllMembers, Me.mnuWriteRWLCompressed})
        Me.mnuTransformCollection.Name = "mnuTransformCollection"
        Me.mnuTransformCollection.Size = New System.Drawing.Size(548, 22)
        Me.mnuTransformCollection.Text = "Transform collection (e.g. Align by ring age)"
        '
        'mnuAlignTheHeartsOfAllMembers
        '
        Me.mnuAlignTheHeartsOfAllMembers.Name = "mnuAlignTheHeartsOfAllMembers"
        Me.mnuAlignTheHeartsOfAllMembers.Size = New System.Drawing.Size(415, 22)
        Me.mnuAlignTheHeartsOfAllMembers.Text = "Align by ring age (Set all members to start at year 1)"
        Me.mnuAlignTheHeartsOfAllMembers.ToolTipText = "Can be set to obey yearsToPith property when available."
        '
        'mnuWriteRWLCompressed
        '
        Me.mnuWriteRWLCompressed.Name = "mnuWriteRWLCompressed"
        Me.mnuWriteRWLCompressed.Size = New System.Drawing.Size(415, 22)
        Me.mnuWriteRWLCompressed.Text = "Write Collection in .rwl format without zero values (Compressed)"
        '
        'mnuRefreshReloadPosFilesOf_a_filCollection
        '
        Me.mnuRefreshReloadPosFilesOf_a_filCollection.Name = "mnuRefreshReloadPosFilesOf_a_filCollection"
        Me.mnuRefreshReloadPosFilesOf_a_filCollection.Size = New System.Drawing.Size(548, 22)
        Me.mnuRefreshReloadPosFilesOf_a_filCollection.Text = "Refresh properties for .pos file members (of a .fil file)"
        Me.mnuRefreshReloadPosFilesOf_a_filCollection.ToolTipText = resources.GetString("mnuRefreshReloadPosFilesOf_a_filCollection.ToolTipText")
        '
        'mnuCreateListOfMembers
        '
        Me.mnuCreateListOfMembers.Name = "mnuCreateListOfMembers"
        Me.mnuCreateListOfMembers.Size = New System.Drawing.Size(548, 22)
        Me.mnuCreateListOfMembers.Text = "Create list of members for all open collections"
        Me.mnuCreateListOfMembers.ToolTipText = "Used to document how the members of a dataset are crossdated to each" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "othe" & _
    "rs when you cannot publish the actual ring width data."
        '
        'mnuNone8
        '
        Me.mnuNone8.Name = "mnuNone8"
        Me.mnuNone8.Size = New System.Drawing.Size(545, 6)
        '
        'mnuMenuAddToThisCollection
        '
        Me.mnuMenuAddToThisCollection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddTheseFilesToCollection, Me.mnuSelectDirectoryTreeToAddFrom, Me.mnuSelectSingleDirectoryToAddFrom})
        Me.mnuMenuAddToThisCollection.Name = "mnuMenuAddToThisCollection"
        Me.mnuMenuAddToThisCollection.Size = New System.Drawing.Size(548, 22)
        Me.mnuMenuAddToThisCollection.Text = "Add to this collection"
        '
        'mnuAddTheseFilesToCollection
        '
        Me.mnuAddTheseFilesToCollection.Name = "mnuAddTheseFilesToCollection"
        Me.mnuAddTheseFilesToCollection.Size = New System.Drawing.Size(639, 22)
        Me.mnuAddTheseFilesToCollection.Text = "Select any dendro files to add to this collection (no .fil files)"
        '
        'mnuSelectDirectoryTreeToAddFrom
        '
        Me.mnuSelectDirectoryTreeToAddFrom.Name = "mnuSelectDirectoryTreeToAddFrom"
        Me.mnuSelectDirectoryTreeToAddFrom.Size = New System.Drawing.Size(639, 22)
        Me.mnuSelectDirectoryTreeToAddFrom.Text = "Select directory tree from which all .pos and .wid files should be added"
        '
        'mnuSelectSingleDirectoryToAddFrom
        '
        Me.mnuSelectSingleDirectoryToAddFrom.Name = "mnuSelectSingleDirectoryToAddFrom"
        Me.mnuSelectSingleDirectoryToAddFrom.Size = New System.Drawing.Size(639, 22)
        Me.mnuSelectSingleDirectoryToAddFrom.Text = "BULK Addition: Select a directory and add all files like <selected> as UNDATED to" & _
    " the collection (no .fil files)"
        '
        'mnuCopyMembersToTarget
        '
        Me.mnuCopyMembersToTarget.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCopyMembersToTarget.Name = "mnuCopyMembersToTarget"
        Me.mnuCopyMembersToTarget.Size = New System.Drawing.Size(548, 22)
        Me.mnuCopyMembersToTarget.Text = "Copy collection members to target collection"
        '
        'mnuCopyHeaderToTarget
        '
        Me.mnuCopyHeaderToTarget.Name = "mnuCopyHeaderToTarget"
        Me.mnuCopyHeaderToTarget.Size = New System.Drawing.Size(548, 22)
        Me.mnuCopyHeaderToTarget.Text = "Copy collection header to target collection"
        '
        'mnuUncheckHandling
        '
        Me.mnuUncheckHandling.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUncheckMembersAlsoInTargetCollec, Me.mnuUncheckMembersAlsoInTargetCollecSameENDYEAR, Me.mnuCheckMembersWithSameStemAlreadyInTargetCollection, Me.mnuUncheckZeroSamples, Me.mnuUncheckTooShortSamples, Me.mnuUncheckNotHighEnoughCorr, Me.mnuUncheckNotLowEnoughCorr, Me.mnuUncheckTooLowOverlap, Me.UncheckOnNotFullOverlapOnReferenceToolStripMenuItem, Me.mnuUncheckMembersMarkedAsSameStem})
        Me.mnuUncheckHandling.Name = "mnuUncheckHandling"
        Me.mnuUncheckHandling.Size = New System.Drawing.Size(548, 22)
        Me.mnuUncheckHandling.Text = "Uncheck handling ..."
        '
        'mnuUncheckMembersAlsoInTargetCollec
        '
        Me.mnuUncheckMembersAlsoInTargetCollec.Name = "mnuUncheckMembersAlsoInTargetCollec"
        Me.mnuUncheckMembersAlsoInTargetCollec.Size = New System.Drawing.Size(438, 22)
        Me.mnuUncheckMembersAlsoInTargetCollec.Text = "Uncheck members (or cropped members) already in target collection"
        '
        'mnuUncheckMembersAlsoInTargetCollecSameENDYEAR
        '
        Me.mnuUncheckMembersAlsoInTargetCollecSameENDYEAR.Name = "mnuUncheckMembersAlsoInTargetCollecSameENDYEAR"
        Me.mnuUncheckMembersAlsoInTargetCollecSameENDYEAR.Size = New System.Drawing.Size(438, 22)
        Me.mnuUncheckMembersAlsoInTargetCollecSameENDYEAR.Text = "Uncheck members already in target collection when same EndYear"
        '
        'mnuCheckMembersWithSameStemAlreadyInTargetCollection
        '
        Me.mnuCheckMembersWithSameStemAlreadyInTargetCollection.Name = "mnuCheckMembersWithSameStemAlreadyInTargetCollection"
        Me.mnuCheckMembersWithSameStemAlreadyInTargetCollection.Size = New System.Drawing.Size(438, 22)
        Me.mnuCheckMembersWithSameStemAlreadyInTargetCollection.Text = "Check members with same stem already in target collection"
        '
        'mnuUncheckZeroSamples
        '
        Me.mnuUncheckZeroSamples.Name = "mnuUncheckZeroSamples"
        Me.mnuUncheckZeroSamples.Size = New System.Drawing.Size(438, 22)
        Me.mnuUncheckZeroSamples.Text = "Uncheck all samples with zero values inside"
        '
        'mnuUncheckTooShortSamples
        '
        Me.mnuUncheckTooShortSamples.Name = "mnuUncheckTooShortSamples"
        Me.mnuUncheckTooShortSamples.Size = New System.Drawing.Size(438, 22)
        Me.mnuUncheckTooShortSamples.Text = "Uncheck too short samples"
        '
        'mnuUncheckNotHighEnoughCorr
        '
        Me.mnuUncheckNotHighEnoughCorr.Name = "mnuUncheckNotHighEnoughCorr"
        Me.mnuUncheckNotHighEnoughCorr.Size = New System.Drawing.Size(438, 22)
        Me.mnuUncheckNotHighEnoughCorr.Text = "Uncheck on correlation not high enough"
        '
        'mnuUncheckNotLowEnoughCorr
        '
        Me.mnuUncheckNotLowEnoughCorr.Name = "mnuUncheckNotLowEnoughCorr"
        Me.mnuUncheckNotLowEnoughCorr.Size = New System.Drawing.Size(438, 22)
        Me.mnuUncheckNotLowEnoughCorr.Text = "Uncheck on correlation not low enough"
        '
        'mnuUncheckTooLowOverlap
        '
        Me.mnuUncheckTooLowOverlap.Name = "mnuUncheckTooLowOverlap"
        Me.mnuUncheckTooLowOverlap.Size = New System.Drawing.Size(438, 22)
        Me.mnuUncheckTooLowOverlap.Text = "Uncheck on too low overlap"
        '
        'UncheckOnNotFullOverlapOnReferenceToolStripMenuItem
        '
        Me.UncheckOnNotFullOverlapOnReferenceToolStripMenuItem.Name = "UncheckOnNotFullOverlapOnReferenceToolStripMenuItem"
        Me.UncheckOnNotFullOverlapOnReferenceToolStripMenuItem.Size = New System.Drawing.Size(438, 22)
        Me.UncheckOnNotFullOverlapOnReferenceToolStripMenuItem.Text = "Uncheck on not full overlap on reference"
        '
        'mnuUncheckMembersMarkedAsSameStem
        '
        Me.mnuUncheckMembersMarkedAsSameStem.Name = "mnuUncheckMembersMarkedAsSameStem"
        Me.mnuUncheckMembersMarkedAsSameStem.Size = New System.Drawing.Size(438, 22)
        Me.mnuUncheckMembersMarkedAsSameStem.Text = "Uncheck members marked as SameStem (x)"
        '
        'mnuCommentHandling
        '
        Me.mnuCommentHandling.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCommentsClear, Me.mnuCommentCopyFilenames, Me.mnuCommentCopyMemberIdents, Me.mnuCommentInsert, Me.mnuClearProperties})
        Me.mnuCommentHandling.Name = "mnuCommentHandling"
        Me.mnuCommentHandling.Size = New System.Drawing.Size(548, 22)
        Me.mnuCommentHandling.Text = "Comment and properties handling for checked members..."
        '
        'mnuCommentsClear
        '
        Me.mnuCommentsClear.Name = "mnuCommentsClear"
        Me.mnuCommentsClear.Size = New System.Drawing.Size(404, 22)
        Me.mnuCommentsClear.Text = "Clear comments"
        '
        'mnuCommentCopyFilenames
        '
        Me.mnuCommentCopyFilenames.Name = "mnuCommentCopyFilenames"
        Me.mnuCommentCopyFilenames.Size = New System.Drawing.Size(404, 22)
        Me.mnuCommentCopyFilenames.Text = "Copy file (pre-) names to comments"
        '
        'mnuCommentCopyMemberIdents
        '
        Me.mnuCommentCopyMemberIdents.Name = "mnuCommentCopyMemberIdents"
        Me.mnuCommentCopyMemberIdents.Size = New System.Drawing.Size(404, 22)
        Me.mnuCommentCopyMemberIdents.Text = "Copy member identities to comments (if not already included)"
        '
        'mnuCommentInsert
        '
        Me.mnuCommentInsert.Name = "mnuCommentInsert"
        Me.mnuCommentInsert.Size = New System.Drawing.Size(404, 22)
        Me.mnuCommentInsert.Text = "Insert a comment"
        '
        'mnuClearProperties
        '
        Me.mnuClearProperties.Name = "mnuClearProperties"
        Me.mnuClearProperties.Size = New System.Drawing.Size(404, 22)
        Me.mnuClearProperties.Text = "Clear some properties"
        '
        'mnuRenamePropertyKeys
        '
        Me.mnuRenamePropertyKeys.Name = "mnuRenamePropertyKeys"
        Me.mnuRenamePropertyKeys.Size = New System.Drawing.Size(548, 22)
        Me.mnuRenamePropertyKeys.Text = "Rename property keys"
        '
        'mnuRenumberAllMembers
        '
        Me.mnuRenumberAllMembers.Name = "mnuRenumberAllMembers"
        Me.mnuRenumberAllMembers.Size = New System.Drawing.Size(548, 22)
        Me.mnuRenumberAllMembers.Text = "ReNumber Checked Members (to obey maximum id length for .rwl files)"
        '
        'mnuNone9
        '
        Me.mnuNone9.Name = "mnuNone9"
        Me.mnuNone9.Size = New System.Drawing.Size(545, 6)
        '
        'mnuMakeSortedVersionOfLastTestTowardsReport
        '
        Me.mnuMakeSortedVersionOfLastTestTowardsReport.Name = "mnuMakeSortedVersionOfLastTestTowardsReport"
        Me.mnuMakeSortedVersionOfLastTestTowardsReport.Size = New System.Drawing.Size(548, 22)
        Me.mnuMakeSortedVersionOfLastTestTowardsReport.Text = "Make condensed sorted version of last ""Test towards..."" report"
        '
        'mnuCollecReportSaveAs
        '
        Me.mnuCollecReportSaveAs.Name = "mnuCollecReportSaveAs"
        Me.mnuCollecReportSaveAs.Size = New System.Drawing.Size(548, 22)
        Me.mnuCollecReportSaveAs.Text = "Save collection report As (.txt or .htm)"
        '
        'mnuOpenReport
        '
        Me.mnuOpenReport.Name = "mnuOpenReport"
        Me.mnuOpenReport.Size = New System.Drawing.Size(548, 22)
        Me.mnuOpenReport.Text = "Open report in new browser window"
        Me.mnuOpenReport.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(545, 6)
        '
        'mnuPlotTimeLinesDiagram
        '
        Me.mnuPlotTimeLinesDiagram.Name = "mnuPlotTimeLinesDiagram"
        Me.mnuPlotTimeLinesDiagram.Size = New System.Drawing.Size(548, 22)
        Me.mnuPlotTimeLinesDiagram.Text = "Plot time lines diagram (graphical) with sample depth"
        '
        'mnuNone10
        '
        Me.mnuNone10.Name = "mnuNone10"
        Me.mnuNone10.Size = New System.Drawing.Size(545, 6)
        '
        'mnuCreateRefofDec
        '
        Me.mnuCreateRefofDec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCreateRefofDec.Name = "mnuCreateRefofDec"
        Me.mnuCreateRefofDec.Size = New System.Drawing.Size(548, 22)
        Me.mnuCreateRefofDec.Text = "Create reference curve from big Decadal file (.rwl, .fh, .txt)"
        '
        'mSettings
        '
        Me.mSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNMethod, Me.ShowCurveNormalizationSelectorToolStripMenuItem, Me.ToolboxForNormalizationAlgorithmsToolStripMenuItem, Me.mnuFontset, Me.mnuSkeletonPlotDefaultSettings, Me.mnuSkeletonPlotAndPointerYearsSettings, Me.mnuNoneS1, Me.mnuEnableCrossDatingQualityFunctions, Me.mnuEnableBesancontxtFileLookup, Me.mnuEnableSaveRingWidthAndPointLabelsData, Me.ToolStripSeparator4, Me.SetHeavyDetrendParametersToolStripMenuItem, Me.mnuMoreSettings, Me.mnuPlotWinSet, Me.TechnicalSettingsToolStripMenuItem, Me.TryRetrieveOldParametersFromAnOldCDendroVersionParameterFile})
        Me.mSettings.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mSettings.Name = "mSettings"
        Me.mSettings.Size = New System.Drawing.Size(61, 23)
        Me.mSettings.Text = "&Settings"
        '
        'mnuNMethod
        '
        Me.mnuNMethod.Name = "mnuNMethod"
        Me.mnuNMethod.Size = New System.Drawing.Size(408, 22)
        Me.mnuNMethod.Text = "Options for matching and normalization"
        '
        'ShowCurveNormalizationSelectorToolStripMenuItem
        '
        Me.ShowCurveNormalizationSelectorToolStripMenuItem.Name = "ShowCurveNormalizationSelectorToolStripMenuItem"
        Me.ShowCurveNormalizationSelectorToolStripMenuItem.Size = New System.Drawing.Size(408, 22)
        Me.ShowCurveNormalizationSelectorToolStripMenuItem.Text = "Select normalization view"
        '
        'ToolboxForNormalizationAlgorithmsToolStripMenuItem
        '
        Me.ToolboxForNormalizationAlgorithmsToolStripMenuItem.Name = "ToolboxForNormalizationAlgorithmsToolStripMenuItem"
        Me.ToolboxForNormalizationAlgorithmsToolStripMenuItem.Size = New System.Drawing.Size(408, 22)
        Me.ToolboxForNormalizationAlgorithmsToolStripMenuItem.Text = "Toolbox for normalization algorithms"
        '
        'mnuFontset
        '
        Me.mnuFontset.Name = "mnuFontset"
        Me.mnuFontset.Size = New System.Drawing.Size(408, 22)
        Me.mnuFontset.Text = "Select font and fontsize for screen reports"
        Me.mnuFontset.Visible = False
        '
        'mnuSkeletonPlotDefaultSettings
        '
        Me.mnuSkeletonPlotDefaultSettings.Name = "mnuSkeletonPlotDefaultSettings"
        Me.mnuSkeletonPlotDefaultSettings.Size = New System.Drawing.Size(408, 22)
        Me.mnuSkeletonPlotDefaultSettings.Text = "Skeleton plot default settings"
        '
        'mnuSkeletonPlotAndPointerYearsSettings
        '
        Me.mnuSkeletonPlotAndPointerYearsSettings.Name = "mnuSkeletonPlotAndPointerYearsSettings"
        Me.mnuSkeletonPlotAndPointerYearsSettings.Size = New System.Drawing.Size(408, 22)
        Me.mnuSkeletonPlotAndPointerYearsSettings.Text = "Conditions for Pointer Years  -  Skeleton plot default settings"
        Me.mnuSkeletonPlotAndPointerYearsSettings.Visible = False
        '
        'mnuNoneS1
        '
        Me.mnuNoneS1.Name = "mnuNoneS1"
        Me.mnuNoneS1.Size = New System.Drawing.Size(405, 6)
        '
        'mnuEnableCrossDatingQualityFunctions
        '
        Me.mnuEnableCrossDatingQualityFunctions.Name = "mnuEnableCrossDatingQualityFunctions"
        Me.mnuEnableCrossDatingQualityFunctions.Size = New System.Drawing.Size(408, 22)
        Me.mnuEnableCrossDatingQualityFunctions.Text = "Enable crossdating quality test functions"
        Me.mnuEnableCrossDatingQualityFunctions.ToolTipText = "Shown below the curve diagram for an " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "analysis of especially long chr" & _
    "onologies" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and any repeating patterns. "
        '
        'mnuEnableBesancontxtFileLookup
        '
        Me.mnuEnableBesancontxtFileLookup.Name = "mnuEnableBesancontxtFileLookup"
        Me.mnuEnableBesancontxtFileLookup.Size = New System.Drawing.Size(408, 22)
        Me.mnuEnableBesancontxtFileLookup.Text = "Enable Besancon .txt file lookup"
        Me.mnuEnableBesancontxtFileLookup.Visible = False
        '
        'mnuEnableSaveRingWidthAndPointLabelsData
        '
        Me.mnuEnableSaveRingWidthAndPointLabelsData.Name = "mnuEnableSaveRingWidthAndPointLabelsData"
        Me.mnuEnableSaveRingWidthAndPointLabelsData.Size = New System.Drawing.Size(408, 22)
        Me.mnuEnableSaveRingWidthAndPointLabelsData.Text = "Enable Save ring width and PointLabels data as"
        Me.mnuEnableSaveRingWidthAndPointLabelsData.ToolTipText = "Enable a command to save in a .wid-file" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "but keeping any label information from a" & _
    Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CooRecorder .pos file."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(405, 6)
        '
        'SetHeavyDetrendParametersToolStripMenuItem
        '
        Me.SetHeavyDetrendParametersToolStripMenuItem.Name = "SetHeavyDetrendParametersToolStripMenuItem"
        Me.SetHeavyDetrendParametersToolStripMenuItem.Size = New System.Drawing.Size(408, 22)
        Me.SetHeavyDetrendParametersToolStripMenuItem.Text = "Set Heavy Detrend parameters"
        '
        'mnuMoreSettings
        '
        Me.mnuMoreSettings.Name = "mnuMoreSettings"
        Me.mnuMoreSettings.Size = New System.Drawing.Size(408, 22)
        Me.mnuMoreSettings.Text = "More settings"
        '
        'mnuPlotWinSet
        '
        Me.mnuPlotWinSet.Name = "mnuPlotWinSet"
        Me.mnuPlotWinSet.Size = New System.Drawing.Size(408, 22)
        Me.mnuPlotWinSet.Text = "Plotting window settings"
        '
        'TechnicalSettingsToolStripMenuItem
        '
        Me.TechnicalSettingsToolStripMenuItem.Name = "TechnicalSettingsToolStripMenuItem"
        Me.TechnicalSettingsToolStripMenuItem.Size = New System.Drawing.Size(408, 22)
        Me.TechnicalSettingsToolStripMenuItem.Text = "Technical settings"
        '
        'TryRetrieveOldParametersFromAnOldCDendroVersionParameterFile
        '
        Me.TryRetrieveOldParametersFromAnOldCDendroVersionParameterFile.Name = "TryRetrieveOldParametersFromAnOldCDendroVersionParameterFile"
        Me.TryRetrieveOldParametersFromAnOldCDendroVersionParameterFile.Size = New System.Drawing.Size(408, 22)
        Me.TryRetrieveOldParametersFromAnOldCDendroVersionParameterFile.Text = "Try retrieve settings from an old CDendro version parameter file"
        '
        'ErrorReportsToolStripMenuItem
        '
        Me.ErrorReportsToolStripMenuItem.BackColor = System.Drawing.Color.Red
        Me.ErrorReportsToolStripMenuItem.Name = "ErrorReportsToolStripMenuItem"
        Me.ErrorReportsToolStripMenuItem.Size = New System.Drawing.Size(84, 23)
        Me.ErrorReportsToolStripMenuItem.Text = "Error reports"
        '
        'mnuWindows
        '
        Me.mnuWindows.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuWindows.Name = "mnuWindows"
        Me.mnuWindows.Size = New System.Drawing.Size(63, 23)
        Me.mnuWindows.Text = "Window"
        '
        'mHelp
        '
        Me.mHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSyreniaWebHelp, Me.mnuSyreniaNewsItems, Me.mnuHelp, Me.CalculateTTestValueToolStripMenuItem, Me.HowToInsertOrRemoveAZeroRingToolStripMenuItem, Me.mnuBar1, Me.mnuEnterReg, Me.mnuBar2, Me.mnuAbout})
        Me.mHelp.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mHelp.Name = "mHelp"
        Me.mHelp.Size = New System.Drawing.Size(44, 23)
        Me.mHelp.Text = "Help"
        '
        'mnuSyreniaWebHelp
        '
        Me.mnuSyreniaWebHelp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSyreniaWebHelp.Name = "mnuSyreniaWebHelp"
        Me.mnuSyreniaWebHelp.Size = New System.Drawing.Size(338, 22)
        Me.mnuSyreniaWebHelp.Text = "Open SyreniaWebHelp on CDendro in new window"
        '
        'mnuSyreniaNewsItems
        '
        Me.mnuSyreniaNewsItems.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenSyreniaNews, Me.mnuShowUnreadNews, Me.mnuSyreniaNewsLookupDisable})
        Me.mnuSyreniaNewsItems.Name = "mnuSyreniaNewsItems"
        Me.mnuSyreniaNewsItems.Size = New System.Drawing.Size(338, 22)
        Me.mnuSyreniaNewsItems.Text = "Syrenia News items"
        Me.mnuSyreniaNewsItems.ToolTipText = "Syrenia weekly news lookup"
        '
        'mnuOpenSyreniaNews
        '
        Me.mnuOpenSyreniaNews.Name = "mnuOpenSyreniaNews"
        Me.mnuOpenSyreniaNews.Size = New System.Drawing.Size(250, 22)
        Me.mnuOpenSyreniaNews.Text = "Show all Syrenia News items"
        '
        'mnuShowUnreadNews
        '
        Me.mnuShowUnreadNews.Name = "mnuShowUnreadNews"
        Me.mnuShowUnreadNews.Size = New System.Drawing.Size(250, 22)
        Me.mnuShowUnreadNews.Text = "Show only unread News items"
        '
        'mnuSyreniaNewsLookupDisable
        '
        Me.mnuSyreniaNewsLookupDisable.Name = "mnuSyreniaNewsLookupDisable"
        Me.mnuSyreniaNewsLookupDisable.Size = New System.Drawing.Size(250, 22)
        Me.mnuSyreniaNewsLookupDisable.Text = "Disable weekly News item lookup"
        '
        'mnuHelp
        '
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(338, 22)
        Me.mnuHelp.Text = "Open Local Help in new browser window"
        '
        'CalculateTTestValueToolStripMenuItem
        '
        Me.CalculateTTestValueToolStripMenuItem.Name = "CalculateTTestValueToolStripMenuItem"
        Me.CalculateTTestValueToolStripMenuItem.Size = New System.Drawing.Size(338, 22)
        Me.CalculateTTestValueToolStripMenuItem.Text = "Calculate TTest value"
        '
        'HowToInsertOrRemoveAZeroRingToolStripMenuItem
        '
        Me.HowToInsertOrRemoveAZeroRingToolStripMenuItem.Name = "HowToInsertOrRemoveAZeroRingToolStripMenuItem"
        Me.HowToInsertOrRemoveAZeroRingToolStripMenuItem.Size = New System.Drawing.Size(338, 22)
        Me.HowToInsertOrRemoveAZeroRingToolStripMenuItem.Text = "How to insert or remove rings."
        '
        'mnuBar1
        '
        Me.mnuBar1.Name = "mnuBar1"
        Me.mnuBar1.Size = New System.Drawing.Size(335, 6)
        '
        'mnuEnterReg
        '
        Me.mnuEnterReg.Name = "mnuEnterReg"
        Me.mnuEnterReg.Size = New System.Drawing.Size(338, 22)
        Me.mnuEnterReg.Text = "Enter Registration Info"
        '
        'mnuBar2
        '
        Me.mnuBar2.Name = "mnuBar2"
        Me.mnuBar2.Size = New System.Drawing.Size(335, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(338, 22)
        Me.mnuAbout.Text = "About CDendro"
        '
        'mnuDoCancel
        '
        Me.mnuDoCancel.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuDoCancel.Name = "mnuDoCancel"
        Me.mnuDoCancel.Size = New System.Drawing.Size(150, 23)
        Me.mnuDoCancel.Text = "Cancel current operation"
        '
        'WindowsListToolStripMenuItem
        '
        Me.WindowsListToolStripMenuItem.Name = "WindowsListToolStripMenuItem"
        Me.WindowsListToolStripMenuItem.Size = New System.Drawing.Size(86, 23)
        Me.WindowsListToolStripMenuItem.Text = "WindowsList"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 23)
        '
        'tsBtn_ToCooRecorder
        '
        Me.tsBtn_ToCooRecorder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtn_ToCooRecorder.Image = CType(resources.GetObject("tsBtn_ToCooRecorder.Image"), System.Drawing.Image)
        Me.tsBtn_ToCooRecorder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtn_ToCooRecorder.Name = "tsBtn_ToCooRecorder"
        Me.tsBtn_ToCooRecorder.Size = New System.Drawing.Size(23, 20)
        Me.tsBtn_ToCooRecorder.Text = "CooRecorder"
        Me.tsBtn_ToCooRecorder.ToolTipText = resources.GetString("tsBtn_ToCooRecorder.ToolTipText")
        '
        'mdiDendro
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(775, 621)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(4, 42)
        Me.MainMenuStrip = Me.MainMenu1
        Me.Name = "mdiDendro"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CDendro7 - Syrenia dendro dating"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
