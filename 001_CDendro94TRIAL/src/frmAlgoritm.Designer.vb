<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlgoritm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlgoritm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtOffsetToAsDatedLookFor = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblCutoffPeak2 = New System.Windows.Forms.Label
        Me.txtCutoffPeak = New System.Windows.Forms.TextBox
        Me.lblCutoffPeak1 = New System.Windows.Forms.Label
        Me.grpSortBy = New System.Windows.Forms.GroupBox
        Me.panCutoffPeaks = New System.Windows.Forms.Panel
        Me.lblObeysDetrend = New System.Windows.Forms.Label
        Me.lblCheckToDisplay = New System.Windows.Forms.Label
        Me.grpSettings = New System.Windows.Forms.GroupBox
        Me.btnShowParamFilename = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkOffsetToAsDatedEnabled = New System.Windows.Forms.CheckBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtMatchingsToDisplay = New System.Windows.Forms.TextBox
        Me.txtOverlap = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkCorrStdDevEnable = New System.Windows.Forms.CheckBox
        Me.txtCorrStdDevBlockDist = New System.Windows.Forms.TextBox
        Me.txtCorrStdDevBlockLng = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtBlockDist = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtBlockLng = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.panelOK = New System.Windows.Forms.Panel
        Me.cmdSmallDefault = New System.Windows.Forms.Button
        Me.cmdDefault = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.grpSortBy.SuspendLayout()
        Me.panCutoffPeaks.SuspendLayout()
        Me.grpSettings.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.panelOK.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 20000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'txtOffsetToAsDatedLookFor
        '
        Me.txtOffsetToAsDatedLookFor.Location = New System.Drawing.Point(103, 115)
        Me.txtOffsetToAsDatedLookFor.Name = "txtOffsetToAsDatedLookFor"
        Me.txtOffsetToAsDatedLookFor.Size = New System.Drawing.Size(244, 20)
        Me.txtOffsetToAsDatedLookFor.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.txtOffsetToAsDatedLookFor, "Specify offsets to look for separated by a space, e.g." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & """218"" or ""207 218""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 118)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 104
        Me.Label1.Text = "Offsets to look for:"
        Me.ToolTip1.SetToolTip(Me.Label1, "Specify offsets to look for separated by a space, e.g." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & """207"" or ""207 257")
        '
        'lblCutoffPeak2
        '
        Me.lblCutoffPeak2.Location = New System.Drawing.Point(136, 2)
        Me.lblCutoffPeak2.Name = "lblCutoffPeak2"
        Me.lblCutoffPeak2.Size = New System.Drawing.Size(56, 13)
        Me.lblCutoffPeak2.TabIndex = 36
        Me.lblCutoffPeak2.Text = "* StdDev"
        '
        'txtCutoffPeak
        '
        Me.txtCutoffPeak.Location = New System.Drawing.Point(91, 0)
        Me.txtCutoffPeak.Name = "txtCutoffPeak"
        Me.txtCutoffPeak.Size = New System.Drawing.Size(43, 20)
        Me.txtCutoffPeak.TabIndex = 37
        Me.txtCutoffPeak.Text = "2.6"
        Me.txtCutoffPeak.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblCutoffPeak1
        '
        Me.lblCutoffPeak1.Location = New System.Drawing.Point(5, 3)
        Me.lblCutoffPeak1.Name = "lblCutoffPeak1"
        Me.lblCutoffPeak1.Size = New System.Drawing.Size(85, 13)
        Me.lblCutoffPeak1.TabIndex = 0
        Me.lblCutoffPeak1.Text = "Cut off peaks at"
        Me.lblCutoffPeak1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpSortBy
        '
        Me.grpSortBy.Controls.Add(Me.panCutoffPeaks)
        Me.grpSortBy.Controls.Add(Me.lblObeysDetrend)
        Me.grpSortBy.Controls.Add(Me.lblCheckToDisplay)
        Me.grpSortBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSortBy.Location = New System.Drawing.Point(408, 11)
        Me.grpSortBy.Name = "grpSortBy"
        Me.grpSortBy.Size = New System.Drawing.Size(356, 169)
        Me.grpSortBy.TabIndex = 2
        Me.grpSortBy.TabStop = False
        Me.grpSortBy.Text = "Sort best matches ...."
        '
        'panCutoffPeaks
        '
        Me.panCutoffPeaks.Controls.Add(Me.txtCutoffPeak)
        Me.panCutoffPeaks.Controls.Add(Me.lblCutoffPeak2)
        Me.panCutoffPeaks.Controls.Add(Me.lblCutoffPeak1)
        Me.panCutoffPeaks.Location = New System.Drawing.Point(15, 62)
        Me.panCutoffPeaks.Name = "panCutoffPeaks"
        Me.panCutoffPeaks.Size = New System.Drawing.Size(196, 26)
        Me.panCutoffPeaks.TabIndex = 35
        '
        'lblObeysDetrend
        '
        Me.lblObeysDetrend.AutoSize = True
        Me.lblObeysDetrend.BackColor = System.Drawing.SystemColors.Control
        Me.lblObeysDetrend.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblObeysDetrend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObeysDetrend.Location = New System.Drawing.Point(5, 143)
        Me.lblObeysDetrend.Name = "lblObeysDetrend"
        Me.lblObeysDetrend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblObeysDetrend.Size = New System.Drawing.Size(198, 13)
        Me.lblObeysDetrend.TabIndex = 31
        Me.lblObeysDetrend.Text = "dT = Obeys detrend before normalization"
        Me.lblObeysDetrend.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCheckToDisplay
        '
        Me.lblCheckToDisplay.AutoSize = True
        Me.lblCheckToDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.lblCheckToDisplay.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCheckToDisplay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCheckToDisplay.Location = New System.Drawing.Point(148, 16)
        Me.lblCheckToDisplay.Name = "lblCheckToDisplay"
        Me.lblCheckToDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCheckToDisplay.Size = New System.Drawing.Size(85, 13)
        Me.lblCheckToDisplay.TabIndex = 30
        Me.lblCheckToDisplay.Text = "Check to display"
        Me.lblCheckToDisplay.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpSettings
        '
        Me.grpSettings.AutoSize = True
        Me.grpSettings.Controls.Add(Me.btnShowParamFilename)
        Me.grpSettings.Controls.Add(Me.GroupBox3)
        Me.grpSettings.Controls.Add(Me.GroupBox4)
        Me.grpSettings.Controls.Add(Me.GroupBox2)
        Me.grpSettings.Controls.Add(Me.GroupBox1)
        Me.grpSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSettings.Location = New System.Drawing.Point(12, 11)
        Me.grpSettings.Name = "grpSettings"
        Me.grpSettings.Size = New System.Drawing.Size(379, 508)
        Me.grpSettings.TabIndex = 1
        Me.grpSettings.TabStop = False
        Me.grpSettings.Text = "Various settings"
        '
        'btnShowParamFilename
        '
        Me.btnShowParamFilename.BackColor = System.Drawing.SystemColors.Control
        Me.btnShowParamFilename.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnShowParamFilename.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnShowParamFilename.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnShowParamFilename.Location = New System.Drawing.Point(17, 449)
        Me.btnShowParamFilename.Name = "btnShowParamFilename"
        Me.btnShowParamFilename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnShowParamFilename.Size = New System.Drawing.Size(81, 39)
        Me.btnShowParamFilename.TabIndex = 57
        Me.btnShowParamFilename.Text = "ShowParam filename"
        Me.btnShowParamFilename.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkOffsetToAsDatedEnabled)
        Me.GroupBox3.Controls.Add(Me.txtOffsetToAsDatedLookFor)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.TextBox4)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 264)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(357, 146)
        Me.GroupBox3.TabIndex = 55
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Workbench tables: Display offset to current dating"
        '
        'chkOffsetToAsDatedEnabled
        '
        Me.chkOffsetToAsDatedEnabled.AutoSize = True
        Me.chkOffsetToAsDatedEnabled.Checked = True
        Me.chkOffsetToAsDatedEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOffsetToAsDatedEnabled.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOffsetToAsDatedEnabled.Location = New System.Drawing.Point(18, 19)
        Me.chkOffsetToAsDatedEnabled.Name = "chkOffsetToAsDatedEnabled"
        Me.chkOffsetToAsDatedEnabled.Size = New System.Drawing.Size(297, 17)
        Me.chkOffsetToAsDatedEnabled.TabIndex = 107
        Me.chkOffsetToAsDatedEnabled.Text = "For each match: Display offset to current dating"
        Me.chkOffsetToAsDatedEnabled.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(7, 42)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox4.Size = New System.Drawing.Size(340, 63)
        Me.TextBox4.TabIndex = 32
        Me.TextBox4.Text = resources.GetString("TextBox4.Text")
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtMatchingsToDisplay)
        Me.GroupBox4.Controls.Add(Me.txtOverlap)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(12, 17)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(357, 78)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Least Overlap &&  Alternatives to show"
        '
        'txtMatchingsToDisplay
        '
        Me.txtMatchingsToDisplay.AcceptsReturn = True
        Me.txtMatchingsToDisplay.BackColor = System.Drawing.SystemColors.Window
        Me.txtMatchingsToDisplay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMatchingsToDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatchingsToDisplay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMatchingsToDisplay.Location = New System.Drawing.Point(304, 45)
        Me.txtMatchingsToDisplay.MaxLength = 4
        Me.txtMatchingsToDisplay.Name = "txtMatchingsToDisplay"
        Me.txtMatchingsToDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMatchingsToDisplay.Size = New System.Drawing.Size(43, 20)
        Me.txtMatchingsToDisplay.TabIndex = 2
        Me.txtMatchingsToDisplay.Text = "9"
        Me.txtMatchingsToDisplay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtOverlap
        '
        Me.txtOverlap.AcceptsReturn = True
        Me.txtOverlap.BackColor = System.Drawing.SystemColors.Window
        Me.txtOverlap.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOverlap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOverlap.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOverlap.Location = New System.Drawing.Point(304, 19)
        Me.txtOverlap.MaxLength = 4
        Me.txtOverlap.Name = "txtOverlap"
        Me.txtOverlap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOverlap.Size = New System.Drawing.Size(43, 20)
        Me.txtOverlap.TabIndex = 1
        Me.txtOverlap.Text = "30"
        Me.txtOverlap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(121, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(180, 13)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "Number of best matchings to display:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(5, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(295, 17)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Least overlap in years between samples when correlating:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label2.UseCompatibleTextRendering = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkCorrStdDevEnable)
        Me.GroupBox2.Controls.Add(Me.txtCorrStdDevBlockDist)
        Me.GroupBox2.Controls.Add(Me.txtCorrStdDevBlockLng)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 101)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(357, 152)
        Me.GroupBox2.TabIndex = 53
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Workbench tables: Standard deviation of blockwise Corr-coeff"
        '
        'chkCorrStdDevEnable
        '
        Me.chkCorrStdDevEnable.AutoSize = True
        Me.chkCorrStdDevEnable.Checked = True
        Me.chkCorrStdDevEnable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCorrStdDevEnable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCorrStdDevEnable.Location = New System.Drawing.Point(18, 19)
        Me.chkCorrStdDevEnable.Name = "chkCorrStdDevEnable"
        Me.chkCorrStdDevEnable.Size = New System.Drawing.Size(305, 17)
        Me.chkCorrStdDevEnable.TabIndex = 3
        Me.chkCorrStdDevEnable.Text = "Enable display of StdDev for blockwise CorrCoeff"
        Me.chkCorrStdDevEnable.UseVisualStyleBackColor = True
        '
        'txtCorrStdDevBlockDist
        '
        Me.txtCorrStdDevBlockDist.Location = New System.Drawing.Point(312, 124)
        Me.txtCorrStdDevBlockDist.Name = "txtCorrStdDevBlockDist"
        Me.txtCorrStdDevBlockDist.Size = New System.Drawing.Size(35, 20)
        Me.txtCorrStdDevBlockDist.TabIndex = 5
        Me.txtCorrStdDevBlockDist.Text = "10"
        Me.txtCorrStdDevBlockDist.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCorrStdDevBlockLng
        '
        Me.txtCorrStdDevBlockLng.Location = New System.Drawing.Point(182, 124)
        Me.txtCorrStdDevBlockLng.Name = "txtCorrStdDevBlockLng"
        Me.txtCorrStdDevBlockLng.Size = New System.Drawing.Size(35, 20)
        Me.txtCorrStdDevBlockLng.TabIndex = 4
        Me.txtCorrStdDevBlockLng.Text = "30"
        Me.txtCorrStdDevBlockLng.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(114, 128)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(66, 13)
        Me.Label11.TabIndex = 104
        Me.Label11.Text = "Blocklength:"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(232, 128)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(81, 17)
        Me.Label12.TabIndex = 103
        Me.Label12.Text = "Blockdistance:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(7, 42)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(340, 76)
        Me.TextBox1.TabIndex = 32
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtBlockDist)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtBlockLng)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(177, 414)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(188, 75)
        Me.GroupBox1.TabIndex = 50
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Block checking for collections:"
        '
        'txtBlockDist
        '
        Me.txtBlockDist.AcceptsReturn = True
        Me.txtBlockDist.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlockDist.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBlockDist.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlockDist.Location = New System.Drawing.Point(134, 45)
        Me.txtBlockDist.MaxLength = 0
        Me.txtBlockDist.Name = "txtBlockDist"
        Me.txtBlockDist.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBlockDist.Size = New System.Drawing.Size(41, 20)
        Me.txtBlockDist.TabIndex = 9
        Me.txtBlockDist.Text = "20"
        Me.txtBlockDist.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(59, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(81, 17)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Blockdistance:"
        '
        'txtBlockLng
        '
        Me.txtBlockLng.AcceptsReturn = True
        Me.txtBlockLng.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlockLng.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBlockLng.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlockLng.Location = New System.Drawing.Point(135, 18)
        Me.txtBlockLng.MaxLength = 0
        Me.txtBlockLng.Name = "txtBlockLng"
        Me.txtBlockLng.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBlockLng.Size = New System.Drawing.Size(41, 20)
        Me.txtBlockLng.TabIndex = 8
        Me.txtBlockLng.Text = "80"
        Me.txtBlockLng.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(66, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(66, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Blocklength:"
        '
        'panelOK
        '
        Me.panelOK.Controls.Add(Me.cmdSmallDefault)
        Me.panelOK.Controls.Add(Me.cmdDefault)
        Me.panelOK.Controls.Add(Me.cmdOK)
        Me.panelOK.Controls.Add(Me.cmdCancel)
        Me.panelOK.Location = New System.Drawing.Point(251, 534)
        Me.panelOK.Name = "panelOK"
        Me.panelOK.Size = New System.Drawing.Size(472, 44)
        Me.panelOK.TabIndex = 0
        '
        'cmdSmallDefault
        '
        Me.cmdSmallDefault.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSmallDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSmallDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSmallDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSmallDefault.Location = New System.Drawing.Point(5, 5)
        Me.cmdSmallDefault.Name = "cmdSmallDefault"
        Me.cmdSmallDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSmallDefault.Size = New System.Drawing.Size(134, 33)
        Me.cmdSmallDefault.TabIndex = 17
        Me.cmdSmallDefault.Text = "Set small default"
        Me.cmdSmallDefault.UseVisualStyleBackColor = False
        '
        'cmdDefault
        '
        Me.cmdDefault.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefault.Location = New System.Drawing.Point(145, 5)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefault.Size = New System.Drawing.Size(134, 33)
        Me.cmdDefault.TabIndex = 15
        Me.cmdDefault.Text = "Reset to defaults"
        Me.cmdDefault.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(328, 5)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(65, 33)
        Me.cmdOK.TabIndex = 16
        Me.cmdOK.Text = "Ok"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(402, 5)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(65, 33)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'frmAlgoritm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(857, 588)
        Me.Controls.Add(Me.panelOK)
        Me.Controls.Add(Me.grpSettings)
        Me.Controls.Add(Me.grpSortBy)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAlgoritm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Options for matching and normalization"
        Me.grpSortBy.ResumeLayout(False)
        Me.grpSortBy.PerformLayout()
        Me.panCutoffPeaks.ResumeLayout(False)
        Me.panCutoffPeaks.PerformLayout()
        Me.grpSettings.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.panelOK.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpSortBy As System.Windows.Forms.GroupBox
    Public WithEvents lblCheckToDisplay As System.Windows.Forms.Label
    Public WithEvents lblObeysDetrend As System.Windows.Forms.Label
    Friend WithEvents grpSettings As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCorrStdDevEnable As CheckBox
    Friend WithEvents txtCorrStdDevBlockDist As TextBox
    Friend WithEvents txtCorrStdDevBlockLng As TextBox
    Public WithEvents Label11 As Label
    Public WithEvents Label12 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Public WithEvents txtBlockDist As TextBox
    Public WithEvents Label5 As Label
    Public WithEvents txtBlockLng As TextBox
    Public WithEvents Label4 As Label
    Public WithEvents txtMatchingsToDisplay As TextBox
    Public WithEvents txtOverlap As TextBox
    Public WithEvents Label3 As Label
    Public WithEvents Label2 As Label
    Friend WithEvents panelOK As Panel
    Public WithEvents cmdDefault As Button
    Public WithEvents cmdOK As Button
    Public WithEvents cmdCancel As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents chkOffsetToAsDatedEnabled As CheckBox
    Friend WithEvents txtOffsetToAsDatedLookFor As TextBox
    Public WithEvents Label1 As Label
    Friend WithEvents TextBox4 As TextBox
    Public WithEvents cmdSmallDefault As Button
    Public WithEvents btnShowParamFilename As Button
    Friend WithEvents panCutoffPeaks As System.Windows.Forms.Panel
    Friend WithEvents txtCutoffPeak As System.Windows.Forms.TextBox
    Friend WithEvents lblCutoffPeak2 As System.Windows.Forms.Label
    Friend WithEvents lblCutoffPeak1 As System.Windows.Forms.Label
#End Region

End Class
