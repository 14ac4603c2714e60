Partial Class frmSample
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSample))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdDoShBlock = New System.Windows.Forms.Button()
		Me.cmdDate = New System.Windows.Forms.Button()
		Me.cmdTimeScale1 = New System.Windows.Forms.Button()
		Me.cmdTimeScale0 = New System.Windows.Forms.Button()
		Me.cmdUp = New System.Windows.Forms.Button()
		Me.cmdDown = New System.Windows.Forms.Button()
		Me.txt1StartAtYear = New System.Windows.Forms.TextBox()
		Me.txt1BlockEnd = New System.Windows.Forms.TextBox()
		Me.cmdReload = New System.Windows.Forms.Button()
		Me.chkSkeletonPlot = New System.Windows.Forms.CheckBox()
		Me.btnSkeletonDefault = New System.Windows.Forms.Button()
		Me.btnSkeletonUpdate = New System.Windows.Forms.Button()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.txtSkeletonFilterFrameWidth = New System.Windows.Forms.TextBox()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.txtSkeletonNeighboursFrameWidth = New System.Windows.Forms.TextBox()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.txtSkeletonCriticalLevelPercentNarrow = New System.Windows.Forms.TextBox()
		Me.txtSkeletonCriticalLevelPercentWide = New System.Windows.Forms.TextBox()
		Me.chkNoNormCurves = New System.Windows.Forms.CheckBox()
		Me.cmdShowCorr = New System.Windows.Forms.Button()
		Me.chkUseParamForReference = New System.Windows.Forms.CheckBox()
		Me.btnSaveCorr = New System.Windows.Forms.Button()
		Me.txtOffset = New System.Windows.Forms.TextBox()
		Me.chkSkeletonCurve = New System.Windows.Forms.CheckBox()
		Me.cmdDoKorr = New System.Windows.Forms.Button()
		Me.cmdDoKorr3 = New System.Windows.Forms.Button()
		Me.chkVerticalRulers = New System.Windows.Forms.CheckBox()
		Me.chkAnchorInRef = New System.Windows.Forms.CheckBox()
		Me.chkPiled = New System.Windows.Forms.CheckBox()
		Me.chkShowAllPiles = New System.Windows.Forms.CheckBox()
		Me.btnRWDisplay = New System.Windows.Forms.Button()
		Me.lblDetrendingNameRW = New System.Windows.Forms.Label()
		Me.lblCorrCoff = New System.Windows.Forms.Label()
		Me.lblRWCorrCoff = New System.Windows.Forms.Label()
		Me.cmdCreateSample = New System.Windows.Forms.Button()
		Me.txt2StartAtYear = New System.Windows.Forms.TextBox()
		Me.txt2BlockEnd = New System.Windows.Forms.TextBox()
		Me.cmdSetRef2 = New System.Windows.Forms.Button()
		Me.chkExtendedBlockLengthTest = New System.Windows.Forms.CheckBox()
		Me.lblSumRW = New System.Windows.Forms.Label()
		Me.txtCoorInfo = New System.Windows.Forms.TextBox()
		Me.cmdDoBlock = New System.Windows.Forms.Button()
		Me.chkCorrCHighPos = New System.Windows.Forms.CheckBox()
		Me.chkIndividualNormScaling = New System.Windows.Forms.CheckBox()
		Me.chkIndividualWidthScaling = New System.Windows.Forms.CheckBox()
		Me.optCCFunc = New System.Windows.Forms.RadioButton()
		Me.chkCC2 = New System.Windows.Forms.CheckBox()
		Me.cmdSetRef = New System.Windows.Forms.Button()
		Me.btnMath = New System.Windows.Forms.Button()
		Me.chkShowTNeg = New System.Windows.Forms.CheckBox()
		Me.SSTab1 = New System.Windows.Forms.TabControl()
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
		Me.chkSortByTTest = New System.Windows.Forms.CheckBox()
		Me.txtRings = New System.Windows.Forms.TextBox()
		Me.cmdCreateAComment = New System.Windows.Forms.Button()
		Me.chkYounger = New System.Windows.Forms.CheckBox()
		Me.txtDecHeader = New System.Windows.Forms.TextBox()
		Me.txtReport = New System.Windows.Forms.TextBox()
		Me.cmdAddToCollection = New System.Windows.Forms.Button()
		Me.frCorr = New System.Windows.Forms.GroupBox()
		Me.txtBlockDist = New System.Windows.Forms.TextBox()
		Me.txtBlockLng = New System.Windows.Forms.TextBox()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.txtBlockStart = New System.Windows.Forms.TextBox()
		Me.cmdDoSBlock = New System.Windows.Forms.Button()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.cmdClearReport = New System.Windows.Forms.Button()
		Me.Label2 = New System.Windows.Forms.Label()
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
		Me.fraSkeleton = New System.Windows.Forms.GroupBox()
		Me.lblOffset = New System.Windows.Forms.Label()
		Me.lblOffsetWithinRef = New System.Windows.Forms.Label()
		Me.pBox = New WindowsControlLibrarySyrenia1.pictureBoxGetKey()
		Me.lblScaleInfo = New System.Windows.Forms.Label()
		Me.lbl_isOffset = New System.Windows.Forms.Label()
		Me.lblReference = New System.Windows.Forms.Label()
		Me.lblOlderTimes = New System.Windows.Forms.Label()
		Me.lblTransforminfo = New System.Windows.Forms.Label()
		Me.fraRWDisplay = New System.Windows.Forms.GroupBox()
		Me.chkShowNormalized = New System.Windows.Forms.CheckBox()
		Me.chkShowSameTrend = New System.Windows.Forms.CheckBox()
		Me.chkShowWidths = New System.Windows.Forms.CheckBox()
		Me.grpDetrendRWDisplay = New System.Windows.Forms.GroupBox()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.grpNormDetrend = New System.Windows.Forms.GroupBox()
		Me.lblDetrendingNameNorm = New System.Windows.Forms.Label()
		Me.chkShowMeanV = New System.Windows.Forms.CheckBox()
		Me.chkShowStdDev = New System.Windows.Forms.CheckBox()
		Me.chkShowRefStdDev = New System.Windows.Forms.CheckBox()
		Me.chkShowRefMeanV = New System.Windows.Forms.CheckBox()
		Me.chkReverseRingNumbers = New System.Windows.Forms.CheckBox()
		Me.prgbarCrossDiag = New System.Windows.Forms.ProgressBar()
		Me.HScroller = New System.Windows.Forms.HScrollBar()
		Me.fraCrossFunc = New System.Windows.Forms.GroupBox()
		Me.chkNoYearNumbers = New System.Windows.Forms.CheckBox()
		Me.chkUseCurrentOffset = New System.Windows.Forms.CheckBox()
		Me.cmdCalcNew = New System.Windows.Forms.Button()
		Me.chkCorrAndTTestFunc = New System.Windows.Forms.CheckBox()
		Me.optBlockwise = New System.Windows.Forms.RadioButton()
		Me.optTTestFunc = New System.Windows.Forms.RadioButton()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.cmdFitToScreen = New System.Windows.Forms.Button()
		Me.VScroller = New System.Windows.Forms.VScrollBar()
		Me.fraCurveControl = New System.Windows.Forms.GroupBox()
		Me.trbCurveHeight = New System.Windows.Forms.TrackBar()
		Me.trbCurveSeparator = New System.Windows.Forms.TrackBar()
		Me.chkPlotNormalizedCurves = New System.Windows.Forms.CheckBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.fraBlockInfo = New System.Windows.Forms.GroupBox()
		Me.txtBlockDistCurve = New System.Windows.Forms.TextBox()
		Me.txtBlockLngCurve = New System.Windows.Forms.TextBox()
		Me.lblBlockLngCurve = New System.Windows.Forms.Label()
		Me.lblBlockDistCurve = New System.Windows.Forms.Label()
		Me.txt2BlockCorr = New System.Windows.Forms.TextBox()
		Me.txt2BlockOverlap = New System.Windows.Forms.TextBox()
		Me.lblBlockHd3 = New System.Windows.Forms.Label()
		Me.txt1BlockCorr = New System.Windows.Forms.TextBox()
		Me.txt1BlockOverlap = New System.Windows.Forms.TextBox()
		Me.cmdCorrBlock = New System.Windows.Forms.Button()
		Me.lblBlockHd1 = New System.Windows.Forms.Label()
		Me.lblBlockHd2 = New System.Windows.Forms.Label()
		Me.fraSampleButtons = New System.Windows.Forms.Panel()
		Me.lblRWCorrCoffHd = New System.Windows.Forms.Label()
		Me.cmdRefresh = New System.Windows.Forms.Button()
		Me.cmdAddToCollection2 = New System.Windows.Forms.Button()
		Me.lblCorrCoffHd = New System.Windows.Forms.Label()
		Me.fraSelectSeasonWood = New System.Windows.Forms.GroupBox()
		Me.rdSeasonLate = New System.Windows.Forms.RadioButton()
		Me.rdSeasonEarly = New System.Windows.Forms.RadioButton()
		Me.rdSeasonFull = New System.Windows.Forms.RadioButton()
		Me.timCmdTick = New System.Windows.Forms.Timer(Me.components)
		Me.lblAutoSize = New System.Windows.Forms.Label()
		Me.timPainter = New System.Windows.Forms.Timer(Me.components)
		Me.lblMaximizedCaption = New System.Windows.Forms.Label()
		Me.lblLicenseInfo = New System.Windows.Forms.Label()
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		Me.frCorr.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me._SSTab1_TabPage1.SuspendLayout()
		Me.fraSkeleton.SuspendLayout()
		Me.fraRWDisplay.SuspendLayout()
		Me.grpDetrendRWDisplay.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.grpNormDetrend.SuspendLayout()
		Me.fraCrossFunc.SuspendLayout()
		Me.fraCurveControl.SuspendLayout()
		CType(Me.trbCurveHeight, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.trbCurveSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraBlockInfo.SuspendLayout()
		Me.fraSampleButtons.SuspendLayout()
		Me.fraSelectSeasonWood.SuspendLayout()
		Me.SuspendLayout()
		'
		'ToolTip1
		'
		Me.ToolTip1.AutoPopDelay = 20000
		Me.ToolTip1.InitialDelay = 500
		Me.ToolTip1.ReshowDelay = SMAX
		'
		'cmdDoShBlock
		'
		Me.cmdDoShBlock.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDoShBlock.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDoShBlock.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdDoShBlock.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDoShBlock.Location = New System.Drawing.Point(10, 19)
		Me.cmdDoShBlock.Name = "cmdDoShBlock"
		Me.cmdDoShBlock.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDoShBlock.Size = New System.Drawing.Size(110, 34)
		Me.cmdDoShBlock.TabIndex = 36
		Me.cmdDoShBlock.Text = "Find match despite a missing ring!"
		Me.ToolTip1.SetToolTip(Me.cmdDoShBlock, "Find despite false or missing rings")
		Me.cmdDoShBlock.UseCompatibleTextRendering = True
		Me.cmdDoShBlock.UseVisualStyleBackColor = False
		'
		'cmdDate
		'
		Me.cmdDate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDate.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDate.Location = New System.Drawing.Point(112, 109)
		Me.cmdDate.Name = "cmdDate"
		Me.cmdDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDate.Size = New System.Drawing.Size(109, 49)
		Me.cmdDate.TabIndex = 2
		Me.cmdDate.Text = "Set date of youngest ring"
		Me.ToolTip1.SetToolTip(Me.cmdDate, "Change dating year" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "See that the year field is set empty" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to make this sample undated.")
		Me.cmdDate.UseVisualStyleBackColor = False
		'
		'cmdTimeScale1
		'
		Me.cmdTimeScale1.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTimeScale1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTimeScale1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTimeScale1.Image = CType(resources.GetObject("cmdTimeScale1.Image"), System.Drawing.Image)
		Me.cmdTimeScale1.Location = New System.Drawing.Point(731, 336)
		Me.cmdTimeScale1.Name = "cmdTimeScale1"
		Me.cmdTimeScale1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTimeScale1.Size = New System.Drawing.Size(37, 37)
		Me.cmdTimeScale1.TabIndex = 21
		Me.cmdTimeScale1.TabStop = False
		Me.cmdTimeScale1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me.cmdTimeScale1, "Zoom out" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Right-click to zoom slowly!")
		Me.cmdTimeScale1.UseVisualStyleBackColor = False
		'
		'cmdTimeScale0
		'
		Me.cmdTimeScale0.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTimeScale0.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTimeScale0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTimeScale0.Image = CType(resources.GetObject("cmdTimeScale0.Image"), System.Drawing.Image)
		Me.cmdTimeScale0.Location = New System.Drawing.Point(768, 336)
		Me.cmdTimeScale0.Name = "cmdTimeScale0"
		Me.cmdTimeScale0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTimeScale0.Size = New System.Drawing.Size(37, 37)
		Me.cmdTimeScale0.TabIndex = 22
		Me.cmdTimeScale0.TabStop = False
		Me.cmdTimeScale0.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me.cmdTimeScale0, "Zoom in" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Right-click to zoom slowly!")
		Me.cmdTimeScale0.UseVisualStyleBackColor = False
		'
		'cmdUp
		'
		Me.cmdUp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdUp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
		Me.cmdUp.Location = New System.Drawing.Point(696, 336)
		Me.cmdUp.Name = "cmdUp"
		Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdUp.Size = New System.Drawing.Size(33, 17)
		Me.cmdUp.TabIndex = 28
		Me.cmdUp.TabStop = False
		Me.cmdUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me.cmdUp, "Click to make offset higher")
		Me.cmdUp.UseVisualStyleBackColor = False
		'
		'cmdDown
		'
		Me.cmdDown.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDown.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
		Me.cmdDown.Location = New System.Drawing.Point(696, 352)
		Me.cmdDown.Name = "cmdDown"
		Me.cmdDown.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDown.Size = New System.Drawing.Size(33, 17)
		Me.cmdDown.TabIndex = 29
		Me.cmdDown.TabStop = False
		Me.cmdDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me.cmdDown, "Click to lower offset")
		Me.cmdDown.UseVisualStyleBackColor = False
		'
		'txt1StartAtYear
		'
		Me.txt1StartAtYear.AcceptsReturn = True
		Me.txt1StartAtYear.BackColor = System.Drawing.SystemColors.Window
		Me.txt1StartAtYear.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt1StartAtYear.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt1StartAtYear.Location = New System.Drawing.Point(8, 32)
		Me.txt1StartAtYear.MaxLength = 0
		Me.txt1StartAtYear.Name = "txt1StartAtYear"
		Me.txt1StartAtYear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt1StartAtYear.Size = New System.Drawing.Size(47, 20)
		Me.txt1StartAtYear.TabIndex = 89
		Me.txt1StartAtYear.Text = "0"
		Me.txt1StartAtYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txt1StartAtYear, "Press Enter to update fields")
		'
		'txt1BlockEnd
		'
		Me.txt1BlockEnd.AcceptsReturn = True
		Me.txt1BlockEnd.BackColor = System.Drawing.SystemColors.Window
		Me.txt1BlockEnd.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt1BlockEnd.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt1BlockEnd.Location = New System.Drawing.Point(64, 32)
		Me.txt1BlockEnd.MaxLength = 0
		Me.txt1BlockEnd.Name = "txt1BlockEnd"
		Me.txt1BlockEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt1BlockEnd.Size = New System.Drawing.Size(47, 20)
		Me.txt1BlockEnd.TabIndex = 90
		Me.txt1BlockEnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txt1BlockEnd, "Press Enter to update fields")
		'
		'cmdReload
		'
		Me.cmdReload.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReload.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReload.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdReload.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReload.Location = New System.Drawing.Point(392, 8)
		Me.cmdReload.Name = "cmdReload"
		Me.cmdReload.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReload.Size = New System.Drawing.Size(89, 33)
		Me.cmdReload.TabIndex = 95
		Me.cmdReload.TabStop = False
		Me.cmdReload.Text = "Reload datafile"
		Me.ToolTip1.SetToolTip(Me.cmdReload, "Reload if you have changed the data file in e.g. CooRecorder")
		Me.cmdReload.UseVisualStyleBackColor = False
		'
		'chkSkeletonPlot
		'
		Me.chkSkeletonPlot.AutoSize = True
		Me.chkSkeletonPlot.BackColor = System.Drawing.SystemColors.Control
		Me.chkSkeletonPlot.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSkeletonPlot.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSkeletonPlot.Location = New System.Drawing.Point(12, 273)
		Me.chkSkeletonPlot.Name = "chkSkeletonPlot"
		Me.chkSkeletonPlot.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSkeletonPlot.Size = New System.Drawing.Size(68, 17)
		Me.chkSkeletonPlot.TabIndex = 114
		Me.chkSkeletonPlot.Text = "Skeleton"
		Me.ToolTip1.SetToolTip(Me.chkSkeletonPlot, "Skeleton Plot." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click to turn on or turn off.")
		Me.chkSkeletonPlot.UseVisualStyleBackColor = False
		'
		'btnSkeletonDefault
		'
		Me.btnSkeletonDefault.BackColor = System.Drawing.SystemColors.Control
		Me.btnSkeletonDefault.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnSkeletonDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnSkeletonDefault.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnSkeletonDefault.Location = New System.Drawing.Point(211, 10)
		Me.btnSkeletonDefault.Name = "btnSkeletonDefault"
		Me.btnSkeletonDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnSkeletonDefault.Size = New System.Drawing.Size(54, 21)
		Me.btnSkeletonDefault.TabIndex = 44
		Me.btnSkeletonDefault.Text = "Default"
		Me.ToolTip1.SetToolTip(Me.btnSkeletonDefault, "Restore to your own default settings!")
		Me.btnSkeletonDefault.UseCompatibleTextRendering = True
		Me.btnSkeletonDefault.UseVisualStyleBackColor = False
		'
		'btnSkeletonUpdate
		'
		Me.btnSkeletonUpdate.BackColor = System.Drawing.SystemColors.Control
		Me.btnSkeletonUpdate.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnSkeletonUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnSkeletonUpdate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnSkeletonUpdate.Location = New System.Drawing.Point(211, 34)
		Me.btnSkeletonUpdate.Name = "btnSkeletonUpdate"
		Me.btnSkeletonUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnSkeletonUpdate.Size = New System.Drawing.Size(54, 21)
		Me.btnSkeletonUpdate.TabIndex = 45
		Me.btnSkeletonUpdate.Text = "Update"
		Me.ToolTip1.SetToolTip(Me.btnSkeletonUpdate, "Update diagram")
		Me.btnSkeletonUpdate.UseCompatibleTextRendering = True
		Me.btnSkeletonUpdate.UseVisualStyleBackColor = False
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.Location = New System.Drawing.Point(12, 19)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(149, 13)
		Me.Label7.TabIndex = 1
		Me.Label7.Text = "Frame width of high pass filter:"
		Me.ToolTip1.SetToolTip(Me.Label7, "For high pass filtering of growth curve" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "before skeleton plotting." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Set to zero to disable ring width transformation" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "b" & _
				"efore skeleton plotting!")
		'
		'txtSkeletonFilterFrameWidth
		'
		Me.txtSkeletonFilterFrameWidth.Location = New System.Drawing.Point(160, 15)
		Me.txtSkeletonFilterFrameWidth.Name = "txtSkeletonFilterFrameWidth"
		Me.txtSkeletonFilterFrameWidth.Size = New System.Drawing.Size(45, 20)
		Me.txtSkeletonFilterFrameWidth.TabIndex = 0
		Me.txtSkeletonFilterFrameWidth.Text = "21"
		Me.txtSkeletonFilterFrameWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txtSkeletonFilterFrameWidth, "For high pass filtering of growth curve" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "before skeleton plotting." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Set to zero to disable ring width transformation" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "b" & _
				"efore skeleton plotting!")
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.Location = New System.Drawing.Point(36, 39)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(121, 13)
		Me.Label9.TabIndex = 3
		Me.Label9.Text = "Neighbours frame width:"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.ToolTip1.SetToolTip(Me.Label9, "The width of the frame with neighbour rings" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to compare with around the cu" & _
				"rrent ring." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Should be an uneven (=odd) number!")
		'
		'txtSkeletonNeighboursFrameWidth
		'
		Me.txtSkeletonNeighboursFrameWidth.Location = New System.Drawing.Point(160, 36)
		Me.txtSkeletonNeighboursFrameWidth.Name = "txtSkeletonNeighboursFrameWidth"
		Me.txtSkeletonNeighboursFrameWidth.Size = New System.Drawing.Size(45, 20)
		Me.txtSkeletonNeighboursFrameWidth.TabIndex = 0
		Me.txtSkeletonNeighboursFrameWidth.Text = "5"
		Me.txtSkeletonNeighboursFrameWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txtSkeletonNeighboursFrameWidth, resources.GetString("txtSkeletonNeighboursFrameWidth.ToolTip"))
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.Location = New System.Drawing.Point(3, 61)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(154, 13)
		Me.Label10.TabIndex = 5
		Me.Label10.Text = "Critical level, % of local stdDev:"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.ToolTip1.SetToolTip(Me.Label10, "Critical level, % of local stdDev to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "mark narrow  rings and wid" & _
				"e rings.")
		'
		'txtSkeletonCriticalLevelPercentNarrow
		'
		Me.txtSkeletonCriticalLevelPercentNarrow.Location = New System.Drawing.Point(160, 58)
		Me.txtSkeletonCriticalLevelPercentNarrow.Name = "txtSkeletonCriticalLevelPercentNarrow"
		Me.txtSkeletonCriticalLevelPercentNarrow.Size = New System.Drawing.Size(45, 20)
		Me.txtSkeletonCriticalLevelPercentNarrow.TabIndex = 4
		Me.txtSkeletonCriticalLevelPercentNarrow.Text = "50"
		Me.txtSkeletonCriticalLevelPercentNarrow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txtSkeletonCriticalLevelPercentNarrow, "Limit of local StdDev for a narrow ring")
		'
		'txtSkeletonCriticalLevelPercentWide
		'
		Me.txtSkeletonCriticalLevelPercentWide.Location = New System.Drawing.Point(219, 58)
		Me.txtSkeletonCriticalLevelPercentWide.Name = "txtSkeletonCriticalLevelPercentWide"
		Me.txtSkeletonCriticalLevelPercentWide.Size = New System.Drawing.Size(45, 20)
		Me.txtSkeletonCriticalLevelPercentWide.TabIndex = 46
		Me.txtSkeletonCriticalLevelPercentWide.Text = "50"
		Me.txtSkeletonCriticalLevelPercentWide.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txtSkeletonCriticalLevelPercentWide, "Limit of local StdDev for a wide ring")
		'
		'chkNoNormCurves
		'
		Me.chkNoNormCurves.AutoSize = True
		Me.chkNoNormCurves.BackColor = System.Drawing.SystemColors.Control
		Me.chkNoNormCurves.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkNoNormCurves.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkNoNormCurves.Location = New System.Drawing.Point(133, 273)
		Me.chkNoNormCurves.Name = "chkNoNormCurves"
		Me.chkNoNormCurves.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkNoNormCurves.Size = New System.Drawing.Size(65, 17)
		Me.chkNoNormCurves.TabIndex = 115
		Me.chkNoNormCurves.Text = "NoNorm"
		Me.ToolTip1.SetToolTip(Me.chkNoNormCurves, "Check to remove upper normalized curve" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to give place for Skeleton plot.")
		Me.chkNoNormCurves.UseVisualStyleBackColor = False
		'
		'cmdShowCorr
		'
		Me.cmdShowCorr.BackColor = System.Drawing.SystemColors.Control
		Me.cmdShowCorr.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdShowCorr.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdShowCorr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdShowCorr.Location = New System.Drawing.Point(191, 10)
		Me.cmdShowCorr.Name = "cmdShowCorr"
		Me.cmdShowCorr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdShowCorr.Size = New System.Drawing.Size(68, 25)
		Me.cmdShowCorr.TabIndex = 44
		Me.cmdShowCorr.Text = "Show"
		Me.ToolTip1.SetToolTip(Me.cmdShowCorr, "Show correlation function diagram!")
		Me.cmdShowCorr.UseVisualStyleBackColor = False
		'
		'chkUseParamForReference
		'
		Me.chkUseParamForReference.AutoSize = True
		Me.chkUseParamForReference.BackColor = System.Drawing.SystemColors.Control
		Me.chkUseParamForReference.Checked = True
		Me.chkUseParamForReference.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkUseParamForReference.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkUseParamForReference.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkUseParamForReference.Location = New System.Drawing.Point(9, 80)
		Me.chkUseParamForReference.Name = "chkUseParamForReference"
		Me.chkUseParamForReference.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkUseParamForReference.Size = New System.Drawing.Size(140, 17)
		Me.chkUseParamForReference.TabIndex = 116
		Me.chkUseParamForReference.Text = "Use these for reference."
		Me.ToolTip1.SetToolTip(Me.chkUseParamForReference, "Use these parameters also for the reference!")
		Me.chkUseParamForReference.UseVisualStyleBackColor = False
		Me.chkUseParamForReference.Visible = False
		'
		'btnSaveCorr
		'
		Me.btnSaveCorr.BackColor = System.Drawing.SystemColors.Control
		Me.btnSaveCorr.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnSaveCorr.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnSaveCorr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnSaveCorr.Location = New System.Drawing.Point(191, 40)
		Me.btnSaveCorr.Name = "btnSaveCorr"
		Me.btnSaveCorr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnSaveCorr.Size = New System.Drawing.Size(68, 18)
		Me.btnSaveCorr.TabIndex = 51
		Me.btnSaveCorr.Text = "Save data"
		Me.ToolTip1.SetToolTip(Me.btnSaveCorr, "Save correlation data in a file!")
		Me.btnSaveCorr.UseCompatibleTextRendering = True
		Me.btnSaveCorr.UseVisualStyleBackColor = False
		'
		'txtOffset
		'
		Me.txtOffset.AcceptsReturn = True
		Me.txtOffset.BackColor = System.Drawing.SystemColors.Window
		Me.txtOffset.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOffset.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOffset.Location = New System.Drawing.Point(633, 337)
		Me.txtOffset.MaxLength = 0
		Me.txtOffset.Name = "txtOffset"
		Me.txtOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOffset.Size = New System.Drawing.Size(62, 29)
		Me.txtOffset.TabIndex = 102
		Me.txtOffset.Text = "0"
		Me.txtOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txtOffset, "Enter offset!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Write y1868 and press ENTER key to se" & _
				"t at " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "that year when the reference is dated!")
		'
		'chkSkeletonCurve
		'
		Me.chkSkeletonCurve.AutoSize = True
		Me.chkSkeletonCurve.BackColor = System.Drawing.SystemColors.Control
		Me.chkSkeletonCurve.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSkeletonCurve.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSkeletonCurve.Location = New System.Drawing.Point(79, 273)
		Me.chkSkeletonCurve.Name = "chkSkeletonCurve"
		Me.chkSkeletonCurve.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSkeletonCurve.Size = New System.Drawing.Size(54, 17)
		Me.chkSkeletonCurve.TabIndex = 116
		Me.chkSkeletonCurve.Text = "Curve"
		Me.ToolTip1.SetToolTip(Me.chkSkeletonCurve, "Check to select a curves variant " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of Skeleton plot." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
		Me.chkSkeletonCurve.UseVisualStyleBackColor = False
		'
		'cmdDoKorr
		'
		Me.cmdDoKorr.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDoKorr.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDoKorr.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdDoKorr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDoKorr.Location = New System.Drawing.Point(112, 48)
		Me.cmdDoKorr.Name = "cmdDoKorr"
		Me.cmdDoKorr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDoKorr.Size = New System.Drawing.Size(109, 49)
		Me.cmdDoKorr.TabIndex = 48
		Me.cmdDoKorr.Text = cmdDoKorrTxt01
		Me.ToolTip1.SetToolTip(Me.cmdDoKorr, "Right-click for limited search")
		Me.cmdDoKorr.UseCompatibleTextRendering = True
		Me.cmdDoKorr.UseVisualStyleBackColor = False
		'
		'cmdDoKorr3
		'
		Me.cmdDoKorr3.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDoKorr3.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDoKorr3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdDoKorr3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDoKorr3.Location = New System.Drawing.Point(0, 8)
		Me.cmdDoKorr3.Name = "cmdDoKorr3"
		Me.cmdDoKorr3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDoKorr3.Size = New System.Drawing.Size(89, 34)
		Me.cmdDoKorr3.TabIndex = 96
		Me.cmdDoKorr3.TabStop = False
		Me.cmdDoKorr3.Text = cmdDoCorr3Txt
		Me.ToolTip1.SetToolTip(Me.cmdDoKorr3, "Right-click for limited search")
		Me.cmdDoKorr3.UseVisualStyleBackColor = False
		'
		'chkVerticalRulers
		'
		Me.chkVerticalRulers.AutoSize = True
		Me.chkVerticalRulers.BackColor = System.Drawing.SystemColors.Control
		Me.chkVerticalRulers.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkVerticalRulers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkVerticalRulers.Location = New System.Drawing.Point(824, 313)
		Me.chkVerticalRulers.Name = "chkVerticalRulers"
		Me.chkVerticalRulers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkVerticalRulers.Size = New System.Drawing.Size(89, 17)
		Me.chkVerticalRulers.TabIndex = 107
		Me.chkVerticalRulers.Text = "Vertical rulers"
		Me.ToolTip1.SetToolTip(Me.chkVerticalRulers, "Right-click on checkbox to remove vertical lines" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "anchored on this sample." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To set or remove a vertical line: Ctrl-Click on the curves!")
		Me.chkVerticalRulers.UseVisualStyleBackColor = False
		'
		'chkAnchorInRef
		'
		Me.chkAnchorInRef.AutoSize = True
		Me.chkAnchorInRef.BackColor = System.Drawing.SystemColors.Control
		Me.chkAnchorInRef.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAnchorInRef.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAnchorInRef.Location = New System.Drawing.Point(915, 313)
		Me.chkAnchorInRef.Name = "chkAnchorInRef"
		Me.chkAnchorInRef.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAnchorInRef.Size = New System.Drawing.Size(124, 17)
		Me.chkAnchorInRef.TabIndex = 108
		Me.chkAnchorInRef.Text = "Anchor in Reference"
		Me.ToolTip1.SetToolTip(Me.chkAnchorInRef, "Anchor vertical line in Reference")
		Me.chkAnchorInRef.UseVisualStyleBackColor = False
		'
		'chkPiled
		'
		Me.chkPiled.AutoSize = True
		Me.chkPiled.BackColor = System.Drawing.SystemColors.Control
		Me.chkPiled.Checked = True
		Me.chkPiled.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkPiled.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPiled.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPiled.Location = New System.Drawing.Point(63, 34)
		Me.chkPiled.Name = "chkPiled"
		Me.chkPiled.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPiled.Size = New System.Drawing.Size(49, 17)
		Me.chkPiled.TabIndex = 52
		Me.chkPiled.Text = "Piled"
		Me.ToolTip1.SetToolTip(Me.chkPiled, "When checked, only the positive" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "values are shown as piles.")
		Me.chkPiled.UseVisualStyleBackColor = False
		'
		'chkShowAllPiles
		'
		Me.chkShowAllPiles.AutoSize = True
		Me.chkShowAllPiles.BackColor = System.Drawing.SystemColors.Control
		Me.chkShowAllPiles.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkShowAllPiles.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkShowAllPiles.Location = New System.Drawing.Point(150, 15)
		Me.chkShowAllPiles.Name = "chkShowAllPiles"
		Me.chkShowAllPiles.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkShowAllPiles.Size = New System.Drawing.Size(37, 17)
		Me.chkShowAllPiles.TabIndex = 53
		Me.chkShowAllPiles.Text = "All"
		Me.ToolTip1.SetToolTip(Me.chkShowAllPiles, "When checked, both positive and negative" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "correlation values are shown pil" & _
				"ed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Another checkbox, ""^"", is then shown to allow for" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "moving the T-diagram upwards on screen.")
		Me.chkShowAllPiles.UseVisualStyleBackColor = False
		'
		'btnRWDisplay
		'
		Me.btnRWDisplay.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnRWDisplay.Location = New System.Drawing.Point(158, 59)
		Me.btnRWDisplay.Name = "btnRWDisplay"
		Me.btnRWDisplay.Size = New System.Drawing.Size(20, 36)
		Me.btnRWDisplay.TabIndex = 122
		Me.btnRWDisplay.Text = "!"
		Me.ToolTip1.SetToolTip(Me.btnRWDisplay, "Click to update!")
		Me.btnRWDisplay.UseVisualStyleBackColor = True
		'
		'lblDetrendingNameRW
		'
		Me.lblDetrendingNameRW.Location = New System.Drawing.Point(5, 14)
		Me.lblDetrendingNameRW.Name = "lblDetrendingNameRW"
		Me.lblDetrendingNameRW.Size = New System.Drawing.Size(134, 28)
		Me.lblDetrendingNameRW.TabIndex = 124
		Me.lblDetrendingNameRW.Text = "-lblDetrendingName-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(info on detrendingcurve)"
		Me.lblDetrendingNameRW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.ToolTip1.SetToolTip(Me.lblDetrendingNameRW, "Click to update")
		'
		'lblCorrCoff
		'
		Me.lblCorrCoff.BackColor = System.Drawing.SystemColors.Window
		Me.lblCorrCoff.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblCorrCoff.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCorrCoff.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCorrCoff.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblCorrCoff.Location = New System.Drawing.Point(96, 20)
		Me.lblCorrCoff.Name = "lblCorrCoff"
		Me.lblCorrCoff.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCorrCoff.Size = New System.Drawing.Size(55, 30)
		Me.lblCorrCoff.TabIndex = 99
		Me.lblCorrCoff.Text = "0.00" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "0.0"
		Me.lblCorrCoff.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.ToolTip1.SetToolTip(Me.lblCorrCoff, "Correlation coeff (or GLK, SkeletonChi2, etc) calculated" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for the current position of the " & _
				"two upper curves" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "on the diagram above." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The TTest value is displayed below the CorrC v" & _
				"alue.")
		'
		'lblRWCorrCoff
		'
		Me.lblRWCorrCoff.BackColor = System.Drawing.SystemColors.Window
		Me.lblRWCorrCoff.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblRWCorrCoff.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRWCorrCoff.ForeColor = System.Drawing.Color.ForestGreen
		Me.lblRWCorrCoff.Location = New System.Drawing.Point(158, 20)
		Me.lblRWCorrCoff.Name = "lblRWCorrCoff"
		Me.lblRWCorrCoff.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRWCorrCoff.Size = New System.Drawing.Size(35, 18)
		Me.lblRWCorrCoff.TabIndex = 101
		Me.lblRWCorrCoff.Text = "0.00"
		Me.lblRWCorrCoff.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.ToolTip1.SetToolTip(Me.lblRWCorrCoff, "Correlation coefficient calculated for " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(possibly detrended) ring width " & _
				" curves" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "shown in the lower part of the diagram above.")
		'
		'cmdCreateSample
		'
		Me.cmdCreateSample.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCreateSample.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCreateSample.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCreateSample.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCreateSample.Location = New System.Drawing.Point(301, 11)
		Me.cmdCreateSample.Name = "cmdCreateSample"
		Me.cmdCreateSample.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCreateSample.Size = New System.Drawing.Size(58, 62)
		Me.cmdCreateSample.TabIndex = 88
		Me.cmdCreateSample.Text = "Create sample from block"
		Me.ToolTip1.SetToolTip(Me.cmdCreateSample, resources.GetString("cmdCreateSample.ToolTip"))
		Me.cmdCreateSample.UseCompatibleTextRendering = True
		Me.cmdCreateSample.UseVisualStyleBackColor = False
		'
		'txt2StartAtYear
		'
		Me.txt2StartAtYear.AcceptsReturn = True
		Me.txt2StartAtYear.BackColor = System.Drawing.SystemColors.Window
		Me.txt2StartAtYear.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt2StartAtYear.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt2StartAtYear.Location = New System.Drawing.Point(8, 53)
		Me.txt2StartAtYear.MaxLength = 0
		Me.txt2StartAtYear.Name = "txt2StartAtYear"
		Me.txt2StartAtYear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt2StartAtYear.Size = New System.Drawing.Size(47, 20)
		Me.txt2StartAtYear.TabIndex = 95
		Me.txt2StartAtYear.Text = "0"
		Me.txt2StartAtYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txt2StartAtYear, "Press Enter to update fields")
		'
		'txt2BlockEnd
		'
		Me.txt2BlockEnd.AcceptsReturn = True
		Me.txt2BlockEnd.BackColor = System.Drawing.SystemColors.Window
		Me.txt2BlockEnd.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt2BlockEnd.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt2BlockEnd.Location = New System.Drawing.Point(64, 53)
		Me.txt2BlockEnd.MaxLength = 0
		Me.txt2BlockEnd.Name = "txt2BlockEnd"
		Me.txt2BlockEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt2BlockEnd.Size = New System.Drawing.Size(47, 20)
		Me.txt2BlockEnd.TabIndex = 96
		Me.txt2BlockEnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txt2BlockEnd, "Press Enter to update fields")
		'
		'cmdSetRef2
		'
		Me.cmdSetRef2.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSetRef2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSetRef2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdSetRef2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSetRef2.Location = New System.Drawing.Point(16, 336)
		Me.cmdSetRef2.Name = "cmdSetRef2"
		Me.cmdSetRef2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSetRef2.Size = New System.Drawing.Size(84, 34)
		Me.cmdSetRef2.TabIndex = 30
		Me.cmdSetRef2.TabStop = False
		Me.cmdSetRef2.Text = "Select as reference"
		Me.ToolTip1.SetToolTip(Me.cmdSetRef2, "Right-click to set as SECONDARY reference!")
		Me.cmdSetRef2.UseVisualStyleBackColor = False
		'
		'chkExtendedBlockLengthTest
		'
		Me.chkExtendedBlockLengthTest.AutoSize = True
		Me.chkExtendedBlockLengthTest.BackColor = System.Drawing.SystemColors.Control
		Me.chkExtendedBlockLengthTest.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkExtendedBlockLengthTest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExtendedBlockLengthTest.Location = New System.Drawing.Point(13, 93)
		Me.chkExtendedBlockLengthTest.Name = "chkExtendedBlockLengthTest"
		Me.chkExtendedBlockLengthTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkExtendedBlockLengthTest.Size = New System.Drawing.Size(152, 17)
		Me.chkExtendedBlockLengthTest.TabIndex = 66
		Me.chkExtendedBlockLengthTest.Text = "Extended block length test"
		Me.ToolTip1.SetToolTip(Me.chkExtendedBlockLengthTest, "Test also with longer and longer blocks!")
		Me.chkExtendedBlockLengthTest.UseVisualStyleBackColor = False
		'
		'lblSumRW
		'
		Me.lblSumRW.AutoSize = True
		Me.lblSumRW.Location = New System.Drawing.Point(11, 41)
		Me.lblSumRW.Name = "lblSumRW"
		Me.lblSumRW.Size = New System.Drawing.Size(47, 13)
		Me.lblSumRW.TabIndex = 120
		Me.lblSumRW.Text = "SumRw:"
		Me.ToolTip1.SetToolTip(Me.lblSumRW, "Sum of all ring widths")
		'
		'txtCoorInfo
		'
		Me.txtCoorInfo.AcceptsReturn = True
		Me.txtCoorInfo.BackColor = System.Drawing.SystemColors.Window
		Me.txtCoorInfo.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCoorInfo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCoorInfo.Location = New System.Drawing.Point(390, 384)
		Me.txtCoorInfo.MaxLength = 0
		Me.txtCoorInfo.Multiline = True
		Me.txtCoorInfo.Name = "txtCoorInfo"
		Me.txtCoorInfo.ReadOnly = True
		Me.txtCoorInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCoorInfo.Size = New System.Drawing.Size(145, 78)
		Me.txtCoorInfo.TabIndex = 75
		Me.txtCoorInfo.Text = "Right-click for info!"
		Me.txtCoorInfo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txtCoorInfo, resources.GetString("txtCoorInfo.ToolTip"))
		'
		'cmdDoBlock
		'
		Me.cmdDoBlock.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDoBlock.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDoBlock.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdDoBlock.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDoBlock.Location = New System.Drawing.Point(10, 55)
		Me.cmdDoBlock.Name = "cmdDoBlock"
		Me.cmdDoBlock.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDoBlock.Size = New System.Drawing.Size(110, 34)
		Me.cmdDoBlock.TabIndex = 11
		Me.cmdDoBlock.Text = cmdDoBlockTxt
		Me.ToolTip1.SetToolTip(Me.cmdDoBlock, "Right-click for limited search")
		Me.cmdDoBlock.UseCompatibleTextRendering = True
		Me.cmdDoBlock.UseVisualStyleBackColor = False
		'
		'chkCorrCHighPos
		'
		Me.chkCorrCHighPos.AutoSize = True
		Me.chkCorrCHighPos.BackColor = System.Drawing.SystemColors.Control
		Me.chkCorrCHighPos.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCorrCHighPos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCorrCHighPos.Location = New System.Drawing.Point(252, 79)
		Me.chkCorrCHighPos.Name = "chkCorrCHighPos"
		Me.chkCorrCHighPos.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCorrCHighPos.Size = New System.Drawing.Size(107, 17)
		Me.chkCorrCHighPos.TabIndex = 103
		Me.chkCorrCHighPos.Text = "CorrC at high pos"
		Me.ToolTip1.SetToolTip(Me.chkCorrCHighPos, "When checked, the correlation coefficients are" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "printed somewhat higher in the curv" & _
				"e diagram.")
		Me.chkCorrCHighPos.UseVisualStyleBackColor = False
		'
		'chkIndividualNormScaling
		'
		Me.chkIndividualNormScaling.AutoSize = True
		Me.chkIndividualNormScaling.BackColor = System.Drawing.SystemColors.Control
		Me.chkIndividualNormScaling.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkIndividualNormScaling.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkIndividualNormScaling.Location = New System.Drawing.Point(122, 7)
		Me.chkIndividualNormScaling.Name = "chkIndividualNormScaling"
		Me.chkIndividualNormScaling.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkIndividualNormScaling.Size = New System.Drawing.Size(106, 17)
		Me.chkIndividualNormScaling.TabIndex = 118
		Me.chkIndividualNormScaling.Text = "Ind. norm scaling"
		Me.ToolTip1.SetToolTip(Me.chkIndividualNormScaling, "Individual normalized scaling")
		Me.chkIndividualNormScaling.UseVisualStyleBackColor = False
		'
		'chkIndividualWidthScaling
		'
		Me.chkIndividualWidthScaling.AutoSize = True
		Me.chkIndividualWidthScaling.BackColor = System.Drawing.SystemColors.Control
		Me.chkIndividualWidthScaling.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkIndividualWidthScaling.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkIndividualWidthScaling.Location = New System.Drawing.Point(123, 23)
		Me.chkIndividualWidthScaling.Name = "chkIndividualWidthScaling"
		Me.chkIndividualWidthScaling.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkIndividualWidthScaling.Size = New System.Drawing.Size(111, 17)
		Me.chkIndividualWidthScaling.TabIndex = 76
		Me.chkIndividualWidthScaling.Text = "Ind. ring-w scaling"
		Me.ToolTip1.SetToolTip(Me.chkIndividualWidthScaling, "Individual ring width scaling")
		Me.chkIndividualWidthScaling.UseVisualStyleBackColor = False
		'
		'optCCFunc
		'
		Me.optCCFunc.AutoSize = True
		Me.optCCFunc.BackColor = System.Drawing.SystemColors.Control
		Me.optCCFunc.Checked = True
		Me.optCCFunc.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCCFunc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCCFunc.Location = New System.Drawing.Point(8, 16)
		Me.optCCFunc.Name = "optCCFunc"
		Me.optCCFunc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCCFunc.Size = New System.Drawing.Size(51, 17)
		Me.optCCFunc.TabIndex = 38
		Me.optCCFunc.TabStop = True
		Me.optCCFunc.Text = "CorrC"
		Me.ToolTip1.SetToolTip(Me.optCCFunc, "Plot correlation coefficient")
		Me.optCCFunc.UseVisualStyleBackColor = False
		'
		'chkCC2
		'
		Me.chkCC2.AutoSize = True
		Me.chkCC2.BackColor = System.Drawing.SystemColors.Control
		Me.chkCC2.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCC2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCC2.Location = New System.Drawing.Point(110, 32)
		Me.chkCC2.Name = "chkCC2"
		Me.chkCC2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCC2.Size = New System.Drawing.Size(45, 17)
		Me.chkCC2.TabIndex = 54
		Me.chkCC2.Text = "Cc2"
		Me.ToolTip1.SetToolTip(Me.chkCC2, "Plot squared positive correlation coefficient" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "instead of the T-values.")
		Me.chkCC2.UseVisualStyleBackColor = False
		'
		'cmdSetRef
		'
		Me.cmdSetRef.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSetRef.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSetRef.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdSetRef.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSetRef.Location = New System.Drawing.Point(8, 48)
		Me.cmdSetRef.Name = "cmdSetRef"
		Me.cmdSetRef.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSetRef.Size = New System.Drawing.Size(89, 49)
		Me.cmdSetRef.TabIndex = 16
		Me.cmdSetRef.Text = "Select as reference"
		Me.ToolTip1.SetToolTip(Me.cmdSetRef, "Right-click to set as SECONDARY reference!")
		Me.cmdSetRef.UseVisualStyleBackColor = False
		'
		'btnMath
		'
		Me.btnMath.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnMath.Location = New System.Drawing.Point(155, 170)
		Me.btnMath.Name = "btnMath"
		Me.btnMath.Size = New System.Drawing.Size(42, 34)
		Me.btnMath.TabIndex = 121
		Me.btnMath.Text = "Math"
		Me.ToolTip1.SetToolTip(Me.btnMath, "Right-click that command button to copy the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "math info to the clipboard!")
		Me.btnMath.UseVisualStyleBackColor = True
		'
		'chkShowTNeg
		'
		Me.chkShowTNeg.BackColor = System.Drawing.SystemColors.Control
		Me.chkShowTNeg.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkShowTNeg.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkShowTNeg.ForeColor = System.Drawing.Color.Red
		Me.chkShowTNeg.Location = New System.Drawing.Point(151, 33)
		Me.chkShowTNeg.Name = "chkShowTNeg"
		Me.chkShowTNeg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkShowTNeg.Size = New System.Drawing.Size(38, 17)
		Me.chkShowTNeg.TabIndex = 55
		Me.chkShowTNeg.Text = "^"
		Me.ToolTip1.SetToolTip(Me.chkShowTNeg, "Shift T-curve upwards to plot negative T-numbers!")
		Me.chkShowTNeg.UseVisualStyleBackColor = False
		Me.chkShowTNeg.Visible = False
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(60, 21)
		Me.SSTab1.Location = New System.Drawing.Point(0, 32)
		Me.SSTab1.Multiline = True
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.Padding = New System.Drawing.Point(6, 0)
		Me.SSTab1.SelectedIndex = 1
		Me.SSTab1.Size = New System.Drawing.Size(1081, 684)
		Me.SSTab1.TabIndex = 1
		Me.SSTab1.TabStop = False
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Menu
		Me._SSTab1_TabPage0.Controls.Add(Me.chkSortByTTest)
		Me._SSTab1_TabPage0.Controls.Add(Me.txtRings)
		Me._SSTab1_TabPage0.Controls.Add(Me.cmdCreateAComment)
		Me._SSTab1_TabPage0.Controls.Add(Me.chkYounger)
		Me._SSTab1_TabPage0.Controls.Add(Me.cmdDoKorr)
		Me._SSTab1_TabPage0.Controls.Add(Me.txtDecHeader)
		Me._SSTab1_TabPage0.Controls.Add(Me.cmdSetRef)
		Me._SSTab1_TabPage0.Controls.Add(Me.txtReport)
		Me._SSTab1_TabPage0.Controls.Add(Me.cmdAddToCollection)
		Me._SSTab1_TabPage0.Controls.Add(Me.frCorr)
		Me._SSTab1_TabPage0.Controls.Add(Me.cmdClearReport)
		Me._SSTab1_TabPage0.Controls.Add(Me.cmdDate)
		Me._SSTab1_TabPage0.Controls.Add(Me.Label2)
		Me._SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._SSTab1_TabPage0.ImageIndex = 0
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 25)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(1073, 655)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = " Workbench "
		'
		'chkSortByTTest
		'
		Me.chkSortByTTest.AutoSize = True
		Me.chkSortByTTest.BackColor = System.Drawing.SystemColors.Control
		Me.chkSortByTTest.Checked = True
		Me.chkSortByTTest.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSortByTTest.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSortByTTest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSortByTTest.Location = New System.Drawing.Point(434, 177)
		Me.chkSortByTTest.Name = "chkSortByTTest"
		Me.chkSortByTTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSortByTTest.Size = New System.Drawing.Size(90, 17)
		Me.chkSortByTTest.TabIndex = 62
		Me.chkSortByTTest.Text = "Sort by TTest"
		Me.chkSortByTTest.UseVisualStyleBackColor = False
		'
		'txtRings
		'
		Me.txtRings.BackColor = System.Drawing.SystemColors.Control
		Me.txtRings.Location = New System.Drawing.Point(165, 22)
		Me.txtRings.Name = "txtRings"
		Me.txtRings.ReadOnly = True
		Me.txtRings.Size = New System.Drawing.Size(38, 20)
		Me.txtRings.TabIndex = 61
		Me.txtRings.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'cmdCreateAComment
		'
		Me.cmdCreateAComment.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCreateAComment.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCreateAComment.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCreateAComment.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCreateAComment.Location = New System.Drawing.Point(256, 177)
		Me.cmdCreateAComment.Name = "cmdCreateAComment"
		Me.cmdCreateAComment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCreateAComment.Size = New System.Drawing.Size(113, 20)
		Me.cmdCreateAComment.TabIndex = 60
		Me.cmdCreateAComment.Text = "Create a comment"
		Me.cmdCreateAComment.UseVisualStyleBackColor = False
		'
		'chkYounger
		'
		Me.chkYounger.AutoSize = True
		Me.chkYounger.BackColor = System.Drawing.SystemColors.Control
		Me.chkYounger.Checked = True
		Me.chkYounger.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkYounger.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkYounger.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkYounger.Location = New System.Drawing.Point(256, 159)
		Me.chkYounger.Name = "chkYounger"
		Me.chkYounger.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkYounger.Size = New System.Drawing.Size(229, 17)
		Me.chkYounger.TabIndex = 49
		Me.chkYounger.Text = "Sample may be younger than the reference"
		Me.chkYounger.UseVisualStyleBackColor = False
		'
		'txtDecHeader
		'
		Me.txtDecHeader.AcceptsReturn = True
		Me.txtDecHeader.BackColor = System.Drawing.SystemColors.Window
		Me.txtDecHeader.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDecHeader.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDecHeader.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDecHeader.Location = New System.Drawing.Point(8, 200)
		Me.txtDecHeader.MaxLength = 0
		Me.txtDecHeader.Multiline = True
		Me.txtDecHeader.Name = "txtDecHeader"
		Me.txtDecHeader.ReadOnly = True
		Me.txtDecHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDecHeader.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtDecHeader.Size = New System.Drawing.Size(697, 22)
		Me.txtDecHeader.TabIndex = 34
		'
		'txtReport
		'
		Me.txtReport.AcceptsReturn = True
		Me.txtReport.BackColor = System.Drawing.SystemColors.Window
		Me.txtReport.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtReport.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtReport.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtReport.Location = New System.Drawing.Point(8, 240)
		Me.txtReport.MaxLength = 0
		Me.txtReport.Multiline = True
		Me.txtReport.Name = "txtReport"
		Me.txtReport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtReport.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtReport.Size = New System.Drawing.Size(601, 113)
		Me.txtReport.TabIndex = 15
		'
		'cmdAddToCollection
		'
		Me.cmdAddToCollection.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAddToCollection.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAddToCollection.Enabled = False
		Me.cmdAddToCollection.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdAddToCollection.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAddToCollection.Location = New System.Drawing.Point(8, 109)
		Me.cmdAddToCollection.Name = "cmdAddToCollection"
		Me.cmdAddToCollection.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAddToCollection.Size = New System.Drawing.Size(89, 49)
		Me.cmdAddToCollection.TabIndex = 14
		Me.cmdAddToCollection.Text = "Add to target collection"
		Me.cmdAddToCollection.UseVisualStyleBackColor = False
		'
		'frCorr
		'
		Me.frCorr.BackColor = System.Drawing.SystemColors.Control
		Me.frCorr.Controls.Add(Me.chkExtendedBlockLengthTest)
		Me.frCorr.Controls.Add(Me.txtBlockDist)
		Me.frCorr.Controls.Add(Me.txtBlockLng)
		Me.frCorr.Controls.Add(Me.cmdDoShBlock)
		Me.frCorr.Controls.Add(Me.cmdDoBlock)
		Me.frCorr.Controls.Add(Me.Frame1)
		Me.frCorr.Controls.Add(Me.Label4)
		Me.frCorr.Controls.Add(Me.Label5)
		Me.frCorr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frCorr.Location = New System.Drawing.Point(256, 24)
		Me.frCorr.Name = "frCorr"
		Me.frCorr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frCorr.Size = New System.Drawing.Size(273, 134)
		Me.frCorr.TabIndex = 4
		Me.frCorr.TabStop = False
		Me.frCorr.Text = "Block correlation"
		'
		'txtBlockDist
		'
		Me.txtBlockDist.Location = New System.Drawing.Point(209, 109)
		Me.txtBlockDist.Name = "txtBlockDist"
		Me.txtBlockDist.Size = New System.Drawing.Size(41, 20)
		Me.txtBlockDist.TabIndex = 65
		'
		'txtBlockLng
		'
		Me.txtBlockLng.Location = New System.Drawing.Point(78, 110)
		Me.txtBlockLng.Name = "txtBlockLng"
		Me.txtBlockLng.Size = New System.Drawing.Size(41, 20)
		Me.txtBlockLng.TabIndex = 64
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.txtBlockStart)
		Me.Frame1.Controls.Add(Me.cmdDoSBlock)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(128, 13)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(131, 78)
		Me.Frame1.TabIndex = 5
		Me.Frame1.TabStop = False
		'
		'txtBlockStart
		'
		Me.txtBlockStart.Location = New System.Drawing.Point(69, 48)
		Me.txtBlockStart.Name = "txtBlockStart"
		Me.txtBlockStart.Size = New System.Drawing.Size(41, 20)
		Me.txtBlockStart.TabIndex = 63
		'
		'cmdDoSBlock
		'
		Me.cmdDoSBlock.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDoSBlock.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDoSBlock.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdDoSBlock.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDoSBlock.Location = New System.Drawing.Point(11, 11)
		Me.cmdDoSBlock.Name = "cmdDoSBlock"
		Me.cmdDoSBlock.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDoSBlock.Size = New System.Drawing.Size(110, 34)
		Me.cmdDoSBlock.TabIndex = 7
		Me.cmdDoSBlock.Text = "Correlate single block"
		Me.cmdDoSBlock.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 52)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(57, 17)
		Me.Label1.TabIndex = 8
		Me.Label1.Text = "Blockstart:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(10, 113)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(66, 13)
		Me.Label4.TabIndex = 13
		Me.Label4.Text = "Blocklength:"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(129, 113)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(81, 17)
		Me.Label5.TabIndex = 12
		Me.Label5.Text = "Blockdistance:"
		'
		'cmdClearReport
		'
		Me.cmdClearReport.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClearReport.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClearReport.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdClearReport.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClearReport.Location = New System.Drawing.Point(8, 176)
		Me.cmdClearReport.Name = "cmdClearReport"
		Me.cmdClearReport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClearReport.Size = New System.Drawing.Size(213, 21)
		Me.cmdClearReport.TabIndex = 3
		Me.cmdClearReport.Text = "Clear report"
		Me.cmdClearReport.UseVisualStyleBackColor = False
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 24)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(155, 13)
		Me.Label2.TabIndex = 18
		Me.Label2.Text = "Number of rings (or norm. data):"
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.ControlLight
		Me._SSTab1_TabPage1.Controls.Add(Me.chkAnchorInRef)
		Me._SSTab1_TabPage1.Controls.Add(Me.chkVerticalRulers)
		Me._SSTab1_TabPage1.Controls.Add(Me.fraSkeleton)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblOffset)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblOffsetWithinRef)
		Me._SSTab1_TabPage1.Controls.Add(Me.txtOffset)
		Me._SSTab1_TabPage1.Controls.Add(Me.pBox)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblScaleInfo)
		Me._SSTab1_TabPage1.Controls.Add(Me.lbl_isOffset)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblReference)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblOlderTimes)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblTransforminfo)
		Me._SSTab1_TabPage1.Controls.Add(Me.fraRWDisplay)
		Me._SSTab1_TabPage1.Controls.Add(Me.prgbarCrossDiag)
		Me._SSTab1_TabPage1.Controls.Add(Me.HScroller)
		Me._SSTab1_TabPage1.Controls.Add(Me.cmdTimeScale1)
		Me._SSTab1_TabPage1.Controls.Add(Me.cmdTimeScale0)
		Me._SSTab1_TabPage1.Controls.Add(Me.cmdUp)
		Me._SSTab1_TabPage1.Controls.Add(Me.cmdDown)
		Me._SSTab1_TabPage1.Controls.Add(Me.cmdSetRef2)
		Me._SSTab1_TabPage1.Controls.Add(Me.fraCrossFunc)
		Me._SSTab1_TabPage1.Controls.Add(Me.cmdFitToScreen)
		Me._SSTab1_TabPage1.Controls.Add(Me.txtCoorInfo)
		Me._SSTab1_TabPage1.Controls.Add(Me.VScroller)
		Me._SSTab1_TabPage1.Controls.Add(Me.fraCurveControl)
		Me._SSTab1_TabPage1.Controls.Add(Me.fraBlockInfo)
		Me._SSTab1_TabPage1.Controls.Add(Me.fraSampleButtons)
		Me._SSTab1_TabPage1.Controls.Add(Me.fraSelectSeasonWood)
		Me._SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._SSTab1_TabPage1.ImageIndex = 1
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 25)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(1073, 655)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = " Curve display "
		'
		'fraSkeleton
		'
		Me.fraSkeleton.Controls.Add(Me.chkUseParamForReference)
		Me.fraSkeleton.Controls.Add(Me.txtSkeletonCriticalLevelPercentWide)
		Me.fraSkeleton.Controls.Add(Me.btnSkeletonUpdate)
		Me.fraSkeleton.Controls.Add(Me.btnSkeletonDefault)
		Me.fraSkeleton.Controls.Add(Me.Label10)
		Me.fraSkeleton.Controls.Add(Me.txtSkeletonCriticalLevelPercentNarrow)
		Me.fraSkeleton.Controls.Add(Me.Label9)
		Me.fraSkeleton.Controls.Add(Me.txtSkeletonNeighboursFrameWidth)
		Me.fraSkeleton.Controls.Add(Me.Label7)
		Me.fraSkeleton.Controls.Add(Me.txtSkeletonFilterFrameWidth)
		Me.fraSkeleton.Location = New System.Drawing.Point(479, 537)
		Me.fraSkeleton.Name = "fraSkeleton"
		Me.fraSkeleton.Size = New System.Drawing.Size(273, SMAX)
		Me.fraSkeleton.TabIndex = 106
		Me.fraSkeleton.TabStop = False
		Me.fraSkeleton.Text = "Skeleton plot parameters"
		Me.fraSkeleton.Visible = False
		'
		'lblOffset
		'
		Me.lblOffset.AutoSize = True
		Me.lblOffset.Location = New System.Drawing.Point(595, 344)
		Me.lblOffset.Name = "lblOffset"
		Me.lblOffset.Size = New System.Drawing.Size(38, 13)
		Me.lblOffset.TabIndex = 104
		Me.lblOffset.Text = "Offset:"
		'
		'lblOffsetWithinRef
		'
		Me.lblOffsetWithinRef.AutoSize = True
		Me.lblOffsetWithinRef.Location = New System.Drawing.Point(8, 9)
		Me.lblOffsetWithinRef.Name = "lblOffsetWithinRef"
		Me.lblOffsetWithinRef.Size = New System.Drawing.Size(116, 13)
		Me.lblOffsetWithinRef.TabIndex = 103
		Me.lblOffsetWithinRef.Text = "Offset within reference:"
		'
		'pBox
		'
		Me.pBox.BackColor = System.Drawing.SystemColors.Window
		Me.pBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pBox.Location = New System.Drawing.Point(8, 30)
		Me.pBox.Name = "pBox"
		Me.pBox.Size = New System.Drawing.Size(721, 263)
		Me.pBox.TabIndex = 1
		'
		'lblScaleInfo
		'
		Me.lblScaleInfo.AutoSize = True
		Me.lblScaleInfo.BackColor = System.Drawing.SystemColors.Control
		Me.lblScaleInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblScaleInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblScaleInfo.Location = New System.Drawing.Point(694, 317)
		Me.lblScaleInfo.Name = "lblScaleInfo"
		Me.lblScaleInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblScaleInfo.Size = New System.Drawing.Size(99, 13)
		Me.lblScaleInfo.TabIndex = 23
		Me.lblScaleInfo.Text = "Relative time scale:"
		Me.lblScaleInfo.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lbl_isOffset
		'
		Me.lbl_isOffset.AutoSize = True
		Me.lbl_isOffset.BackColor = System.Drawing.SystemColors.Control
		Me.lbl_isOffset.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbl_isOffset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl_isOffset.Location = New System.Drawing.Point(127, 9)
		Me.lbl_isOffset.Name = "lbl_isOffset"
		Me.lbl_isOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbl_isOffset.Size = New System.Drawing.Size(31, 13)
		Me.lbl_isOffset.TabIndex = 25
		Me.lbl_isOffset.Text = "0000"
		'
		'lblReference
		'
		Me.lblReference.AutoSize = True
		Me.lblReference.BackColor = System.Drawing.SystemColors.Control
		Me.lblReference.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReference.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblReference.Location = New System.Drawing.Point(408, 6)
		Me.lblReference.Name = "lblReference"
		Me.lblReference.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReference.Size = New System.Drawing.Size(60, 13)
		Me.lblReference.TabIndex = 31
		Me.lblReference.Text = "Reference:"
		'
		'lblOlderTimes
		'
		Me.lblOlderTimes.AutoSize = True
		Me.lblOlderTimes.BackColor = System.Drawing.SystemColors.Control
		Me.lblOlderTimes.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOlderTimes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOlderTimes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOlderTimes.Location = New System.Drawing.Point(867, 6)
		Me.lblOlderTimes.Name = "lblOlderTimes"
		Me.lblOlderTimes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOlderTimes.Size = New System.Drawing.Size(106, 13)
		Me.lblOlderTimes.TabIndex = 32
		Me.lblOlderTimes.Text = "--> older times -->"
		'
		'lblTransforminfo
		'
		Me.lblTransforminfo.AutoSize = True
		Me.lblTransforminfo.BackColor = System.Drawing.SystemColors.Control
		Me.lblTransforminfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTransforminfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTransforminfo.Location = New System.Drawing.Point(24, 312)
		Me.lblTransforminfo.Name = "lblTransforminfo"
		Me.lblTransforminfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTransforminfo.Size = New System.Drawing.Size(80, 13)
		Me.lblTransforminfo.TabIndex = 35
		Me.lblTransforminfo.Text = "Transformation:"
		'
		'fraRWDisplay
		'
		Me.fraRWDisplay.BackColor = System.Drawing.SystemColors.Control
		Me.fraRWDisplay.Controls.Add(Me.chkShowNormalized)
		Me.fraRWDisplay.Controls.Add(Me.chkShowSameTrend)
		Me.fraRWDisplay.Controls.Add(Me.btnMath)
		Me.fraRWDisplay.Controls.Add(Me.lblSumRW)
		Me.fraRWDisplay.Controls.Add(Me.chkShowWidths)
		Me.fraRWDisplay.Controls.Add(Me.grpDetrendRWDisplay)
		Me.fraRWDisplay.Controls.Add(Me.chkIndividualNormScaling)
		Me.fraRWDisplay.Controls.Add(Me.chkSkeletonCurve)
		Me.fraRWDisplay.Controls.Add(Me.chkNoNormCurves)
		Me.fraRWDisplay.Controls.Add(Me.chkSkeletonPlot)
		Me.fraRWDisplay.Controls.Add(Me.chkIndividualWidthScaling)
		Me.fraRWDisplay.Controls.Add(Me.chkShowMeanV)
		Me.fraRWDisplay.Controls.Add(Me.chkShowStdDev)
		Me.fraRWDisplay.Controls.Add(Me.chkShowRefStdDev)
		Me.fraRWDisplay.Controls.Add(Me.chkShowRefMeanV)
		Me.fraRWDisplay.Controls.Add(Me.chkReverseRingNumbers)
		Me.fraRWDisplay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraRWDisplay.Location = New System.Drawing.Point(808, 328)
		Me.fraRWDisplay.Name = "fraRWDisplay"
		Me.fraRWDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraRWDisplay.Size = New System.Drawing.Size(233, 297)
		Me.fraRWDisplay.TabIndex = 51
		Me.fraRWDisplay.TabStop = False
		'
		'chkShowNormalized
		'
		Me.chkShowNormalized.AutoSize = True
		Me.chkShowNormalized.BackColor = System.Drawing.SystemColors.Control
		Me.chkShowNormalized.Checked = True
		Me.chkShowNormalized.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkShowNormalized.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkShowNormalized.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkShowNormalized.Location = New System.Drawing.Point(14, 7)
		Me.chkShowNormalized.Name = "chkShowNormalized"
		Me.chkShowNormalized.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkShowNormalized.Size = New System.Drawing.Size(106, 17)
		Me.chkShowNormalized.TabIndex = 123
		Me.chkShowNormalized.Text = "Show normalized"
		Me.chkShowNormalized.UseVisualStyleBackColor = False
		'
		'chkShowSameTrend
		'
		Me.chkShowSameTrend.BackColor = System.Drawing.SystemColors.Control
		Me.chkShowSameTrend.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkShowSameTrend.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkShowSameTrend.Location = New System.Drawing.Point(12, 233)
		Me.chkShowSameTrend.Name = "chkShowSameTrend"
		Me.chkShowSameTrend.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkShowSameTrend.Size = New System.Drawing.Size(129, 17)
		Me.chkShowSameTrend.TabIndex = 122
		Me.chkShowSameTrend.TabStop = False
		Me.chkShowSameTrend.Text = "ShowSameTrend"
		Me.chkShowSameTrend.UseVisualStyleBackColor = False
		'
		'chkShowWidths
		'
		Me.chkShowWidths.AutoSize = True
		Me.chkShowWidths.BackColor = System.Drawing.SystemColors.Control
		Me.chkShowWidths.Checked = True
		Me.chkShowWidths.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkShowWidths.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkShowWidths.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkShowWidths.Location = New System.Drawing.Point(14, 23)
		Me.chkShowWidths.Name = "chkShowWidths"
		Me.chkShowWidths.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkShowWidths.Size = New System.Drawing.Size(103, 17)
		Me.chkShowWidths.TabIndex = 119
		Me.chkShowWidths.Text = "Show ringwidths"
		Me.chkShowWidths.UseVisualStyleBackColor = False
		'
		'grpDetrendRWDisplay
		'
		Me.grpDetrendRWDisplay.Controls.Add(Me.GroupBox2)
		Me.grpDetrendRWDisplay.Controls.Add(Me.grpNormDetrend)
		Me.grpDetrendRWDisplay.Controls.Add(Me.btnRWDisplay)
		Me.grpDetrendRWDisplay.Location = New System.Drawing.Point(14, 58)
		Me.grpDetrendRWDisplay.Name = "grpDetrendRWDisplay"
		Me.grpDetrendRWDisplay.Size = New System.Drawing.Size(184, SMAX)
		Me.grpDetrendRWDisplay.TabIndex = 109
		Me.grpDetrendRWDisplay.TabStop = False
		Me.grpDetrendRWDisplay.Text = "Detrending of RW data"
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.lblDetrendingNameRW)
		Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.GroupBox2.Location = New System.Drawing.Point(7, 52)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(142, 45)
		Me.GroupBox2.TabIndex = 125
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Detrend for RW display"
		'
		'grpNormDetrend
		'
		Me.grpNormDetrend.Controls.Add(Me.lblDetrendingNameNorm)
		Me.grpNormDetrend.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.grpNormDetrend.Location = New System.Drawing.Point(7, 14)
		Me.grpNormDetrend.Name = "grpNormDetrend"
		Me.grpNormDetrend.Size = New System.Drawing.Size(172, 37)
		Me.grpNormDetrend.TabIndex = 124
		Me.grpNormDetrend.TabStop = False
		Me.grpNormDetrend.Text = "Detrend before Normaliz. calc."
		'
		'lblDetrendingNameNorm
		'
		Me.lblDetrendingNameNorm.Location = New System.Drawing.Point(4, 15)
		Me.lblDetrendingNameNorm.Name = "lblDetrendingNameNorm"
		Me.lblDetrendingNameNorm.Size = New System.Drawing.Size(163, 16)
		Me.lblDetrendingNameNorm.TabIndex = 123
		Me.lblDetrendingNameNorm.Text = "-lblDetrendingName-"
		Me.lblDetrendingNameNorm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'chkShowMeanV
		'
		Me.chkShowMeanV.AutoSize = True
		Me.chkShowMeanV.BackColor = System.Drawing.SystemColors.Control
		Me.chkShowMeanV.Checked = True
		Me.chkShowMeanV.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkShowMeanV.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkShowMeanV.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkShowMeanV.Location = New System.Drawing.Point(14, 154)
		Me.chkShowMeanV.Name = "chkShowMeanV"
		Me.chkShowMeanV.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkShowMeanV.Size = New System.Drawing.Size(87, 17)
		Me.chkShowMeanV.TabIndex = 62
		Me.chkShowMeanV.Text = "ShowMeanV"
		Me.chkShowMeanV.UseVisualStyleBackColor = False
		'
		'chkShowStdDev
		'
		Me.chkShowStdDev.BackColor = System.Drawing.SystemColors.Control
		Me.chkShowStdDev.Checked = True
		Me.chkShowStdDev.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkShowStdDev.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkShowStdDev.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkShowStdDev.Location = New System.Drawing.Point(12, 173)
		Me.chkShowStdDev.Name = "chkShowStdDev"
		Me.chkShowStdDev.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkShowStdDev.Size = New System.Drawing.Size(113, 17)
		Me.chkShowStdDev.TabIndex = 61
		Me.chkShowStdDev.Text = "ShowStdDev"
		Me.chkShowStdDev.UseVisualStyleBackColor = False
		'
		'chkShowRefStdDev
		'
		Me.chkShowRefStdDev.BackColor = System.Drawing.SystemColors.Control
		Me.chkShowRefStdDev.Checked = True
		Me.chkShowRefStdDev.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkShowRefStdDev.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkShowRefStdDev.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkShowRefStdDev.Location = New System.Drawing.Point(12, 213)
		Me.chkShowRefStdDev.Name = "chkShowRefStdDev"
		Me.chkShowRefStdDev.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkShowRefStdDev.Size = New System.Drawing.Size(129, 17)
		Me.chkShowRefStdDev.TabIndex = 59
		Me.chkShowRefStdDev.Text = "ShowRefStdDev"
		Me.chkShowRefStdDev.UseVisualStyleBackColor = False
		'
		'chkShowRefMeanV
		'
		Me.chkShowRefMeanV.BackColor = System.Drawing.SystemColors.Control
		Me.chkShowRefMeanV.Checked = True
		Me.chkShowRefMeanV.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkShowRefMeanV.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkShowRefMeanV.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkShowRefMeanV.Location = New System.Drawing.Point(12, 193)
		Me.chkShowRefMeanV.Name = "chkShowRefMeanV"
		Me.chkShowRefMeanV.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkShowRefMeanV.Size = New System.Drawing.Size(129, 17)
		Me.chkShowRefMeanV.TabIndex = 58
		Me.chkShowRefMeanV.TabStop = False
		Me.chkShowRefMeanV.Text = "ShowRefMeanV"
		Me.chkShowRefMeanV.UseVisualStyleBackColor = False
		'
		'chkReverseRingNumbers
		'
		Me.chkReverseRingNumbers.BackColor = System.Drawing.SystemColors.Control
		Me.chkReverseRingNumbers.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReverseRingNumbers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReverseRingNumbers.Location = New System.Drawing.Point(12, 253)
		Me.chkReverseRingNumbers.Name = "chkReverseRingNumbers"
		Me.chkReverseRingNumbers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReverseRingNumbers.Size = New System.Drawing.Size(149, 17)
		Me.chkReverseRingNumbers.TabIndex = 57
		Me.chkReverseRingNumbers.Text = "Reverse ring numbers"
		Me.chkReverseRingNumbers.UseVisualStyleBackColor = False
		'
		'prgbarCrossDiag
		'
		Me.prgbarCrossDiag.Location = New System.Drawing.Point(540, 514)
		Me.prgbarCrossDiag.Name = "prgbarCrossDiag"
		Me.prgbarCrossDiag.Size = New System.Drawing.Size(257, 17)
		Me.prgbarCrossDiag.TabIndex = 45
		Me.prgbarCrossDiag.Visible = False
		'
		'HScroller
		'
		Me.HScroller.Cursor = System.Windows.Forms.Cursors.Default
		Me.HScroller.LargeChange = 1
		Me.HScroller.Location = New System.Drawing.Point(8, 296)
		Me.HScroller.Maximum = 32767
		Me.HScroller.Name = "HScroller"
		Me.HScroller.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.HScroller.Size = New System.Drawing.Size(721, 17)
		Me.HScroller.TabIndex = 20
		Me.HScroller.TabStop = True
		Me.HScroller.Visible = False
		'
		'fraCrossFunc
		'
		Me.fraCrossFunc.BackColor = System.Drawing.SystemColors.Control
		Me.fraCrossFunc.Controls.Add(Me.chkShowTNeg)
		Me.fraCrossFunc.Controls.Add(Me.chkCC2)
		Me.fraCrossFunc.Controls.Add(Me.chkShowAllPiles)
		Me.fraCrossFunc.Controls.Add(Me.chkPiled)
		Me.fraCrossFunc.Controls.Add(Me.btnSaveCorr)
		Me.fraCrossFunc.Controls.Add(Me.chkNoYearNumbers)
		Me.fraCrossFunc.Controls.Add(Me.chkUseCurrentOffset)
		Me.fraCrossFunc.Controls.Add(Me.cmdShowCorr)
		Me.fraCrossFunc.Controls.Add(Me.cmdCalcNew)
		Me.fraCrossFunc.Controls.Add(Me.chkCorrAndTTestFunc)
		Me.fraCrossFunc.Controls.Add(Me.optBlockwise)
		Me.fraCrossFunc.Controls.Add(Me.optTTestFunc)
		Me.fraCrossFunc.Controls.Add(Me.optCCFunc)
		Me.fraCrossFunc.Controls.Add(Me.Label8)
		Me.fraCrossFunc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraCrossFunc.Location = New System.Drawing.Point(540, 393)
		Me.fraCrossFunc.Name = "fraCrossFunc"
		Me.fraCrossFunc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraCrossFunc.Size = New System.Drawing.Size(265, 118)
		Me.fraCrossFunc.TabIndex = 37
		Me.fraCrossFunc.TabStop = False
		Me.fraCrossFunc.Text = "Crossdating quality test functions"
		'
		'chkNoYearNumbers
		'
		Me.chkNoYearNumbers.BackColor = System.Drawing.SystemColors.Control
		Me.chkNoYearNumbers.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkNoYearNumbers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkNoYearNumbers.Location = New System.Drawing.Point(194, 79)
		Me.chkNoYearNumbers.Name = "chkNoYearNumbers"
		Me.chkNoYearNumbers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkNoYearNumbers.Size = New System.Drawing.Size(65, 31)
		Me.chkNoYearNumbers.TabIndex = 50
		Me.chkNoYearNumbers.Text = "No year numbers"
		Me.chkNoYearNumbers.UseVisualStyleBackColor = False
		'
		'chkUseCurrentOffset
		'
		Me.chkUseCurrentOffset.BackColor = System.Drawing.SystemColors.Control
		Me.chkUseCurrentOffset.Checked = True
		Me.chkUseCurrentOffset.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkUseCurrentOffset.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkUseCurrentOffset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkUseCurrentOffset.Location = New System.Drawing.Point(10, 75)
		Me.chkUseCurrentOffset.Name = "chkUseCurrentOffset"
		Me.chkUseCurrentOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkUseCurrentOffset.Size = New System.Drawing.Size(95, 39)
		Me.chkUseCurrentOffset.TabIndex = 46
		Me.chkUseCurrentOffset.Text = "Use current offset as correct match"
		Me.chkUseCurrentOffset.UseCompatibleTextRendering = True
		Me.chkUseCurrentOffset.UseVisualStyleBackColor = False
		'
		'cmdCalcNew
		'
		Me.cmdCalcNew.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCalcNew.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCalcNew.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCalcNew.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCalcNew.Location = New System.Drawing.Point(109, 79)
		Me.cmdCalcNew.Name = "cmdCalcNew"
		Me.cmdCalcNew.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCalcNew.Size = New System.Drawing.Size(69, 33)
		Me.cmdCalcNew.TabIndex = 43
		Me.cmdCalcNew.Text = "Calc new diagram"
		Me.cmdCalcNew.UseCompatibleTextRendering = True
		Me.cmdCalcNew.UseVisualStyleBackColor = False
		'
		'chkCorrAndTTestFunc
		'
		Me.chkCorrAndTTestFunc.AutoSize = True
		Me.chkCorrAndTTestFunc.BackColor = System.Drawing.SystemColors.Control
		Me.chkCorrAndTTestFunc.Checked = True
		Me.chkCorrAndTTestFunc.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkCorrAndTTestFunc.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCorrAndTTestFunc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCorrAndTTestFunc.Location = New System.Drawing.Point(63, 16)
		Me.chkCorrAndTTestFunc.Name = "chkCorrAndTTestFunc"
		Me.chkCorrAndTTestFunc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCorrAndTTestFunc.Size = New System.Drawing.Size(75, 17)
		Me.chkCorrAndTTestFunc.TabIndex = 42
		Me.chkCorrAndTTestFunc.Text = "ShowBoth"
		Me.chkCorrAndTTestFunc.UseVisualStyleBackColor = False
		'
		'optBlockwise
		'
		Me.optBlockwise.AutoSize = True
		Me.optBlockwise.BackColor = System.Drawing.SystemColors.Control
		Me.optBlockwise.Cursor = System.Windows.Forms.Cursors.Default
		Me.optBlockwise.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optBlockwise.Location = New System.Drawing.Point(8, 58)
		Me.optBlockwise.Name = "optBlockwise"
		Me.optBlockwise.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optBlockwise.Size = New System.Drawing.Size(233, 17)
		Me.optBlockwise.TabIndex = 40
		Me.optBlockwise.TabStop = True
		Me.optBlockwise.Text = "Blockwise. Correct and best incorrect match"
		Me.optBlockwise.UseVisualStyleBackColor = False
		'
		'optTTestFunc
		'
		Me.optTTestFunc.AutoSize = True
		Me.optTTestFunc.BackColor = System.Drawing.SystemColors.Control
		Me.optTTestFunc.Cursor = System.Windows.Forms.Cursors.Default
		Me.optTTestFunc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTTestFunc.Location = New System.Drawing.Point(8, 33)
		Me.optTTestFunc.Name = "optTTestFunc"
		Me.optTTestFunc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optTTestFunc.Size = New System.Drawing.Size(53, 17)
		Me.optTTestFunc.TabIndex = 39
		Me.optTTestFunc.TabStop = True
		Me.optTTestFunc.Text = "TTest"
		Me.optTTestFunc.UseVisualStyleBackColor = False
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(26, 52)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(140, 4)
		Me.Label8.TabIndex = 41
		'
		'cmdFitToScreen
		'
		Me.cmdFitToScreen.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFitToScreen.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFitToScreen.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFitToScreen.Location = New System.Drawing.Point(731, 374)
		Me.cmdFitToScreen.Name = "cmdFitToScreen"
		Me.cmdFitToScreen.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFitToScreen.Size = New System.Drawing.Size(74, 19)
		Me.cmdFitToScreen.TabIndex = 47
		Me.cmdFitToScreen.Text = "Fit to screen"
		Me.cmdFitToScreen.UseCompatibleTextRendering = True
		Me.cmdFitToScreen.UseVisualStyleBackColor = False
		'
		'VScroller
		'
		Me.VScroller.Cursor = System.Windows.Forms.Cursors.Default
		Me.VScroller.LargeChange = SMAX
		Me.VScroller.Location = New System.Drawing.Point(733, 43)
		Me.VScroller.Maximum = 1099
		Me.VScroller.Name = "VScroller"
		Me.VScroller.Size = New System.Drawing.Size(17, 249)
		Me.VScroller.TabIndex = 77
		Me.VScroller.TabStop = True
		Me.VScroller.Value = 1000
		'
		'fraCurveControl
		'
		Me.fraCurveControl.BackColor = System.Drawing.SystemColors.Control
		Me.fraCurveControl.Controls.Add(Me.trbCurveHeight)
		Me.fraCurveControl.Controls.Add(Me.trbCurveSeparator)
		Me.fraCurveControl.Controls.Add(Me.chkPlotNormalizedCurves)
		Me.fraCurveControl.Controls.Add(Me.Label6)
		Me.fraCurveControl.Controls.Add(Me.Label3)
		Me.fraCurveControl.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraCurveControl.Location = New System.Drawing.Point(808, 225)
		Me.fraCurveControl.Name = "fraCurveControl"
		Me.fraCurveControl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraCurveControl.Size = New System.Drawing.Size(205, 82)
		Me.fraCurveControl.TabIndex = 78
		Me.fraCurveControl.TabStop = False
		'
		'trbCurveHeight
		'
		Me.trbCurveHeight.AutoSize = False
		Me.trbCurveHeight.LargeChange = 1
		Me.trbCurveHeight.Location = New System.Drawing.Point(90, 34)
		Me.trbCurveHeight.Maximum = 20
		Me.trbCurveHeight.Minimum = 1
		Me.trbCurveHeight.Name = "trbCurveHeight"
		Me.trbCurveHeight.Size = New System.Drawing.Size(110, 20)
		Me.trbCurveHeight.TabIndex = 107
		Me.trbCurveHeight.Value = 1
		'
		'trbCurveSeparator
		'
		Me.trbCurveSeparator.AutoSize = False
		Me.trbCurveSeparator.LargeChange = 1
		Me.trbCurveSeparator.Location = New System.Drawing.Point(90, 10)
		Me.trbCurveSeparator.Maximum = 50
		Me.trbCurveSeparator.Name = "trbCurveSeparator"
		Me.trbCurveSeparator.Size = New System.Drawing.Size(110, 20)
		Me.trbCurveSeparator.TabIndex = 106
		'
		'chkPlotNormalizedCurves
		'
		Me.chkPlotNormalizedCurves.AutoSize = True
		Me.chkPlotNormalizedCurves.BackColor = System.Drawing.SystemColors.Control
		Me.chkPlotNormalizedCurves.Checked = True
		Me.chkPlotNormalizedCurves.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkPlotNormalizedCurves.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPlotNormalizedCurves.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPlotNormalizedCurves.Location = New System.Drawing.Point(9, 57)
		Me.chkPlotNormalizedCurves.Name = "chkPlotNormalizedCurves"
		Me.chkPlotNormalizedCurves.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPlotNormalizedCurves.Size = New System.Drawing.Size(132, 17)
		Me.chkPlotNormalizedCurves.TabIndex = 83
		Me.chkPlotNormalizedCurves.Text = "Plot normalized curves"
		Me.chkPlotNormalizedCurves.UseVisualStyleBackColor = False
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(24, 35)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(70, 13)
		Me.Label6.TabIndex = 81
		Me.Label6.Text = "Curve height:"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(4, 13)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(90, 13)
		Me.Label3.TabIndex = 79
		Me.Label3.Text = "Curve separation:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'fraBlockInfo
		'
		Me.fraBlockInfo.BackColor = System.Drawing.SystemColors.Control
		Me.fraBlockInfo.Controls.Add(Me.chkCorrCHighPos)
		Me.fraBlockInfo.Controls.Add(Me.txtBlockDistCurve)
		Me.fraBlockInfo.Controls.Add(Me.txtBlockLngCurve)
		Me.fraBlockInfo.Controls.Add(Me.lblBlockLngCurve)
		Me.fraBlockInfo.Controls.Add(Me.lblBlockDistCurve)
		Me.fraBlockInfo.Controls.Add(Me.txt2BlockCorr)
		Me.fraBlockInfo.Controls.Add(Me.txt2BlockOverlap)
		Me.fraBlockInfo.Controls.Add(Me.txt2BlockEnd)
		Me.fraBlockInfo.Controls.Add(Me.txt2StartAtYear)
		Me.fraBlockInfo.Controls.Add(Me.lblBlockHd3)
		Me.fraBlockInfo.Controls.Add(Me.txt1StartAtYear)
		Me.fraBlockInfo.Controls.Add(Me.txt1BlockEnd)
		Me.fraBlockInfo.Controls.Add(Me.cmdCreateSample)
		Me.fraBlockInfo.Controls.Add(Me.txt1BlockCorr)
		Me.fraBlockInfo.Controls.Add(Me.txt1BlockOverlap)
		Me.fraBlockInfo.Controls.Add(Me.cmdCorrBlock)
		Me.fraBlockInfo.Controls.Add(Me.lblBlockHd1)
		Me.fraBlockInfo.Controls.Add(Me.lblBlockHd2)
		Me.fraBlockInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBlockInfo.Location = New System.Drawing.Point(16, 376)
		Me.fraBlockInfo.Name = "fraBlockInfo"
		Me.fraBlockInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraBlockInfo.Size = New System.Drawing.Size(365, 105)
		Me.fraBlockInfo.TabIndex = 84
		Me.fraBlockInfo.TabStop = False
		Me.fraBlockInfo.Text = "Look at blocks (short segments)"
		'
		'txtBlockDistCurve
		'
		Me.txtBlockDistCurve.Location = New System.Drawing.Point(197, 78)
		Me.txtBlockDistCurve.Name = "txtBlockDistCurve"
		Me.txtBlockDistCurve.Size = New System.Drawing.Size(35, 20)
		Me.txtBlockDistCurve.TabIndex = 102
		Me.txtBlockDistCurve.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txtBlockLngCurve
		'
		Me.txtBlockLngCurve.Location = New System.Drawing.Point(75, 78)
		Me.txtBlockLngCurve.Name = "txtBlockLngCurve"
		Me.txtBlockLngCurve.Size = New System.Drawing.Size(35, 20)
		Me.txtBlockLngCurve.TabIndex = 101
		Me.txtBlockLngCurve.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'lblBlockLngCurve
		'
		Me.lblBlockLngCurve.AutoSize = True
		Me.lblBlockLngCurve.BackColor = System.Drawing.SystemColors.Control
		Me.lblBlockLngCurve.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBlockLngCurve.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBlockLngCurve.Location = New System.Drawing.Point(7, 82)
		Me.lblBlockLngCurve.Name = "lblBlockLngCurve"
		Me.lblBlockLngCurve.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBlockLngCurve.Size = New System.Drawing.Size(66, 13)
		Me.lblBlockLngCurve.TabIndex = SMAX
		Me.lblBlockLngCurve.Text = "Blocklength:"
		'
		'lblBlockDistCurve
		'
		Me.lblBlockDistCurve.BackColor = System.Drawing.SystemColors.Control
		Me.lblBlockDistCurve.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBlockDistCurve.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBlockDistCurve.Location = New System.Drawing.Point(117, 82)
		Me.lblBlockDistCurve.Name = "lblBlockDistCurve"
		Me.lblBlockDistCurve.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBlockDistCurve.Size = New System.Drawing.Size(81, 17)
		Me.lblBlockDistCurve.TabIndex = 99
		Me.lblBlockDistCurve.Text = "Blockdistance:"
		'
		'txt2BlockCorr
		'
		Me.txt2BlockCorr.AcceptsReturn = True
		Me.txt2BlockCorr.BackColor = System.Drawing.SystemColors.Window
		Me.txt2BlockCorr.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt2BlockCorr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt2BlockCorr.Location = New System.Drawing.Point(120, 55)
		Me.txt2BlockCorr.MaxLength = 0
		Me.txt2BlockCorr.Name = "txt2BlockCorr"
		Me.txt2BlockCorr.ReadOnly = True
		Me.txt2BlockCorr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt2BlockCorr.Size = New System.Drawing.Size(57, 20)
		Me.txt2BlockCorr.TabIndex = 98
		Me.txt2BlockCorr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txt2BlockOverlap
		'
		Me.txt2BlockOverlap.AcceptsReturn = True
		Me.txt2BlockOverlap.BackColor = System.Drawing.SystemColors.Window
		Me.txt2BlockOverlap.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt2BlockOverlap.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt2BlockOverlap.Location = New System.Drawing.Point(183, 54)
		Me.txt2BlockOverlap.MaxLength = 0
		Me.txt2BlockOverlap.Name = "txt2BlockOverlap"
		Me.txt2BlockOverlap.ReadOnly = True
		Me.txt2BlockOverlap.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt2BlockOverlap.Size = New System.Drawing.Size(46, 20)
		Me.txt2BlockOverlap.TabIndex = 97
		Me.txt2BlockOverlap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'lblBlockHd3
		'
		Me.lblBlockHd3.AutoSize = True
		Me.lblBlockHd3.BackColor = System.Drawing.SystemColors.Control
		Me.lblBlockHd3.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBlockHd3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBlockHd3.Location = New System.Drawing.Point(187, 16)
		Me.lblBlockHd3.Name = "lblBlockHd3"
		Me.lblBlockHd3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBlockHd3.Size = New System.Drawing.Size(44, 13)
		Me.lblBlockHd3.TabIndex = 94
		Me.lblBlockHd3.Text = "Overlap"
		'
		'txt1BlockCorr
		'
		Me.txt1BlockCorr.AcceptsReturn = True
		Me.txt1BlockCorr.BackColor = System.Drawing.SystemColors.Window
		Me.txt1BlockCorr.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt1BlockCorr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt1BlockCorr.Location = New System.Drawing.Point(120, 32)
		Me.txt1BlockCorr.MaxLength = 0
		Me.txt1BlockCorr.Name = "txt1BlockCorr"
		Me.txt1BlockCorr.ReadOnly = True
		Me.txt1BlockCorr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt1BlockCorr.Size = New System.Drawing.Size(57, 20)
		Me.txt1BlockCorr.TabIndex = 87
		Me.txt1BlockCorr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txt1BlockOverlap
		'
		Me.txt1BlockOverlap.AcceptsReturn = True
		Me.txt1BlockOverlap.BackColor = System.Drawing.SystemColors.Window
		Me.txt1BlockOverlap.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt1BlockOverlap.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt1BlockOverlap.Location = New System.Drawing.Point(184, 32)
		Me.txt1BlockOverlap.MaxLength = 0
		Me.txt1BlockOverlap.Name = "txt1BlockOverlap"
		Me.txt1BlockOverlap.ReadOnly = True
		Me.txt1BlockOverlap.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt1BlockOverlap.Size = New System.Drawing.Size(46, 20)
		Me.txt1BlockOverlap.TabIndex = 86
		Me.txt1BlockOverlap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'cmdCorrBlock
		'
		Me.cmdCorrBlock.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCorrBlock.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCorrBlock.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCorrBlock.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCorrBlock.Location = New System.Drawing.Point(235, 32)
		Me.cmdCorrBlock.Name = "cmdCorrBlock"
		Me.cmdCorrBlock.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCorrBlock.Size = New System.Drawing.Size(60, 41)
		Me.cmdCorrBlock.TabIndex = 85
		Me.cmdCorrBlock.Text = "Correlate blocks"
		Me.cmdCorrBlock.UseCompatibleTextRendering = True
		Me.cmdCorrBlock.UseVisualStyleBackColor = False
		'
		'lblBlockHd1
		'
		Me.lblBlockHd1.AutoSize = True
		Me.lblBlockHd1.BackColor = System.Drawing.SystemColors.Control
		Me.lblBlockHd1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBlockHd1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBlockHd1.Location = New System.Drawing.Point(8, 16)
		Me.lblBlockHd1.Name = "lblBlockHd1"
		Me.lblBlockHd1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBlockHd1.Size = New System.Drawing.Size(99, 13)
		Me.lblBlockHd1.TabIndex = 92
		Me.lblBlockHd1.Text = "Start at:       End at:"
		'
		'lblBlockHd2
		'
		Me.lblBlockHd2.AutoSize = True
		Me.lblBlockHd2.BackColor = System.Drawing.SystemColors.Control
		Me.lblBlockHd2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBlockHd2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBlockHd2.Location = New System.Drawing.Point(118, 16)
		Me.lblBlockHd2.Name = "lblBlockHd2"
		Me.lblBlockHd2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBlockHd2.Size = New System.Drawing.Size(66, 13)
		Me.lblBlockHd2.TabIndex = 91
		Me.lblBlockHd2.Text = "CorrC/TTest"
		Me.lblBlockHd2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'fraSampleButtons
		'
		Me.fraSampleButtons.BackColor = System.Drawing.SystemColors.Control
		Me.fraSampleButtons.Controls.Add(Me.lblRWCorrCoff)
		Me.fraSampleButtons.Controls.Add(Me.lblRWCorrCoffHd)
		Me.fraSampleButtons.Controls.Add(Me.cmdRefresh)
		Me.fraSampleButtons.Controls.Add(Me.cmdDoKorr3)
		Me.fraSampleButtons.Controls.Add(Me.cmdReload)
		Me.fraSampleButtons.Controls.Add(Me.cmdAddToCollection2)
		Me.fraSampleButtons.Controls.Add(Me.lblCorrCoff)
		Me.fraSampleButtons.Controls.Add(Me.lblCorrCoffHd)
		Me.fraSampleButtons.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraSampleButtons.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSampleButtons.Location = New System.Drawing.Point(106, 319)
		Me.fraSampleButtons.Name = "fraSampleButtons"
		Me.fraSampleButtons.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSampleButtons.Size = New System.Drawing.Size(486, 54)
		Me.fraSampleButtons.TabIndex = 93
		'
		'lblRWCorrCoffHd
		'
		Me.lblRWCorrCoffHd.AutoSize = True
		Me.lblRWCorrCoffHd.BackColor = System.Drawing.SystemColors.Control
		Me.lblRWCorrCoffHd.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRWCorrCoffHd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRWCorrCoffHd.Location = New System.Drawing.Point(160, 6)
		Me.lblRWCorrCoffHd.Name = "lblRWCorrCoffHd"
		Me.lblRWCorrCoffHd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRWCorrCoffHd.Size = New System.Drawing.Size(33, 13)
		Me.lblRWCorrCoffHd.TabIndex = SMAX
		Me.lblRWCorrCoffHd.Text = "CorrC"
		Me.lblRWCorrCoffHd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cmdRefresh
		'
		Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRefresh.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRefresh.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdRefresh.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRefresh.Location = New System.Drawing.Point(296, 8)
		Me.cmdRefresh.Name = "cmdRefresh"
		Me.cmdRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRefresh.Size = New System.Drawing.Size(89, 34)
		Me.cmdRefresh.TabIndex = 97
		Me.cmdRefresh.TabStop = False
		Me.cmdRefresh.Text = "Refresh curve"
		Me.cmdRefresh.UseVisualStyleBackColor = False
		'
		'cmdAddToCollection2
		'
		Me.cmdAddToCollection2.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAddToCollection2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAddToCollection2.Enabled = False
		Me.cmdAddToCollection2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdAddToCollection2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAddToCollection2.Location = New System.Drawing.Point(200, 8)
		Me.cmdAddToCollection2.Name = "cmdAddToCollection2"
		Me.cmdAddToCollection2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAddToCollection2.Size = New System.Drawing.Size(89, 33)
		Me.cmdAddToCollection2.TabIndex = 94
		Me.cmdAddToCollection2.Text = "Add to target collection"
		Me.cmdAddToCollection2.UseCompatibleTextRendering = True
		Me.cmdAddToCollection2.UseVisualStyleBackColor = False
		'
		'lblCorrCoffHd
		'
		Me.lblCorrCoffHd.BackColor = System.Drawing.SystemColors.Control
		Me.lblCorrCoffHd.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCorrCoffHd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCorrCoffHd.Location = New System.Drawing.Point(96, 6)
		Me.lblCorrCoffHd.Name = "lblCorrCoffHd"
		Me.lblCorrCoffHd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCorrCoffHd.Size = New System.Drawing.Size(55, 13)
		Me.lblCorrCoffHd.TabIndex = 98
		Me.lblCorrCoffHd.Text = "CorrC/TT"
		Me.lblCorrCoffHd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'fraSelectSeasonWood
		'
		Me.fraSelectSeasonWood.BackColor = System.Drawing.SystemColors.Control
		Me.fraSelectSeasonWood.Controls.Add(Me.rdSeasonLate)
		Me.fraSelectSeasonWood.Controls.Add(Me.rdSeasonEarly)
		Me.fraSelectSeasonWood.Controls.Add(Me.rdSeasonFull)
		Me.fraSelectSeasonWood.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSelectSeasonWood.Location = New System.Drawing.Point(384, 469)
		Me.fraSelectSeasonWood.Name = "fraSelectSeasonWood"
		Me.fraSelectSeasonWood.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSelectSeasonWood.Size = New System.Drawing.Size(155, 44)
		Me.fraSelectSeasonWood.TabIndex = SMAX
		Me.fraSelectSeasonWood.TabStop = False
		Me.fraSelectSeasonWood.Text = "Ringtype"
		'
		'rdSeasonLate
		'
		Me.rdSeasonLate.AutoSize = True
		Me.rdSeasonLate.Location = New System.Drawing.Point(103, 19)
		Me.rdSeasonLate.Name = "rdSeasonLate"
		Me.rdSeasonLate.Size = New System.Drawing.Size(46, 17)
		Me.rdSeasonLate.TabIndex = 106
		Me.rdSeasonLate.Text = "Late"
		Me.rdSeasonLate.UseVisualStyleBackColor = True
		'
		'rdSeasonEarly
		'
		Me.rdSeasonEarly.AutoSize = True
		Me.rdSeasonEarly.Location = New System.Drawing.Point(54, 19)
		Me.rdSeasonEarly.Name = "rdSeasonEarly"
		Me.rdSeasonEarly.Size = New System.Drawing.Size(48, 17)
		Me.rdSeasonEarly.TabIndex = 105
		Me.rdSeasonEarly.Text = "Early"
		Me.rdSeasonEarly.UseVisualStyleBackColor = True
		'
		'rdSeasonFull
		'
		Me.rdSeasonFull.AutoSize = True
		Me.rdSeasonFull.Checked = True
		Me.rdSeasonFull.Location = New System.Drawing.Point(11, 19)
		Me.rdSeasonFull.Name = "rdSeasonFull"
		Me.rdSeasonFull.Size = New System.Drawing.Size(41, 17)
		Me.rdSeasonFull.TabIndex = 104
		Me.rdSeasonFull.TabStop = True
		Me.rdSeasonFull.Text = "Full"
		Me.rdSeasonFull.UseVisualStyleBackColor = True
		'
		'timCmdTick
		'
		'
		'lblAutoSize
		'
		Me.lblAutoSize.AutoSize = True
		Me.lblAutoSize.BackColor = System.Drawing.SystemColors.Control
		Me.lblAutoSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAutoSize.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAutoSize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAutoSize.Location = New System.Drawing.Point(480, 504)
		Me.lblAutoSize.Name = "lblAutoSize"
		Me.lblAutoSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAutoSize.Size = New System.Drawing.Size(84, 15)
		Me.lblAutoSize.TabIndex = 33
		Me.lblAutoSize.Text = "lblAutoSize"
		Me.lblAutoSize.Visible = False
		'
		'timPainter
		'
		Me.timPainter.Enabled = True
		Me.timPainter.Interval = 50
		'
		'lblMaximizedCaption
		'
		Me.lblMaximizedCaption.BackColor = System.Drawing.Color.DarkBlue
		Me.lblMaximizedCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMaximizedCaption.ForeColor = System.Drawing.SystemColors.ControlLightLight
		Me.lblMaximizedCaption.Location = New System.Drawing.Point(0, 0)
		Me.lblMaximizedCaption.Name = "lblMaximizedCaption"
		Me.lblMaximizedCaption.Size = New System.Drawing.Size(293, 18)
		Me.lblMaximizedCaption.TabIndex = 34
		Me.lblMaximizedCaption.Text = "Sample info when maximized..."
		Me.lblMaximizedCaption.Visible = False
		'
		'lblLicenseInfo
		'
		Me.lblLicenseInfo.AutoSize = True
		Me.lblLicenseInfo.ForeColor = System.Drawing.SystemColors.GrayText
		Me.lblLicenseInfo.Location = New System.Drawing.Point(974, 719)
		Me.lblLicenseInfo.Name = "lblLicenseInfo"
		Me.lblLicenseInfo.Size = New System.Drawing.Size(107, 13)
		Me.lblLicenseInfo.TabIndex = 106
		Me.lblLicenseInfo.Text = "CDendro Licensed to"
		'
		'frmSample
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(1168, 740)
		Me.Controls.Add(Me.lblLicenseInfo)
		Me.Controls.Add(Me.lblMaximizedCaption)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.lblAutoSize)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.DoubleBuffered = True
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 22)
		Me.Name = "frmSample"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
		Me.Text = "Sample data"
		Me.ToolTip1.SetToolTip(Me, "Correlation coefficient calculated for the current" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "position between the ring w" & _
				"idth curves shown in the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "lower part of the diagram above.")
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me._SSTab1_TabPage0.PerformLayout()
		Me.frCorr.ResumeLayout(False)
		Me.frCorr.PerformLayout()
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		Me._SSTab1_TabPage1.PerformLayout()
		Me.fraSkeleton.ResumeLayout(False)
		Me.fraSkeleton.PerformLayout()
		Me.fraRWDisplay.ResumeLayout(False)
		Me.fraRWDisplay.PerformLayout()
		Me.grpDetrendRWDisplay.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.grpNormDetrend.ResumeLayout(False)
		Me.fraCrossFunc.ResumeLayout(False)
		Me.fraCrossFunc.PerformLayout()
		Me.fraCurveControl.ResumeLayout(False)
		Me.fraCurveControl.PerformLayout()
		CType(Me.trbCurveHeight, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.trbCurveSeparator, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraBlockInfo.ResumeLayout(False)
		Me.fraBlockInfo.PerformLayout()
		Me.fraSampleButtons.ResumeLayout(False)
		Me.fraSampleButtons.PerformLayout()
		Me.fraSelectSeasonWood.ResumeLayout(False)
		Me.fraSelectSeasonWood.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
