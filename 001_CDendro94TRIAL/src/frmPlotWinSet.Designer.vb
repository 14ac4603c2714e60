<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPlotWinSet
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Public WithEvents chkScaleForRWStdDev As System.Windows.Forms.CheckBox
  Public WithEvents txtIndexGap As System.Windows.Forms.TextBox
  Public WithEvents chkWithYears As System.Windows.Forms.CheckBox
  Public WithEvents txtYearsGap As System.Windows.Forms.TextBox
  Public WithEvents Label5 As System.Windows.Forms.Label
  Public WithEvents Label4 As System.Windows.Forms.Label
  Public WithEvents Frame1 As System.Windows.Forms.GroupBox
  Public WithEvents cmdApply As System.Windows.Forms.Button
  Public WithEvents cmdDefault As System.Windows.Forms.Button
  Public WithEvents cmdCancel As System.Windows.Forms.Button
  Public WithEvents cmdOK As System.Windows.Forms.Button
  Public WithEvents lblRelHRings As System.Windows.Forms.Label
  Public WithEvents lblPrintRingIndex As System.Windows.Forms.Label
  Public WithEvents lblSayRing As System.Windows.Forms.Label
  Public WithEvents lblRelHNorm As System.Windows.Forms.Label
  Public WithEvents lblHeightExpansion As System.Windows.Forms.Label
  Public WithEvents lblSetPlotWinHeight As System.Windows.Forms.Label
  Public ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents trbBasicRelH As System.Windows.Forms.TrackBar
  Friend WithEvents trbRelHForRings As System.Windows.Forms.TrackBar
  Friend WithEvents trbRelDWHeight As System.Windows.Forms.TrackBar
  Friend WithEvents trbRelRWHeight As System.Windows.Forms.TrackBar
  Public WithEvents chkTabsAlignedAtLeft As System.Windows.Forms.CheckBox
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Public WithEvents chkSetWindowsNear As System.Windows.Forms.CheckBox
  Public WithEvents chkWindowsCascading As System.Windows.Forms.CheckBox
  Public WithEvents chkPlotOldestToRight As System.Windows.Forms.CheckBox
  Public WithEvents chkShowStemsOfCollection As System.Windows.Forms.CheckBox
  Public WithEvents chkIndividualRingWidthScalingByDefault As System.Windows.Forms.CheckBox
  Public WithEvents txtRedCurveStrokeWeight As System.Windows.Forms.TextBox
  Public WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents scrRedCurveStrokeWeight As System.Windows.Forms.VScrollBar
  Public WithEvents chkShowSameTrend As System.Windows.Forms.CheckBox
  Public WithEvents chkDisplayStartYearToRight As System.Windows.Forms.CheckBox
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents grpRedCurve As System.Windows.Forms.GroupBox
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlotWinSet))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.scrRedCurveStrokeWeight = New System.Windows.Forms.VScrollBar
    Me.chkDisplayStartYearToRight = New System.Windows.Forms.CheckBox
    Me.chkScaleForRWStdDev = New System.Windows.Forms.CheckBox
    Me.txtIndexGap = New System.Windows.Forms.TextBox
    Me.Frame1 = New System.Windows.Forms.GroupBox
    Me.chkWithYears = New System.Windows.Forms.CheckBox
    Me.txtYearsGap = New System.Windows.Forms.TextBox
    Me.Label5 = New System.Windows.Forms.Label
    Me.Label4 = New System.Windows.Forms.Label
    Me.cmdApply = New System.Windows.Forms.Button
    Me.cmdDefault = New System.Windows.Forms.Button
    Me.cmdCancel = New System.Windows.Forms.Button
    Me.cmdOK = New System.Windows.Forms.Button
    Me.lblRelHRings = New System.Windows.Forms.Label
    Me.lblPrintRingIndex = New System.Windows.Forms.Label
    Me.lblSayRing = New System.Windows.Forms.Label
    Me.lblRelHNorm = New System.Windows.Forms.Label
    Me.lblHeightExpansion = New System.Windows.Forms.Label
    Me.lblSetPlotWinHeight = New System.Windows.Forms.Label
    Me.trbBasicRelH = New System.Windows.Forms.TrackBar
    Me.trbRelHForRings = New System.Windows.Forms.TrackBar
    Me.trbRelDWHeight = New System.Windows.Forms.TrackBar
    Me.trbRelRWHeight = New System.Windows.Forms.TrackBar
    Me.chkTabsAlignedAtLeft = New System.Windows.Forms.CheckBox
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.chkSetWindowsNear = New System.Windows.Forms.CheckBox
    Me.chkWindowsCascading = New System.Windows.Forms.CheckBox
    Me.chkPlotOldestToRight = New System.Windows.Forms.CheckBox
    Me.chkShowStemsOfCollection = New System.Windows.Forms.CheckBox
    Me.chkIndividualRingWidthScalingByDefault = New System.Windows.Forms.CheckBox
    Me.txtRedCurveStrokeWeight = New System.Windows.Forms.TextBox
    Me.Label9 = New System.Windows.Forms.Label
    Me.chkShowSameTrend = New System.Windows.Forms.CheckBox
    Me.GroupBox2 = New System.Windows.Forms.GroupBox
    Me.grpRedCurve = New System.Windows.Forms.GroupBox
    Me.Frame1.SuspendLayout()
    CType(Me.trbBasicRelH, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.trbRelHForRings, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.trbRelDWHeight, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.trbRelRWHeight, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.GroupBox1.SuspendLayout()
    Me.grpRedCurve.SuspendLayout()
    Me.SuspendLayout()
    '
    'scrRedCurveStrokeWeight
    '
    Me.scrRedCurveStrokeWeight.LargeChange = 1
    Me.scrRedCurveStrokeWeight.Location = New System.Drawing.Point(172, 16)
    Me.scrRedCurveStrokeWeight.Maximum = 4
    Me.scrRedCurveStrokeWeight.Minimum = 1
    Me.scrRedCurveStrokeWeight.Name = "scrRedCurveStrokeWeight"
    Me.scrRedCurveStrokeWeight.Size = New System.Drawing.Size(25, 22)
    Me.scrRedCurveStrokeWeight.TabIndex = 32
    Me.ToolTip1.SetToolTip(Me.scrRedCurveStrokeWeight, "Click upper or lower button to change the stroke weight")
    Me.scrRedCurveStrokeWeight.Value = 4
    '
    'chkDisplayStartYearToRight
    '
    Me.chkDisplayStartYearToRight.AutoSize = True
    Me.chkDisplayStartYearToRight.BackColor = System.Drawing.SystemColors.Control
    Me.chkDisplayStartYearToRight.Checked = True
    Me.chkDisplayStartYearToRight.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkDisplayStartYearToRight.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkDisplayStartYearToRight.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkDisplayStartYearToRight.Location = New System.Drawing.Point(21, 93)
    Me.chkDisplayStartYearToRight.Name = "chkDisplayStartYearToRight"
    Me.chkDisplayStartYearToRight.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkDisplayStartYearToRight.Size = New System.Drawing.Size(354, 17)
    Me.chkDisplayStartYearToRight.TabIndex = 34
    Me.chkDisplayStartYearToRight.Text = "Collections: Display StartYear column (oldest) right of EndYear column"
    Me.ToolTip1.SetToolTip(Me.chkDisplayStartYearToRight, "For collections: Display the StartYear column to the right of the EndYear column.")
    Me.chkDisplayStartYearToRight.UseVisualStyleBackColor = False
    '
    'chkScaleForRWStdDev
    '
    Me.chkScaleForRWStdDev.BackColor = System.Drawing.SystemColors.Control
    Me.chkScaleForRWStdDev.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkScaleForRWStdDev.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkScaleForRWStdDev.Location = New System.Drawing.Point(25, 446)
    Me.chkScaleForRWStdDev.Name = "chkScaleForRWStdDev"
    Me.chkScaleForRWStdDev.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkScaleForRWStdDev.Size = New System.Drawing.Size(338, 37)
    Me.chkScaleForRWStdDev.TabIndex = 6
    Me.chkScaleForRWStdDev.Text = "Scale curves to show whole standard deviation ring width curve within its area"
    Me.chkScaleForRWStdDev.UseVisualStyleBackColor = False
    '
    'txtIndexGap
    '
    Me.txtIndexGap.AcceptsReturn = True
    Me.txtIndexGap.BackColor = System.Drawing.SystemColors.Window
    Me.txtIndexGap.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtIndexGap.ForeColor = System.Drawing.SystemColors.WindowText
    Me.txtIndexGap.Location = New System.Drawing.Point(162, 552)
    Me.txtIndexGap.MaxLength = 0
    Me.txtIndexGap.Name = "txtIndexGap"
    Me.txtIndexGap.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtIndexGap.Size = New System.Drawing.Size(41, 20)
    Me.txtIndexGap.TabIndex = 9
    Me.txtIndexGap.Text = "10"
    Me.txtIndexGap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'Frame1
    '
    Me.Frame1.BackColor = System.Drawing.SystemColors.Control
    Me.Frame1.Controls.Add(Me.chkWithYears)
    Me.Frame1.Controls.Add(Me.txtYearsGap)
    Me.Frame1.Controls.Add(Me.Label5)
    Me.Frame1.Controls.Add(Me.Label4)
    Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame1.Location = New System.Drawing.Point(25, 484)
    Me.Frame1.Name = "Frame1"
    Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Frame1.Size = New System.Drawing.Size(327, 61)
    Me.Frame1.TabIndex = 10
    Me.Frame1.TabStop = False
    '
    'chkWithYears
    '
    Me.chkWithYears.AutoSize = True
    Me.chkWithYears.BackColor = System.Drawing.SystemColors.Control
    Me.chkWithYears.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkWithYears.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkWithYears.Location = New System.Drawing.Point(8, 11)
    Me.chkWithYears.Name = "chkWithYears"
    Me.chkWithYears.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkWithYears.Size = New System.Drawing.Size(305, 17)
    Me.chkWithYears.TabIndex = 7
    Me.chkWithYears.Text = "Print year numbers when curve or reference curve is dated."
    Me.chkWithYears.UseVisualStyleBackColor = False
    '
    'txtYearsGap
    '
    Me.txtYearsGap.AcceptsReturn = True
    Me.txtYearsGap.BackColor = System.Drawing.SystemColors.Window
    Me.txtYearsGap.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtYearsGap.ForeColor = System.Drawing.SystemColors.WindowText
    Me.txtYearsGap.Location = New System.Drawing.Point(74, 33)
    Me.txtYearsGap.MaxLength = 0
    Me.txtYearsGap.Name = "txtYearsGap"
    Me.txtYearsGap.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtYearsGap.Size = New System.Drawing.Size(41, 20)
    Me.txtYearsGap.TabIndex = 8
    Me.txtYearsGap.Text = "25"
    Me.txtYearsGap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'Label5
    '
    Me.Label5.BackColor = System.Drawing.SystemColors.Control
    Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label5.Location = New System.Drawing.Point(122, 34)
    Me.Label5.Name = "Label5"
    Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label5.Size = New System.Drawing.Size(33, 17)
    Me.Label5.TabIndex = 13
    Me.Label5.Text = "year."
    '
    'Label4
    '
    Me.Label4.BackColor = System.Drawing.SystemColors.Control
    Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label4.Location = New System.Drawing.Point(4, 34)
    Me.Label4.Name = "Label4"
    Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label4.Size = New System.Drawing.Size(63, 17)
    Me.Label4.TabIndex = 11
    Me.Label4.Text = "Print every"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cmdApply
    '
    Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
    Me.cmdApply.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdApply.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdApply.Location = New System.Drawing.Point(25, 680)
    Me.cmdApply.Name = "cmdApply"
    Me.cmdApply.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdApply.Size = New System.Drawing.Size(73, 25)
    Me.cmdApply.TabIndex = 11
    Me.cmdApply.Text = "Apply"
    Me.cmdApply.UseVisualStyleBackColor = False
    '
    'cmdDefault
    '
    Me.cmdDefault.BackColor = System.Drawing.SystemColors.Control
    Me.cmdDefault.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdDefault.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdDefault.Location = New System.Drawing.Point(25, 646)
    Me.cmdDefault.Name = "cmdDefault"
    Me.cmdDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdDefault.Size = New System.Drawing.Size(276, 25)
    Me.cmdDefault.TabIndex = 10
    Me.cmdDefault.Text = "Default values"
    Me.cmdDefault.UseVisualStyleBackColor = False
    '
    'cmdCancel
    '
    Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancel.Location = New System.Drawing.Point(228, 680)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
    Me.cmdCancel.TabIndex = 13
    Me.cmdCancel.Text = "Cancel"
    Me.cmdCancel.UseVisualStyleBackColor = False
    '
    'cmdOK
    '
    Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
    Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdOK.Location = New System.Drawing.Point(139, 680)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdOK.Size = New System.Drawing.Size(73, 25)
    Me.cmdOK.TabIndex = 12
    Me.cmdOK.Text = "Ok"
    Me.cmdOK.UseVisualStyleBackColor = False
    '
    'lblRelHRings
    '
    Me.lblRelHRings.AutoSize = True
    Me.lblRelHRings.BackColor = System.Drawing.SystemColors.Control
    Me.lblRelHRings.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblRelHRings.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblRelHRings.Location = New System.Drawing.Point(18, 325)
    Me.lblRelHRings.Name = "lblRelHRings"
    Me.lblRelHRings.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblRelHRings.Size = New System.Drawing.Size(190, 13)
    Me.lblRelHRings.TabIndex = 19
    Me.lblRelHRings.Text = "Set relative height of ring width curves:"
    '
    'lblPrintRingIndex
    '
    Me.lblPrintRingIndex.AutoSize = True
    Me.lblPrintRingIndex.BackColor = System.Drawing.SystemColors.Control
    Me.lblPrintRingIndex.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblPrintRingIndex.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblPrintRingIndex.Location = New System.Drawing.Point(24, 555)
    Me.lblPrintRingIndex.Name = "lblPrintRingIndex"
    Me.lblPrintRingIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblPrintRingIndex.Size = New System.Drawing.Size(134, 13)
    Me.lblPrintRingIndex.TabIndex = 17
    Me.lblPrintRingIndex.Text = "Print ring index offset every"
    Me.lblPrintRingIndex.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblSayRing
    '
    Me.lblSayRing.AutoSize = True
    Me.lblSayRing.BackColor = System.Drawing.SystemColors.Control
    Me.lblSayRing.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblSayRing.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblSayRing.Location = New System.Drawing.Point(205, 555)
    Me.lblSayRing.Name = "lblSayRing"
    Me.lblSayRing.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblSayRing.Size = New System.Drawing.Size(27, 13)
    Me.lblSayRing.TabIndex = 16
    Me.lblSayRing.Text = "ring."
    '
    'lblRelHNorm
    '
    Me.lblRelHNorm.AutoSize = True
    Me.lblRelHNorm.BackColor = System.Drawing.SystemColors.Control
    Me.lblRelHNorm.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblRelHNorm.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblRelHNorm.Location = New System.Drawing.Point(18, 265)
    Me.lblRelHNorm.Name = "lblRelHNorm"
    Me.lblRelHNorm.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblRelHNorm.Size = New System.Drawing.Size(197, 13)
    Me.lblRelHNorm.TabIndex = 7
    Me.lblRelHNorm.Text = "Set relative height of Normalized curves:"
    '
    'lblHeightExpansion
    '
    Me.lblHeightExpansion.AutoSize = True
    Me.lblHeightExpansion.BackColor = System.Drawing.SystemColors.Control
    Me.lblHeightExpansion.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblHeightExpansion.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblHeightExpansion.Location = New System.Drawing.Point(18, 205)
    Me.lblHeightExpansion.Name = "lblHeightExpansion"
    Me.lblHeightExpansion.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblHeightExpansion.Size = New System.Drawing.Size(283, 13)
    Me.lblHeightExpansion.TabIndex = 2
    Me.lblHeightExpansion.Text = "Set plot window height expansion for display of ring widths:"
    '
    'lblSetPlotWinHeight
    '
    Me.lblSetPlotWinHeight.BackColor = System.Drawing.SystemColors.Control
    Me.lblSetPlotWinHeight.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblSetPlotWinHeight.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblSetPlotWinHeight.Location = New System.Drawing.Point(18, 145)
    Me.lblSetPlotWinHeight.Name = "lblSetPlotWinHeight"
    Me.lblSetPlotWinHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblSetPlotWinHeight.Size = New System.Drawing.Size(201, 17)
    Me.lblSetPlotWinHeight.TabIndex = 0
    Me.lblSetPlotWinHeight.Text = "Set height of plot window:"
    '
    'trbBasicRelH
    '
    Me.trbBasicRelH.BackColor = System.Drawing.SystemColors.Control
    Me.trbBasicRelH.LargeChange = 1
    Me.trbBasicRelH.Location = New System.Drawing.Point(14, 164)
    Me.trbBasicRelH.Maximum = 20
    Me.trbBasicRelH.Minimum = 5
    Me.trbBasicRelH.Name = "trbBasicRelH"
    Me.trbBasicRelH.Size = New System.Drawing.Size(232, 45)
    Me.trbBasicRelH.TabIndex = 2
    Me.trbBasicRelH.Value = 5
    '
    'trbRelHForRings
    '
    Me.trbRelHForRings.LargeChange = 1
    Me.trbRelHForRings.Location = New System.Drawing.Point(14, 223)
    Me.trbRelHForRings.Name = "trbRelHForRings"
    Me.trbRelHForRings.Size = New System.Drawing.Size(232, 45)
    Me.trbRelHForRings.TabIndex = 3
    '
    'trbRelDWHeight
    '
    Me.trbRelDWHeight.LargeChange = 1
    Me.trbRelDWHeight.Location = New System.Drawing.Point(14, 282)
    Me.trbRelDWHeight.Name = "trbRelDWHeight"
    Me.trbRelDWHeight.Size = New System.Drawing.Size(232, 45)
    Me.trbRelDWHeight.TabIndex = 4
    Me.trbRelDWHeight.Value = 1
    '
    'trbRelRWHeight
    '
    Me.trbRelRWHeight.LargeChange = 1
    Me.trbRelRWHeight.Location = New System.Drawing.Point(14, 342)
    Me.trbRelRWHeight.Name = "trbRelRWHeight"
    Me.trbRelRWHeight.Size = New System.Drawing.Size(232, 45)
    Me.trbRelRWHeight.TabIndex = 5
    '
    'chkTabsAlignedAtLeft
    '
    Me.chkTabsAlignedAtLeft.AutoSize = True
    Me.chkTabsAlignedAtLeft.BackColor = System.Drawing.SystemColors.Control
    Me.chkTabsAlignedAtLeft.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkTabsAlignedAtLeft.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkTabsAlignedAtLeft.Location = New System.Drawing.Point(19, 118)
    Me.chkTabsAlignedAtLeft.Name = "chkTabsAlignedAtLeft"
    Me.chkTabsAlignedAtLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkTabsAlignedAtLeft.Size = New System.Drawing.Size(245, 17)
    Me.chkTabsAlignedAtLeft.TabIndex = 20
    Me.chkTabsAlignedAtLeft.Text = "Tabs aligned in LEFT column (at top is default)"
    Me.chkTabsAlignedAtLeft.UseVisualStyleBackColor = False
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.chkSetWindowsNear)
    Me.GroupBox1.Controls.Add(Me.chkWindowsCascading)
    Me.GroupBox1.Location = New System.Drawing.Point(18, 8)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(245, 60)
    Me.GroupBox1.TabIndex = 21
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Automatic positioning of windows"
    '
    'chkSetWindowsNear
    '
    Me.chkSetWindowsNear.AutoSize = True
    Me.chkSetWindowsNear.BackColor = System.Drawing.SystemColors.Control
    Me.chkSetWindowsNear.Checked = True
    Me.chkSetWindowsNear.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkSetWindowsNear.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkSetWindowsNear.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkSetWindowsNear.Location = New System.Drawing.Point(13, 37)
    Me.chkSetWindowsNear.Name = "chkSetWindowsNear"
    Me.chkSetWindowsNear.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkSetWindowsNear.Size = New System.Drawing.Size(199, 17)
    Me.chkSetWindowsNear.TabIndex = 3
    Me.chkSetWindowsNear.Text = "Set windows very near to each other"
    Me.chkSetWindowsNear.UseVisualStyleBackColor = False
    '
    'chkWindowsCascading
    '
    Me.chkWindowsCascading.AutoSize = True
    Me.chkWindowsCascading.BackColor = System.Drawing.SystemColors.Control
    Me.chkWindowsCascading.Checked = True
    Me.chkWindowsCascading.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkWindowsCascading.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkWindowsCascading.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkWindowsCascading.Location = New System.Drawing.Point(13, 15)
    Me.chkWindowsCascading.Name = "chkWindowsCascading"
    Me.chkWindowsCascading.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkWindowsCascading.Size = New System.Drawing.Size(217, 17)
    Me.chkWindowsCascading.TabIndex = 2
    Me.chkWindowsCascading.Text = "Enable automatic positioning of windows"
    Me.chkWindowsCascading.UseVisualStyleBackColor = False
    '
    'chkPlotOldestToRight
    '
    Me.chkPlotOldestToRight.AutoSize = True
    Me.chkPlotOldestToRight.BackColor = System.Drawing.SystemColors.Control
    Me.chkPlotOldestToRight.Checked = True
    Me.chkPlotOldestToRight.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkPlotOldestToRight.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkPlotOldestToRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkPlotOldestToRight.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkPlotOldestToRight.Location = New System.Drawing.Point(21, 73)
    Me.chkPlotOldestToRight.Name = "chkPlotOldestToRight"
    Me.chkPlotOldestToRight.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkPlotOldestToRight.Size = New System.Drawing.Size(248, 17)
    Me.chkPlotOldestToRight.TabIndex = 22
    Me.chkPlotOldestToRight.Text = "Plot curves with old times towards right"
    Me.chkPlotOldestToRight.UseVisualStyleBackColor = False
    '
    'chkShowStemsOfCollection
    '
    Me.chkShowStemsOfCollection.AutoSize = True
    Me.chkShowStemsOfCollection.BackColor = System.Drawing.SystemColors.Control
    Me.chkShowStemsOfCollection.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkShowStemsOfCollection.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkShowStemsOfCollection.Location = New System.Drawing.Point(25, 381)
    Me.chkShowStemsOfCollection.Name = "chkShowStemsOfCollection"
    Me.chkShowStemsOfCollection.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkShowStemsOfCollection.Size = New System.Drawing.Size(327, 17)
    Me.chkShowStemsOfCollection.TabIndex = 23
    Me.chkShowStemsOfCollection.Text = "Show number of stems behind your collection mean value curve"
    Me.chkShowStemsOfCollection.UseVisualStyleBackColor = False
    '
    'chkIndividualRingWidthScalingByDefault
    '
    Me.chkIndividualRingWidthScalingByDefault.AutoSize = True
    Me.chkIndividualRingWidthScalingByDefault.BackColor = System.Drawing.SystemColors.Control
    Me.chkIndividualRingWidthScalingByDefault.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkIndividualRingWidthScalingByDefault.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkIndividualRingWidthScalingByDefault.Location = New System.Drawing.Point(25, 428)
    Me.chkIndividualRingWidthScalingByDefault.Name = "chkIndividualRingWidthScalingByDefault"
    Me.chkIndividualRingWidthScalingByDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkIndividualRingWidthScalingByDefault.Size = New System.Drawing.Size(204, 17)
    Me.chkIndividualRingWidthScalingByDefault.TabIndex = 24
    Me.chkIndividualRingWidthScalingByDefault.Text = "Individual ring width scaling by default"
    Me.chkIndividualRingWidthScalingByDefault.UseVisualStyleBackColor = False
    '
    'txtRedCurveStrokeWeight
    '
    Me.txtRedCurveStrokeWeight.AcceptsReturn = True
    Me.txtRedCurveStrokeWeight.BackColor = System.Drawing.SystemColors.Window
    Me.txtRedCurveStrokeWeight.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtRedCurveStrokeWeight.ForeColor = System.Drawing.SystemColors.WindowText
    Me.txtRedCurveStrokeWeight.Location = New System.Drawing.Point(132, 16)
    Me.txtRedCurveStrokeWeight.MaxLength = 0
    Me.txtRedCurveStrokeWeight.Name = "txtRedCurveStrokeWeight"
    Me.txtRedCurveStrokeWeight.ReadOnly = True
    Me.txtRedCurveStrokeWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtRedCurveStrokeWeight.Size = New System.Drawing.Size(40, 20)
    Me.txtRedCurveStrokeWeight.TabIndex = 25
    Me.txtRedCurveStrokeWeight.Text = "1"
    Me.txtRedCurveStrokeWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.BackColor = System.Drawing.SystemColors.Control
    Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label9.Location = New System.Drawing.Point(6, 19)
    Me.Label9.Name = "Label9"
    Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label9.Size = New System.Drawing.Size(123, 13)
    Me.Label9.TabIndex = 26
    Me.Label9.Text = "Red curve stroke weight"
    Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'chkShowSameTrend
    '
    Me.chkShowSameTrend.AutoSize = True
    Me.chkShowSameTrend.BackColor = System.Drawing.SystemColors.Control
    Me.chkShowSameTrend.Checked = True
    Me.chkShowSameTrend.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkShowSameTrend.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkShowSameTrend.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkShowSameTrend.Location = New System.Drawing.Point(25, 404)
    Me.chkShowSameTrend.Name = "chkShowSameTrend"
    Me.chkShowSameTrend.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkShowSameTrend.Size = New System.Drawing.Size(157, 17)
    Me.chkShowSameTrend.TabIndex = 33
    Me.chkShowSameTrend.Text = "Show same trend by default"
    Me.chkShowSameTrend.UseVisualStyleBackColor = False
    '
    'GroupBox2
    '
    Me.GroupBox2.Location = New System.Drawing.Point(541, 475)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(8, 8)
    Me.GroupBox2.TabIndex = 35
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "GroupBox2"
    '
    'grpRedCurve
    '
    Me.grpRedCurve.Controls.Add(Me.Label9)
    Me.grpRedCurve.Controls.Add(Me.txtRedCurveStrokeWeight)
    Me.grpRedCurve.Controls.Add(Me.scrRedCurveStrokeWeight)
    Me.grpRedCurve.Location = New System.Drawing.Point(25, 578)
    Me.grpRedCurve.Name = "grpRedCurve"
    Me.grpRedCurve.Size = New System.Drawing.Size(201, 50)
    Me.grpRedCurve.TabIndex = 36
    Me.grpRedCurve.TabStop = False
    '
    'frmPlotWinSet
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Menu
    Me.CancelButton = Me.cmdCancel
    Me.ClientSize = New System.Drawing.Size(696, 718)
    Me.Controls.Add(Me.grpRedCurve)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.chkDisplayStartYearToRight)
    Me.Controls.Add(Me.chkShowSameTrend)
    Me.Controls.Add(Me.chkIndividualRingWidthScalingByDefault)
    Me.Controls.Add(Me.chkShowStemsOfCollection)
    Me.Controls.Add(Me.chkPlotOldestToRight)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.chkTabsAlignedAtLeft)
    Me.Controls.Add(Me.trbRelRWHeight)
    Me.Controls.Add(Me.trbRelDWHeight)
    Me.Controls.Add(Me.trbRelHForRings)
    Me.Controls.Add(Me.trbBasicRelH)
    Me.Controls.Add(Me.chkScaleForRWStdDev)
    Me.Controls.Add(Me.txtIndexGap)
    Me.Controls.Add(Me.Frame1)
    Me.Controls.Add(Me.cmdApply)
    Me.Controls.Add(Me.cmdDefault)
    Me.Controls.Add(Me.cmdCancel)
    Me.Controls.Add(Me.cmdOK)
    Me.Controls.Add(Me.lblRelHRings)
    Me.Controls.Add(Me.lblPrintRingIndex)
    Me.Controls.Add(Me.lblSayRing)
    Me.Controls.Add(Me.lblRelHNorm)
    Me.Controls.Add(Me.lblHeightExpansion)
    Me.Controls.Add(Me.lblSetPlotWinHeight)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Location = New System.Drawing.Point(3, 153)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmPlotWinSet"
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Plotting window settings"
    Me.Frame1.ResumeLayout(False)
    Me.Frame1.PerformLayout()
    CType(Me.trbBasicRelH, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.trbRelHForRings, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.trbRelDWHeight, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.trbRelRWHeight, System.ComponentModel.ISupportInitialize).EndInit()
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.grpRedCurve.ResumeLayout(False)
    Me.grpRedCurve.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
End Class
