<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetting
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
	Public WithEvents cmdShrinkReset As System.Windows.Forms.Button
	Public WithEvents txtAutoPlaceInfo2 As System.Windows.Forms.TextBox
	Public WithEvents txtAutoPlaceInfo1 As System.Windows.Forms.TextBox
	Public WithEvents chkPopCommentsBox As System.Windows.Forms.CheckBox
	Public WithEvents cmdStdSet As System.Windows.Forms.Button
	Public WithEvents chkFontsInPosFiles As System.Windows.Forms.CheckBox
	Public WithEvents txtMinEarlyWood As System.Windows.Forms.TextBox
	Public WithEvents txtDecimal As System.Windows.Forms.TextBox
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnOK As System.Windows.Forms.Button
	Public WithEvents lblDpiInfo As System.Windows.Forms.Label
	Public WithEvents lblShrink As System.Windows.Forms.Label
	Public WithEvents lblEarlywoodMinPixLng As System.Windows.Forms.Label
	Public WithEvents lbldecimal As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetting))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtDecimal = New System.Windows.Forms.TextBox
        Me.chkAutomaticImageAndCurveScrolling = New System.Windows.Forms.CheckBox
        Me.chkPopCommentsBox = New System.Windows.Forms.CheckBox
        Me.cmdShrinkReset = New System.Windows.Forms.Button
        Me.txtAutoPlaceInfo2 = New System.Windows.Forms.TextBox
        Me.txtAutoPlaceInfo1 = New System.Windows.Forms.TextBox
        Me.cmdStdSet = New System.Windows.Forms.Button
        Me.chkFontsInPosFiles = New System.Windows.Forms.CheckBox
        Me.txtMinEarlyWood = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblDpiInfo = New System.Windows.Forms.Label
        Me.lblShrink = New System.Windows.Forms.Label
        Me.lblEarlywoodMinPixLng = New System.Windows.Forms.Label
        Me.lbldecimal = New System.Windows.Forms.Label
        Me.tbLateWoodShrink = New System.Windows.Forms.TrackBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkEnableHollstein = New System.Windows.Forms.CheckBox
        Me.grpBoxHollstein = New System.Windows.Forms.GroupBox
        Me.chkNoRingsAtNodes = New System.Windows.Forms.CheckBox
        Me.chkDisableSort = New System.Windows.Forms.CheckBox
        Me.chkShowAllFeatures = New System.Windows.Forms.CheckBox
        Me.chkRemindOfDistToPith = New System.Windows.Forms.CheckBox
        Me.btnShowParamFilename = New System.Windows.Forms.Button
        Me.grpWriteCoordSettings = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAutoModePathWidth = New System.Windows.Forms.TextBox
        CType(Me.tbLateWoodShrink, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBoxHollstein.SuspendLayout()
        Me.grpWriteCoordSettings.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtDecimal
        '
        Me.txtDecimal.AcceptsReturn = True
        Me.txtDecimal.BackColor = System.Drawing.SystemColors.Window
        Me.txtDecimal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDecimal.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDecimal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDecimal.Location = New System.Drawing.Point(161, 50)
        Me.txtDecimal.MaxLength = 0
        Me.txtDecimal.Name = "txtDecimal"
        Me.txtDecimal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDecimal.Size = New System.Drawing.Size(33, 20)
        Me.txtDecimal.TabIndex = 6
        Me.txtDecimal.Text = "3"
        Me.txtDecimal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtDecimal, "Number of decimals when writing millimetres." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Recommended value: 3")
        '
        'chkAutomaticImageAndCurveScrolling
        '
        Me.chkAutomaticImageAndCurveScrolling.AutoSize = True
        Me.chkAutomaticImageAndCurveScrolling.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutomaticImageAndCurveScrolling.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutomaticImageAndCurveScrolling.Checked = True
        Me.chkAutomaticImageAndCurveScrolling.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutomaticImageAndCurveScrolling.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutomaticImageAndCurveScrolling.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutomaticImageAndCurveScrolling.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutomaticImageAndCurveScrolling.Location = New System.Drawing.Point(19, 28)
        Me.chkAutomaticImageAndCurveScrolling.Name = "chkAutomaticImageAndCurveScrolling"
        Me.chkAutomaticImageAndCurveScrolling.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutomaticImageAndCurveScrolling.Size = New System.Drawing.Size(264, 18)
        Me.chkAutomaticImageAndCurveScrolling.TabIndex = 61
        Me.chkAutomaticImageAndCurveScrolling.Text = "Enable automatic image and curve scrolling"
        Me.ToolTip1.SetToolTip(Me.chkAutomaticImageAndCurveScrolling, resources.GetString("chkAutomaticImageAndCurveScrolling.ToolTip"))
        Me.chkAutomaticImageAndCurveScrolling.UseVisualStyleBackColor = False
        '
        'chkPopCommentsBox
        '
        Me.chkPopCommentsBox.AutoSize = True
        Me.chkPopCommentsBox.BackColor = System.Drawing.SystemColors.Control
        Me.chkPopCommentsBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPopCommentsBox.Checked = True
        Me.chkPopCommentsBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPopCommentsBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPopCommentsBox.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPopCommentsBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPopCommentsBox.Location = New System.Drawing.Point(19, 4)
        Me.chkPopCommentsBox.Name = "chkPopCommentsBox"
        Me.chkPopCommentsBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPopCommentsBox.Size = New System.Drawing.Size(473, 18)
        Me.chkPopCommentsBox.TabIndex = 1
        Me.chkPopCommentsBox.Text = "When an image has been opened: Make the Comments box pop up automatically!"
        Me.ToolTip1.SetToolTip(Me.chkPopCommentsBox, "You can use the comments box to save" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "various sample properties.")
        Me.chkPopCommentsBox.UseVisualStyleBackColor = False
        '
        'cmdShrinkReset
        '
        Me.cmdShrinkReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdShrinkReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdShrinkReset.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShrinkReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdShrinkReset.Location = New System.Drawing.Point(397, 225)
        Me.cmdShrinkReset.Name = "cmdShrinkReset"
        Me.cmdShrinkReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdShrinkReset.Size = New System.Drawing.Size(57, 25)
        Me.cmdShrinkReset.TabIndex = 16
        Me.cmdShrinkReset.Text = "Reset"
        Me.cmdShrinkReset.UseVisualStyleBackColor = False
        '
        'txtAutoPlaceInfo2
        '
        Me.txtAutoPlaceInfo2.AcceptsReturn = True
        Me.txtAutoPlaceInfo2.BackColor = System.Drawing.SystemColors.Window
        Me.txtAutoPlaceInfo2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAutoPlaceInfo2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAutoPlaceInfo2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAutoPlaceInfo2.Location = New System.Drawing.Point(16, 254)
        Me.txtAutoPlaceInfo2.MaxLength = 0
        Me.txtAutoPlaceInfo2.Multiline = True
        Me.txtAutoPlaceInfo2.Name = "txtAutoPlaceInfo2"
        Me.txtAutoPlaceInfo2.ReadOnly = True
        Me.txtAutoPlaceInfo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAutoPlaceInfo2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAutoPlaceInfo2.Size = New System.Drawing.Size(465, 130)
        Me.txtAutoPlaceInfo2.TabIndex = 5
        Me.txtAutoPlaceInfo2.Text = resources.GetString("txtAutoPlaceInfo2.Text")
        '
        'txtAutoPlaceInfo1
        '
        Me.txtAutoPlaceInfo1.AcceptsReturn = True
        Me.txtAutoPlaceInfo1.BackColor = System.Drawing.SystemColors.Window
        Me.txtAutoPlaceInfo1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAutoPlaceInfo1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAutoPlaceInfo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAutoPlaceInfo1.Location = New System.Drawing.Point(16, 76)
        Me.txtAutoPlaceInfo1.MaxLength = 0
        Me.txtAutoPlaceInfo1.Multiline = True
        Me.txtAutoPlaceInfo1.Name = "txtAutoPlaceInfo1"
        Me.txtAutoPlaceInfo1.ReadOnly = True
        Me.txtAutoPlaceInfo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAutoPlaceInfo1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAutoPlaceInfo1.Size = New System.Drawing.Size(465, 113)
        Me.txtAutoPlaceInfo1.TabIndex = 3
        Me.txtAutoPlaceInfo1.Text = resources.GetString("txtAutoPlaceInfo1.Text")
        '
        'cmdStdSet
        '
        Me.cmdStdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStdSet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStdSet.Location = New System.Drawing.Point(19, 604)
        Me.cmdStdSet.Name = "cmdStdSet"
        Me.cmdStdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStdSet.Size = New System.Drawing.Size(105, 25)
        Me.cmdStdSet.TabIndex = 13
        Me.cmdStdSet.Text = "Standard settings"
        Me.cmdStdSet.UseVisualStyleBackColor = False
        '
        'chkFontsInPosFiles
        '
        Me.chkFontsInPosFiles.BackColor = System.Drawing.SystemColors.Control
        Me.chkFontsInPosFiles.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFontsInPosFiles.Checked = True
        Me.chkFontsInPosFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFontsInPosFiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFontsInPosFiles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFontsInPosFiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFontsInPosFiles.Location = New System.Drawing.Point(13, 80)
        Me.chkFontsInPosFiles.Name = "chkFontsInPosFiles"
        Me.chkFontsInPosFiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFontsInPosFiles.Size = New System.Drawing.Size(206, 19)
        Me.chkFontsInPosFiles.TabIndex = 7
        Me.chkFontsInPosFiles.Text = "Include font info and colors with file"
        Me.chkFontsInPosFiles.UseVisualStyleBackColor = False
        '
        'txtMinEarlyWood
        '
        Me.txtMinEarlyWood.AcceptsReturn = True
        Me.txtMinEarlyWood.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinEarlyWood.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinEarlyWood.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinEarlyWood.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinEarlyWood.Location = New System.Drawing.Point(239, 48)
        Me.txtMinEarlyWood.MaxLength = 0
        Me.txtMinEarlyWood.Name = "txtMinEarlyWood"
        Me.txtMinEarlyWood.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinEarlyWood.Size = New System.Drawing.Size(33, 20)
        Me.txtMinEarlyWood.TabIndex = 2
        Me.txtMinEarlyWood.Text = "4"
        Me.txtMinEarlyWood.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(443, 604)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(57, 25)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(374, 604)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(57, 25)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'lblDpiInfo
        '
        Me.lblDpiInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDpiInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDpiInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDpiInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDpiInfo.Location = New System.Drawing.Point(278, 51)
        Me.lblDpiInfo.Name = "lblDpiInfo"
        Me.lblDpiInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDpiInfo.Size = New System.Drawing.Size(180, 17)
        Me.lblDpiInfo.TabIndex = 17
        Me.lblDpiInfo.Text = "(4 pixels at 2400 dpi => 0.04 mm)"
        '
        'lblShrink
        '
        Me.lblShrink.BackColor = System.Drawing.SystemColors.Control
        Me.lblShrink.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblShrink.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShrink.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblShrink.Location = New System.Drawing.Point(16, 228)
        Me.lblShrink.Name = "lblShrink"
        Me.lblShrink.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblShrink.Size = New System.Drawing.Size(249, 17)
        Me.lblShrink.TabIndex = 15
        Me.lblShrink.Text = "Shrink (or expand) the width of latewood:"
        Me.lblShrink.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblEarlywoodMinPixLng
        '
        Me.lblEarlywoodMinPixLng.AutoSize = True
        Me.lblEarlywoodMinPixLng.BackColor = System.Drawing.SystemColors.Control
        Me.lblEarlywoodMinPixLng.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEarlywoodMinPixLng.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEarlywoodMinPixLng.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEarlywoodMinPixLng.Location = New System.Drawing.Point(44, 51)
        Me.lblEarlywoodMinPixLng.Name = "lblEarlywoodMinPixLng"
        Me.lblEarlywoodMinPixLng.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEarlywoodMinPixLng.Size = New System.Drawing.Size(192, 14)
        Me.lblEarlywoodMinPixLng.TabIndex = 10
        Me.lblEarlywoodMinPixLng.Text = "Lowest width of earlywood (in pixels)"
        Me.lblEarlywoodMinPixLng.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldecimal
        '
        Me.lbldecimal.BackColor = System.Drawing.SystemColors.Control
        Me.lbldecimal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbldecimal.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldecimal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldecimal.Location = New System.Drawing.Point(10, 54)
        Me.lbldecimal.Name = "lbldecimal"
        Me.lbldecimal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbldecimal.Size = New System.Drawing.Size(145, 17)
        Me.lbldecimal.TabIndex = 9
        Me.lbldecimal.Text = "Number of decimals to write:"
        Me.lbldecimal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbLateWoodShrink
        '
        Me.tbLateWoodShrink.AutoSize = False
        Me.tbLateWoodShrink.LargeChange = 10
        Me.tbLateWoodShrink.Location = New System.Drawing.Point(270, 225)
        Me.tbLateWoodShrink.Maximum = 130
        Me.tbLateWoodShrink.Minimum = 40
        Me.tbLateWoodShrink.MinimumSize = New System.Drawing.Size(0, 20)
        Me.tbLateWoodShrink.Name = "tbLateWoodShrink"
        Me.tbLateWoodShrink.Size = New System.Drawing.Size(121, 23)
        Me.tbLateWoodShrink.SmallChange = 2
        Me.tbLateWoodShrink.TabIndex = 18
        Me.tbLateWoodShrink.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbLateWoodShrink.Value = 100
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(13, 205)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(267, 14)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "When using Auto-place of season wood points:"
        '
        'chkEnableHollstein
        '
        Me.chkEnableHollstein.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnableHollstein.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEnableHollstein.Checked = True
        Me.chkEnableHollstein.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnableHollstein.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableHollstein.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableHollstein.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableHollstein.Location = New System.Drawing.Point(6, 16)
        Me.chkEnableHollstein.Name = "chkEnableHollstein"
        Me.chkEnableHollstein.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableHollstein.Size = New System.Drawing.Size(183, 48)
        Me.chkEnableHollstein.TabIndex = 20
        Me.chkEnableHollstein.Text = "Enable point detection in Hollstein diagrams. (G-key detects points rightwards.)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " "
        Me.chkEnableHollstein.UseVisualStyleBackColor = False
        '
        'grpBoxHollstein
        '
        Me.grpBoxHollstein.Controls.Add(Me.chkNoRingsAtNodes)
        Me.grpBoxHollstein.Controls.Add(Me.chkDisableSort)
        Me.grpBoxHollstein.Controls.Add(Me.chkEnableHollstein)
        Me.grpBoxHollstein.Location = New System.Drawing.Point(255, 453)
        Me.grpBoxHollstein.Name = "grpBoxHollstein"
        Me.grpBoxHollstein.Size = New System.Drawing.Size(202, 128)
        Me.grpBoxHollstein.TabIndex = 22
        Me.grpBoxHollstein.TabStop = False
        Me.grpBoxHollstein.Text = "Hollstein diagrams etc:"
        '
        'chkNoRingsAtNodes
        '
        Me.chkNoRingsAtNodes.AutoSize = True
        Me.chkNoRingsAtNodes.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoRingsAtNodes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNoRingsAtNodes.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoRingsAtNodes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoRingsAtNodes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoRingsAtNodes.Location = New System.Drawing.Point(77, 61)
        Me.chkNoRingsAtNodes.Name = "chkNoRingsAtNodes"
        Me.chkNoRingsAtNodes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoRingsAtNodes.Size = New System.Drawing.Size(111, 18)
        Me.chkNoRingsAtNodes.TabIndex = 22
        Me.chkNoRingsAtNodes.Text = "No rings at nodes"
        Me.chkNoRingsAtNodes.UseVisualStyleBackColor = False
        '
        'chkDisableSort
        '
        Me.chkDisableSort.BackColor = System.Drawing.SystemColors.Control
        Me.chkDisableSort.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDisableSort.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisableSort.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisableSort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisableSort.Location = New System.Drawing.Point(18, 103)
        Me.chkDisableSort.Name = "chkDisableSort"
        Me.chkDisableSort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisableSort.Size = New System.Drawing.Size(170, 19)
        Me.chkDisableSort.TabIndex = 21
        Me.chkDisableSort.Text = "Disable sort of dendro points"
        Me.chkDisableSort.UseVisualStyleBackColor = False
        '
        'chkShowAllFeatures
        '
        Me.chkShowAllFeatures.AutoSize = True
        Me.chkShowAllFeatures.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowAllFeatures.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowAllFeatures.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowAllFeatures.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowAllFeatures.Location = New System.Drawing.Point(19, 568)
        Me.chkShowAllFeatures.Name = "chkShowAllFeatures"
        Me.chkShowAllFeatures.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowAllFeatures.Size = New System.Drawing.Size(176, 18)
        Me.chkShowAllFeatures.TabIndex = 23
        Me.chkShowAllFeatures.Text = "Enable undocumented features"
        Me.chkShowAllFeatures.UseVisualStyleBackColor = False
        '
        'chkRemindOfDistToPith
        '
        Me.chkRemindOfDistToPith.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemindOfDistToPith.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRemindOfDistToPith.Checked = True
        Me.chkRemindOfDistToPith.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemindOfDistToPith.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRemindOfDistToPith.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemindOfDistToPith.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRemindOfDistToPith.Location = New System.Drawing.Point(13, 14)
        Me.chkRemindOfDistToPith.Name = "chkRemindOfDistToPith"
        Me.chkRemindOfDistToPith.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRemindOfDistToPith.Size = New System.Drawing.Size(206, 35)
        Me.chkRemindOfDistToPith.TabIndex = 24
        Me.chkRemindOfDistToPith.Text = "Remind me of setting distance to pith before saving"
        Me.chkRemindOfDistToPith.UseVisualStyleBackColor = False
        '
        'btnShowParamFilename
        '
        Me.btnShowParamFilename.BackColor = System.Drawing.SystemColors.Control
        Me.btnShowParamFilename.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnShowParamFilename.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnShowParamFilename.Location = New System.Drawing.Point(153, 604)
        Me.btnShowParamFilename.Name = "btnShowParamFilename"
        Me.btnShowParamFilename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnShowParamFilename.Size = New System.Drawing.Size(122, 25)
        Me.btnShowParamFilename.TabIndex = 58
        Me.btnShowParamFilename.Text = "ShowParam filename"
        Me.btnShowParamFilename.UseVisualStyleBackColor = False
        '
        'grpWriteCoordSettings
        '
        Me.grpWriteCoordSettings.Controls.Add(Me.chkRemindOfDistToPith)
        Me.grpWriteCoordSettings.Controls.Add(Me.txtDecimal)
        Me.grpWriteCoordSettings.Controls.Add(Me.lbldecimal)
        Me.grpWriteCoordSettings.Controls.Add(Me.chkFontsInPosFiles)
        Me.grpWriteCoordSettings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpWriteCoordSettings.Location = New System.Drawing.Point(19, 453)
        Me.grpWriteCoordSettings.Name = "grpWriteCoordSettings"
        Me.grpWriteCoordSettings.Size = New System.Drawing.Size(225, 109)
        Me.grpWriteCoordSettings.TabIndex = 59
        Me.grpWriteCoordSettings.TabStop = False
        Me.grpWriteCoordSettings.Text = "When writing a coordinate file: "
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtAutoModePathWidth)
        Me.GroupBox1.Controls.Add(Me.txtAutoPlaceInfo1)
        Me.GroupBox1.Controls.Add(Me.lblEarlywoodMinPixLng)
        Me.GroupBox1.Controls.Add(Me.lblShrink)
        Me.GroupBox1.Controls.Add(Me.lblDpiInfo)
        Me.GroupBox1.Controls.Add(Me.txtMinEarlyWood)
        Me.GroupBox1.Controls.Add(Me.txtAutoPlaceInfo2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmdShrinkReset)
        Me.GroupBox1.Controls.Add(Me.tbLateWoodShrink)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(19, 52)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(499, 395)
        Me.GroupBox1.TabIndex = 62
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "The Auto-place of points mechanism"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(282, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(181, 14)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "(Approx. as ring width mean value.)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(17, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(218, 14)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Path width for Auto mode tracing (in pixels):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAutoModePathWidth
        '
        Me.txtAutoModePathWidth.AcceptsReturn = True
        Me.txtAutoModePathWidth.BackColor = System.Drawing.SystemColors.Window
        Me.txtAutoModePathWidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAutoModePathWidth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAutoModePathWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAutoModePathWidth.Location = New System.Drawing.Point(241, 17)
        Me.txtAutoModePathWidth.MaxLength = 0
        Me.txtAutoModePathWidth.Name = "txtAutoModePathWidth"
        Me.txtAutoModePathWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAutoModePathWidth.Size = New System.Drawing.Size(33, 20)
        Me.txtAutoModePathWidth.TabIndex = 20
        Me.txtAutoModePathWidth.Text = "40"
        Me.txtAutoModePathWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(527, 639)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkAutomaticImageAndCurveScrolling)
        Me.Controls.Add(Me.grpWriteCoordSettings)
        Me.Controls.Add(Me.btnShowParamFilename)
        Me.Controls.Add(Me.chkShowAllFeatures)
        Me.Controls.Add(Me.grpBoxHollstein)
        Me.Controls.Add(Me.chkPopCommentsBox)
        Me.Controls.Add(Me.cmdStdSet)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetting"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Other parameter settings for CooRecorder"
        CType(Me.tbLateWoodShrink, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBoxHollstein.ResumeLayout(False)
        Me.grpBoxHollstein.PerformLayout()
        Me.grpWriteCoordSettings.ResumeLayout(False)
        Me.grpWriteCoordSettings.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbLateWoodShrink As System.Windows.Forms.TrackBar
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents chkEnableHollstein As System.Windows.Forms.CheckBox
    Friend WithEvents grpBoxHollstein As System.Windows.Forms.GroupBox
    Public WithEvents chkShowAllFeatures As System.Windows.Forms.CheckBox
    Public WithEvents chkDisableSort As System.Windows.Forms.CheckBox
    Public WithEvents chkNoRingsAtNodes As System.Windows.Forms.CheckBox
    Public WithEvents chkRemindOfDistToPith As System.Windows.Forms.CheckBox
    Public WithEvents btnShowParamFilename As System.Windows.Forms.Button
    Friend WithEvents grpWriteCoordSettings As System.Windows.Forms.GroupBox
    Public WithEvents chkAutomaticImageAndCurveScrolling As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtAutoModePathWidth As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
#End Region
End Class
