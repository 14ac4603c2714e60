<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMoreSettings
	Inherits System.Windows.Forms.Form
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
	Public WithEvents chkNoEarlyWoodEither As System.Windows.Forms.CheckBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents chkUseBigFont As System.Windows.Forms.CheckBox
	Public WithEvents chkCopySampleComments As System.Windows.Forms.CheckBox
	Public WithEvents cmdDefault As System.Windows.Forms.Button
	Public WithEvents chkSumByStem As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents chkRememberDECPaths As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.chkDecMissingAsZero = New System.Windows.Forms.CheckBox
        Me.chkKeepCheckedSeparate = New System.Windows.Forms.CheckBox
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.chkNoEarlyWoodEither = New System.Windows.Forms.CheckBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.rdWriteDecUnit_001 = New System.Windows.Forms.RadioButton
        Me.rdWriteDecUnit_01 = New System.Windows.Forms.RadioButton
        Me.chkUseBigFont = New System.Windows.Forms.CheckBox
        Me.chkCopySampleComments = New System.Windows.Forms.CheckBox
        Me.cmdDefault = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.chkDisplayLabels = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.rdPolynomDetrend = New System.Windows.Forms.RadioButton
        Me.rdHeavyDetrend = New System.Windows.Forms.RadioButton
        Me.rdExpDetrend = New System.Windows.Forms.RadioButton
        Me.rdNoDetrend = New System.Windows.Forms.RadioButton
        Me.chkSumByStem = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.chkRememberDECPaths = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtCroppedBlocksExtension = New System.Windows.Forms.TextBox
        Me.chkUsePathOfCurrentWindow = New System.Windows.Forms.CheckBox
        Me.chkHideCCTTColumns = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtMinZeroGroupSeparation = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdRestore = New System.Windows.Forms.Button
        Me.chkClearReportBeforeTestToward = New System.Windows.Forms.CheckBox
        Me.grpShowCrossCC = New System.Windows.Forms.GroupBox
        Me.txtCountOnlyMatchesGE = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpShowCrossCC.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkDecMissingAsZero
        '
        Me.chkDecMissingAsZero.AutoSize = True
        Me.chkDecMissingAsZero.Location = New System.Drawing.Point(31, 37)
        Me.chkDecMissingAsZero.Name = "chkDecMissingAsZero"
        Me.chkDecMissingAsZero.Size = New System.Drawing.Size(245, 17)
        Me.chkDecMissingAsZero.TabIndex = 39
        Me.chkDecMissingAsZero.Text = "Then write a missing ring as ""0"" also in rwl-files"
        Me.ToolTip1.SetToolTip(Me.chkDecMissingAsZero, "Cofecha seems to handle the missing ring markers ""-999"" and ""0"" differently so t" & _
                "hat a ""-999"" makes" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the series being split into two series, while a ""0"" seems to make the series n" & _
                "ot being split.")
        Me.chkDecMissingAsZero.UseVisualStyleBackColor = True
        '
        'chkKeepCheckedSeparate
        '
        Me.chkKeepCheckedSeparate.Checked = True
        Me.chkKeepCheckedSeparate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeepCheckedSeparate.Location = New System.Drawing.Point(19, 447)
        Me.chkKeepCheckedSeparate.Name = "chkKeepCheckedSeparate"
        Me.chkKeepCheckedSeparate.Size = New System.Drawing.Size(194, 39)
        Me.chkKeepCheckedSeparate.TabIndex = 59
        Me.chkKeepCheckedSeparate.Text = "Keep checked and unchecked members sorted separately"
        Me.ToolTip1.SetToolTip(Me.chkKeepCheckedSeparate, "When sorting on a collection column:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Put unchecked members " & _
                "separately sorted at the end of the list." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Right-click on a collection column header to change this.)" & _
                Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.chkKeepCheckedSeparate.UseVisualStyleBackColor = True
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.chkNoEarlyWoodEither)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(300, 115)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(323, 37)
        Me.Frame3.TabIndex = 15
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "When writing earlywood to a .rwl file"
        '
        'chkNoEarlyWoodEither
        '
        Me.chkNoEarlyWoodEither.AutoSize = True
        Me.chkNoEarlyWoodEither.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoEarlyWoodEither.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoEarlyWoodEither.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoEarlyWoodEither.Location = New System.Drawing.Point(8, 14)
        Me.chkNoEarlyWoodEither.Name = "chkNoEarlyWoodEither"
        Me.chkNoEarlyWoodEither.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoEarlyWoodEither.Size = New System.Drawing.Size(257, 17)
        Me.chkNoEarlyWoodEither.TabIndex = 16
        Me.chkNoEarlyWoodEither.Text = "There is no earlywood when there is no latewood"
        Me.chkNoEarlyWoodEither.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.chkDecMissingAsZero)
        Me.Frame2.Controls.Add(Me.rdWriteDecUnit_001)
        Me.Frame2.Controls.Add(Me.rdWriteDecUnit_01)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(300, 19)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(289, 81)
        Me.Frame2.TabIndex = 12
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Decadal file measurement unit"
        '
        'rdWriteDecUnit_001
        '
        Me.rdWriteDecUnit_001.AutoSize = True
        Me.rdWriteDecUnit_001.Location = New System.Drawing.Point(10, 59)
        Me.rdWriteDecUnit_001.Name = "rdWriteDecUnit_001"
        Me.rdWriteDecUnit_001.Size = New System.Drawing.Size(147, 17)
        Me.rdWriteDecUnit_001.TabIndex = 17
        Me.rdWriteDecUnit_001.TabStop = True
        Me.rdWriteDecUnit_001.Text = "Write in units of 0.001 mm"
        Me.rdWriteDecUnit_001.UseVisualStyleBackColor = True
        '
        'rdWriteDecUnit_01
        '
        Me.rdWriteDecUnit_01.AutoSize = True
        Me.rdWriteDecUnit_01.Location = New System.Drawing.Point(10, 17)
        Me.rdWriteDecUnit_01.Name = "rdWriteDecUnit_01"
        Me.rdWriteDecUnit_01.Size = New System.Drawing.Size(141, 17)
        Me.rdWriteDecUnit_01.TabIndex = 16
        Me.rdWriteDecUnit_01.TabStop = True
        Me.rdWriteDecUnit_01.Text = "Write in units of 0.01 mm"
        Me.rdWriteDecUnit_01.UseVisualStyleBackColor = True
        '
        'chkUseBigFont
        '
        Me.chkUseBigFont.AutoSize = True
        Me.chkUseBigFont.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseBigFont.Checked = True
        Me.chkUseBigFont.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseBigFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseBigFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseBigFont.Location = New System.Drawing.Point(16, 109)
        Me.chkUseBigFont.Name = "chkUseBigFont"
        Me.chkUseBigFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseBigFont.Size = New System.Drawing.Size(209, 17)
        Me.chkUseBigFont.TabIndex = 11
        Me.chkUseBigFont.Text = "Use big fontsize for collection members"
        Me.chkUseBigFont.UseVisualStyleBackColor = False
        '
        'chkCopySampleComments
        '
        Me.chkCopySampleComments.BackColor = System.Drawing.SystemColors.Control
        Me.chkCopySampleComments.Checked = True
        Me.chkCopySampleComments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopySampleComments.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCopySampleComments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCopySampleComments.Location = New System.Drawing.Point(16, 58)
        Me.chkCopySampleComments.Name = "chkCopySampleComments"
        Me.chkCopySampleComments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCopySampleComments.Size = New System.Drawing.Size(253, 54)
        Me.chkCopySampleComments.TabIndex = 10
        Me.chkCopySampleComments.Text = "Copy sample comments when adding samples to collections or when opening a sample " & _
            "from a collection (double-click)."
        Me.chkCopySampleComments.UseVisualStyleBackColor = False
        '
        'cmdDefault
        '
        Me.cmdDefault.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefault.Location = New System.Drawing.Point(299, 453)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefault.Size = New System.Drawing.Size(97, 25)
        Me.cmdDefault.TabIndex = 9
        Me.cmdDefault.Text = "Reset to defaults"
        Me.cmdDefault.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkDisplayLabels)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.rdPolynomDetrend)
        Me.Frame1.Controls.Add(Me.rdHeavyDetrend)
        Me.Frame1.Controls.Add(Me.rdExpDetrend)
        Me.Frame1.Controls.Add(Me.rdNoDetrend)
        Me.Frame1.Controls.Add(Me.chkSumByStem)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(19, 262)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(238, 179)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Create reference curve from big decadal file"
        '
        'chkDisplayLabels
        '
        Me.chkDisplayLabels.AutoSize = True
        Me.chkDisplayLabels.BackColor = System.Drawing.SystemColors.Control
        Me.chkDisplayLabels.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisplayLabels.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisplayLabels.Location = New System.Drawing.Point(21, 159)
        Me.chkDisplayLabels.Name = "chkDisplayLabels"
        Me.chkDisplayLabels.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisplayLabels.Size = New System.Drawing.Size(123, 17)
        Me.chkDisplayLabels.TabIndex = 58
        Me.chkDisplayLabels.Text = "Display CooR. labels"
        Me.ToolTip1.SetToolTip(Me.chkDisplayLabels, "Display CooR. labels ALSO after a mean " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "value curve is created from s" & _
                "everal .pos files." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(They are always displayed for any .pos file.)")
        Me.chkDisplayLabels.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(18, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(207, 26)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Specifies also the default normalization for" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Create mean value sample f" & _
            "or a collection."
        '
        'rdPolynomDetrend
        '
        Me.rdPolynomDetrend.AutoSize = True
        Me.rdPolynomDetrend.Location = New System.Drawing.Point(21, 114)
        Me.rdPolynomDetrend.Name = "rdPolynomDetrend"
        Me.rdPolynomDetrend.Size = New System.Drawing.Size(118, 17)
        Me.rdPolynomDetrend.TabIndex = 9
        Me.rdPolynomDetrend.TabStop = True
        Me.rdPolynomDetrend.Text = "Polynom detrending"
        Me.rdPolynomDetrend.UseVisualStyleBackColor = True
        '
        'rdHeavyDetrend
        '
        Me.rdHeavyDetrend.AutoSize = True
        Me.rdHeavyDetrend.Location = New System.Drawing.Point(21, 95)
        Me.rdHeavyDetrend.Name = "rdHeavyDetrend"
        Me.rdHeavyDetrend.Size = New System.Drawing.Size(109, 17)
        Me.rdHeavyDetrend.TabIndex = 8
        Me.rdHeavyDetrend.TabStop = True
        Me.rdHeavyDetrend.Text = "Heavy detrending"
        Me.rdHeavyDetrend.UseVisualStyleBackColor = True
        '
        'rdExpDetrend
        '
        Me.rdExpDetrend.AutoSize = True
        Me.rdExpDetrend.Location = New System.Drawing.Point(21, 76)
        Me.rdExpDetrend.Name = "rdExpDetrend"
        Me.rdExpDetrend.Size = New System.Drawing.Size(116, 17)
        Me.rdExpDetrend.TabIndex = 7
        Me.rdExpDetrend.TabStop = True
        Me.rdExpDetrend.Text = "NegExp detrending"
        Me.rdExpDetrend.UseVisualStyleBackColor = True
        '
        'rdNoDetrend
        '
        Me.rdNoDetrend.AutoSize = True
        Me.rdNoDetrend.Location = New System.Drawing.Point(21, 57)
        Me.rdNoDetrend.Name = "rdNoDetrend"
        Me.rdNoDetrend.Size = New System.Drawing.Size(92, 17)
        Me.rdNoDetrend.TabIndex = 6
        Me.rdNoDetrend.TabStop = True
        Me.rdNoDetrend.Text = "No detrending"
        Me.rdNoDetrend.UseVisualStyleBackColor = True
        '
        'chkSumByStem
        '
        Me.chkSumByStem.AutoSize = True
        Me.chkSumByStem.BackColor = System.Drawing.SystemColors.Control
        Me.chkSumByStem.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSumByStem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSumByStem.Location = New System.Drawing.Point(21, 138)
        Me.chkSumByStem.Name = "chkSumByStem"
        Me.chkSumByStem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSumByStem.Size = New System.Drawing.Size(86, 17)
        Me.chkSumByStem.TabIndex = 5
        Me.chkSumByStem.Text = "Sum by stem"
        Me.chkSumByStem.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(486, 453)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(65, 25)
        Me.cmdOK.TabIndex = 3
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
        Me.cmdCancel.Location = New System.Drawing.Point(557, 453)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(65, 25)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'chkRememberDECPaths
        '
        Me.chkRememberDECPaths.AutoSize = True
        Me.chkRememberDECPaths.BackColor = System.Drawing.SystemColors.Control
        Me.chkRememberDECPaths.Checked = True
        Me.chkRememberDECPaths.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRememberDECPaths.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRememberDECPaths.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRememberDECPaths.Location = New System.Drawing.Point(16, 37)
        Me.chkRememberDECPaths.Name = "chkRememberDECPaths"
        Me.chkRememberDECPaths.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRememberDECPaths.Size = New System.Drawing.Size(214, 17)
        Me.chkRememberDECPaths.TabIndex = 2
        Me.chkRememberDECPaths.Text = "Remember decadal file paths separately"
        Me.chkRememberDECPaths.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.txtCroppedBlocksExtension)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(300, 227)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(323, 52)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Extension to use in file names for cropped blocks:"
        '
        'txtCroppedBlocksExtension
        '
        Me.txtCroppedBlocksExtension.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCroppedBlocksExtension.Location = New System.Drawing.Point(87, 19)
        Me.txtCroppedBlocksExtension.Name = "txtCroppedBlocksExtension"
        Me.txtCroppedBlocksExtension.Size = New System.Drawing.Size(124, 22)
        Me.txtCroppedBlocksExtension.TabIndex = 0
        Me.txtCroppedBlocksExtension.Text = "_BLOCKOF"
        Me.txtCroppedBlocksExtension.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkUsePathOfCurrentWindow
        '
        Me.chkUsePathOfCurrentWindow.AutoSize = True
        Me.chkUsePathOfCurrentWindow.BackColor = System.Drawing.SystemColors.Control
        Me.chkUsePathOfCurrentWindow.Checked = True
        Me.chkUsePathOfCurrentWindow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUsePathOfCurrentWindow.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUsePathOfCurrentWindow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUsePathOfCurrentWindow.Location = New System.Drawing.Point(16, 11)
        Me.chkUsePathOfCurrentWindow.Name = "chkUsePathOfCurrentWindow"
        Me.chkUsePathOfCurrentWindow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUsePathOfCurrentWindow.Size = New System.Drawing.Size(156, 17)
        Me.chkUsePathOfCurrentWindow.TabIndex = 17
        Me.chkUsePathOfCurrentWindow.Text = "Use path of current window"
        Me.chkUsePathOfCurrentWindow.UseVisualStyleBackColor = False
        '
        'chkHideCCTTColumns
        '
        Me.chkHideCCTTColumns.AutoSize = True
        Me.chkHideCCTTColumns.BackColor = System.Drawing.SystemColors.Control
        Me.chkHideCCTTColumns.Checked = True
        Me.chkHideCCTTColumns.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHideCCTTColumns.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHideCCTTColumns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHideCCTTColumns.Location = New System.Drawing.Point(16, 135)
        Me.chkHideCCTTColumns.Name = "chkHideCCTTColumns"
        Me.chkHideCCTTColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHideCCTTColumns.Size = New System.Drawing.Size(185, 17)
        Me.chkHideCCTTColumns.TabIndex = 18
        Me.chkHideCCTTColumns.Text = "Hide CC/TT-columns in collection"
        Me.chkHideCCTTColumns.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtMinZeroGroupSeparation)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(300, 164)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(323, 52)
        Me.GroupBox2.TabIndex = 55
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "When inserting a zero ring at a new place"
        '
        'txtMinZeroGroupSeparation
        '
        Me.txtMinZeroGroupSeparation.AcceptsReturn = True
        Me.txtMinZeroGroupSeparation.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinZeroGroupSeparation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinZeroGroupSeparation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinZeroGroupSeparation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinZeroGroupSeparation.Location = New System.Drawing.Point(245, 20)
        Me.txtMinZeroGroupSeparation.MaxLength = 4
        Me.txtMinZeroGroupSeparation.Name = "txtMinZeroGroupSeparation"
        Me.txtMinZeroGroupSeparation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinZeroGroupSeparation.Size = New System.Drawing.Size(43, 20)
        Me.txtMinZeroGroupSeparation.TabIndex = 55
        Me.txtMinZeroGroupSeparation.Text = "5"
        Me.txtMinZeroGroupSeparation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(14, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(225, 13)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "Minimum separation between zero ring groups:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdRestore
        '
        Me.cmdRestore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRestore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRestore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdRestore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRestore.Location = New System.Drawing.Point(402, 453)
        Me.cmdRestore.Name = "cmdRestore"
        Me.cmdRestore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRestore.Size = New System.Drawing.Size(78, 25)
        Me.cmdRestore.TabIndex = 56
        Me.cmdRestore.Text = "Restore"
        Me.cmdRestore.UseVisualStyleBackColor = False
        '
        'chkClearReportBeforeTestToward
        '
        Me.chkClearReportBeforeTestToward.AutoSize = True
        Me.chkClearReportBeforeTestToward.BackColor = System.Drawing.SystemColors.Control
        Me.chkClearReportBeforeTestToward.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkClearReportBeforeTestToward.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClearReportBeforeTestToward.Location = New System.Drawing.Point(16, 158)
        Me.chkClearReportBeforeTestToward.Name = "chkClearReportBeforeTestToward"
        Me.chkClearReportBeforeTestToward.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkClearReportBeforeTestToward.Size = New System.Drawing.Size(237, 43)
        Me.chkClearReportBeforeTestToward.TabIndex = 58
        Me.chkClearReportBeforeTestToward.Text = "Always clear the report area before running a" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "collection's Test towards 1. Dated/" & _
            "Undated" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "reference or 2. Rest of collection"
        Me.chkClearReportBeforeTestToward.UseVisualStyleBackColor = False
        '
        'grpShowCrossCC
        '
        Me.grpShowCrossCC.Controls.Add(Me.txtCountOnlyMatchesGE)
        Me.grpShowCrossCC.Controls.Add(Me.Label2)
        Me.grpShowCrossCC.Location = New System.Drawing.Point(19, 211)
        Me.grpShowCrossCC.Name = "grpShowCrossCC"
        Me.grpShowCrossCC.Size = New System.Drawing.Size(243, 41)
        Me.grpShowCrossCC.TabIndex = 60
        Me.grpShowCrossCC.TabStop = False
        Me.grpShowCrossCC.Text = "Show Cross Correlations"
        '
        'txtCountOnlyMatchesGE
        '
        Me.txtCountOnlyMatchesGE.AcceptsReturn = True
        Me.txtCountOnlyMatchesGE.BackColor = System.Drawing.SystemColors.Window
        Me.txtCountOnlyMatchesGE.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCountOnlyMatchesGE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCountOnlyMatchesGE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCountOnlyMatchesGE.Location = New System.Drawing.Point(189, 14)
        Me.txtCountOnlyMatchesGE.MaxLength = 4
        Me.txtCountOnlyMatchesGE.Name = "txtCountOnlyMatchesGE"
        Me.txtCountOnlyMatchesGE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCountOnlyMatchesGE.Size = New System.Drawing.Size(43, 20)
        Me.txtCountOnlyMatchesGE.TabIndex = 55
        Me.txtCountOnlyMatchesGE.Text = "6"
        Me.txtCountOnlyMatchesGE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(11, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(177, 13)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Sort by  number of matches with T >"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMoreSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(641, 500)
        Me.Controls.Add(Me.grpShowCrossCC)
        Me.Controls.Add(Me.chkKeepCheckedSeparate)
        Me.Controls.Add(Me.chkClearReportBeforeTestToward)
        Me.Controls.Add(Me.cmdRestore)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.chkHideCCTTColumns)
        Me.Controls.Add(Me.chkUsePathOfCurrentWindow)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.chkUseBigFont)
        Me.Controls.Add(Me.chkCopySampleComments)
        Me.Controls.Add(Me.cmdDefault)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.chkRememberDECPaths)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMoreSettings"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "More settings"
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpShowCrossCC.ResumeLayout(False)
        Me.grpShowCrossCC.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Friend WithEvents rdExpDetrend As System.Windows.Forms.RadioButton
    Friend WithEvents rdNoDetrend As System.Windows.Forms.RadioButton
    Friend WithEvents rdHeavyDetrend As System.Windows.Forms.RadioButton
    Friend WithEvents rdWriteDecUnit_001 As System.Windows.Forms.RadioButton
    Friend WithEvents rdWriteDecUnit_01 As System.Windows.Forms.RadioButton
	Friend WithEvents rdPolynomDetrend As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCroppedBlocksExtension As System.Windows.Forms.TextBox
	Public WithEvents chkUsePathOfCurrentWindow As System.Windows.Forms.CheckBox
	Public WithEvents chkHideCCTTColumns As System.Windows.Forms.CheckBox
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents txtMinZeroGroupSeparation As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cmdRestore As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents chkClearReportBeforeTestToward As System.Windows.Forms.CheckBox
    Friend WithEvents chkDecMissingAsZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeepCheckedSeparate As System.Windows.Forms.CheckBox
    Friend WithEvents grpShowCrossCC As System.Windows.Forms.GroupBox
    Public WithEvents txtCountOnlyMatchesGE As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents chkDisplayLabels As System.Windows.Forms.CheckBox
End Class
