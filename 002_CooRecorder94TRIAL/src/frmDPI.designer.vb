<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDPI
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
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnOK As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDPI))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.rdCurveData = New System.Windows.Forms.RadioButton
		Me.rdDendroYearly = New System.Windows.Forms.RadioButton
		Me.rdRaw = New System.Windows.Forms.RadioButton
		Me.txtPixelWidth = New System.Windows.Forms.TextBox
		Me.txtDPI2 = New System.Windows.Forms.TextBox
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me.grpDataModes = New System.Windows.Forms.GroupBox
		Me.rdOnePointPerGroup = New System.Windows.Forms.RadioButton
		Me.rdDendroSeasonWood = New System.Windows.Forms.RadioButton
		Me.grpSelectResolution = New System.Windows.Forms.GroupBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.rdUseMilliMetres = New System.Windows.Forms.RadioButton
		Me.rdUsePixels = New System.Windows.Forms.RadioButton
		Me.TextBox2 = New System.Windows.Forms.TextBox
		Me.chkShowDendroModes = New System.Windows.Forms.CheckBox
		Me.grpDendroDataModes = New System.Windows.Forms.GroupBox
		Me.pictCurve = New System.Windows.Forms.PictureBox
		Me.pictSeasonWood = New System.Windows.Forms.PictureBox
		Me.pictMeasure = New System.Windows.Forms.PictureBox
		Me.pictCalibrate = New System.Windows.Forms.PictureBox
		Me.rdWoodCurve = New System.Windows.Forms.RadioButton
		Me.rdWoodSeason = New System.Windows.Forms.RadioButton
		Me.rdWoodMeasure = New System.Windows.Forms.RadioButton
		Me.rdWoodCalibrate = New System.Windows.Forms.RadioButton
		Me.txtDataStoreInfo = New System.Windows.Forms.TextBox
		Me.grpCurveInfo = New System.Windows.Forms.GroupBox
		Me.TextBox4 = New System.Windows.Forms.TextBox
		Me.TextBox1 = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.grpDataModes.SuspendLayout()
		Me.grpSelectResolution.SuspendLayout()
		Me.grpDendroDataModes.SuspendLayout()
		CType(Me.pictCurve, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pictSeasonWood, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pictMeasure, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pictCalibrate, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.grpCurveInfo.SuspendLayout()
		Me.SuspendLayout()
		'
		'rdCurveData
		'
		Me.rdCurveData.AutoSize = True
		Me.rdCurveData.BackColor = System.Drawing.SystemColors.Control
		Me.rdCurveData.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdCurveData.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.rdCurveData.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdCurveData.Location = New System.Drawing.Point(11, 121)
		Me.rdCurveData.Name = "rdCurveData"
		Me.rdCurveData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdCurveData.Size = New System.Drawing.Size(84, 18)
		Me.rdCurveData.TabIndex = 13
		Me.rdCurveData.TabStop = True
		Me.rdCurveData.Text = "Curve data"
		Me.ToolTip1.SetToolTip(Me.rdCurveData, "Used when retrieving data from old plotted curves")
		Me.rdCurveData.UseVisualStyleBackColor = False
		'
		'rdDendroYearly
		'
		Me.rdDendroYearly.AutoSize = True
		Me.rdDendroYearly.BackColor = System.Drawing.SystemColors.Control
		Me.rdDendroYearly.Checked = True
		Me.rdDendroYearly.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdDendroYearly.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.rdDendroYearly.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdDendroYearly.Location = New System.Drawing.Point(11, 69)
		Me.rdDendroYearly.Name = "rdDendroYearly"
		Me.rdDendroYearly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdDendroYearly.Size = New System.Drawing.Size(268, 18)
		Me.rdDendroYearly.TabIndex = 10
		Me.rdDendroYearly.TabStop = True
		Me.rdDendroYearly.Text = "Sorted data (e.g. Dendro - yearly ringwidths)"
		Me.ToolTip1.SetToolTip(Me.rdDendroYearly, "Standard mode for tree ring width measurment")
		Me.rdDendroYearly.UseVisualStyleBackColor = False
		'
		'rdRaw
		'
		Me.rdRaw.AutoSize = True
		Me.rdRaw.BackColor = System.Drawing.SystemColors.Control
		Me.rdRaw.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdRaw.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.rdRaw.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdRaw.Location = New System.Drawing.Point(11, 19)
		Me.rdRaw.Name = "rdRaw"
		Me.rdRaw.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdRaw.Size = New System.Drawing.Size(321, 18)
		Me.rdRaw.TabIndex = 9
		Me.rdRaw.TabStop = True
		Me.rdRaw.Text = "Raw data (e.g. Bee Wings with e.g. 8 points per group)"
		Me.ToolTip1.SetToolTip(Me.rdRaw, "For measuring e.g. bee wings")
		Me.rdRaw.UseVisualStyleBackColor = False
		'
		'txtPixelWidth
		'
		Me.txtPixelWidth.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPixelWidth.Location = New System.Drawing.Point(284, 81)
		Me.txtPixelWidth.Name = "txtPixelWidth"
		Me.txtPixelWidth.Size = New System.Drawing.Size(64, 26)
		Me.txtPixelWidth.TabIndex = 14
		Me.txtPixelWidth.Text = "10.6"
		Me.txtPixelWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txtPixelWidth, "Update mode is pink background!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Write value as e.g. 10 or 10.6" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press Enter to confirm an update!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press Esc to quit with no change.")
		'
		'txtDPI2
		'
		Me.txtDPI2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDPI2.Location = New System.Drawing.Point(115, 82)
		Me.txtDPI2.Name = "txtDPI2"
		Me.txtDPI2.Size = New System.Drawing.Size(64, 26)
		Me.txtDPI2.TabIndex = 12
		Me.txtDPI2.Text = "2400"
		Me.txtDPI2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ToolTip1.SetToolTip(Me.txtDPI2, "Update mode is pink background!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Write a value as e.g. 2400" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press Enter to confirm an update!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press Esc to quit with no " & _
				"change")
		'
		'btnCancel
		'
		Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Location = New System.Drawing.Point(377, 558)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(57, 25)
		Me.btnCancel.TabIndex = 6
		Me.btnCancel.Text = "Cancel"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'btnOK
		'
		Me.btnOK.BackColor = System.Drawing.SystemColors.Control
		Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnOK.Location = New System.Drawing.Point(305, 558)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnOK.Size = New System.Drawing.Size(57, 25)
		Me.btnOK.TabIndex = 0
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = False
		'
		'grpDataModes
		'
		Me.grpDataModes.Controls.Add(Me.rdCurveData)
		Me.grpDataModes.Controls.Add(Me.rdOnePointPerGroup)
		Me.grpDataModes.Controls.Add(Me.rdDendroSeasonWood)
		Me.grpDataModes.Controls.Add(Me.rdDendroYearly)
		Me.grpDataModes.Controls.Add(Me.rdRaw)
		Me.grpDataModes.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grpDataModes.Location = New System.Drawing.Point(812, 186)
		Me.grpDataModes.Name = "grpDataModes"
		Me.grpDataModes.Size = New System.Drawing.Size(422, 149)
		Me.grpDataModes.TabIndex = 9
		Me.grpDataModes.TabStop = False
		Me.grpDataModes.Text = "Type of data"
		'
		'rdOnePointPerGroup
		'
		Me.rdOnePointPerGroup.AutoSize = True
		Me.rdOnePointPerGroup.BackColor = System.Drawing.SystemColors.Control
		Me.rdOnePointPerGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdOnePointPerGroup.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.rdOnePointPerGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdOnePointPerGroup.Location = New System.Drawing.Point(11, 44)
		Me.rdOnePointPerGroup.Name = "rdOnePointPerGroup"
		Me.rdOnePointPerGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdOnePointPerGroup.Size = New System.Drawing.Size(230, 18)
		Me.rdOnePointPerGroup.TabIndex = 12
		Me.rdOnePointPerGroup.TabStop = True
		Me.rdOnePointPerGroup.Text = "Raw data, normal is 1 point per group"
		Me.rdOnePointPerGroup.UseVisualStyleBackColor = False
		'
		'rdDendroSeasonWood
		'
		Me.rdDendroSeasonWood.AutoSize = True
		Me.rdDendroSeasonWood.BackColor = System.Drawing.SystemColors.Control
		Me.rdDendroSeasonWood.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdDendroSeasonWood.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.rdDendroSeasonWood.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdDendroSeasonWood.Location = New System.Drawing.Point(11, 94)
		Me.rdDendroSeasonWood.Name = "rdDendroSeasonWood"
		Me.rdDendroSeasonWood.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdDendroSeasonWood.Size = New System.Drawing.Size(274, 18)
		Me.rdDendroSeasonWood.TabIndex = 11
		Me.rdDendroSeasonWood.TabStop = True
		Me.rdDendroSeasonWood.Text = "Dendro -Seasonwood: Latewood + Earlywood"
		Me.rdDendroSeasonWood.UseVisualStyleBackColor = False
		'
		'grpSelectResolution
		'
		Me.grpSelectResolution.Controls.Add(Me.Label8)
		Me.grpSelectResolution.Controls.Add(Me.txtPixelWidth)
		Me.grpSelectResolution.Controls.Add(Me.Label7)
		Me.grpSelectResolution.Controls.Add(Me.txtDPI2)
		Me.grpSelectResolution.Controls.Add(Me.Label6)
		Me.grpSelectResolution.Controls.Add(Me.rdUseMilliMetres)
		Me.grpSelectResolution.Controls.Add(Me.rdUsePixels)
		Me.grpSelectResolution.Location = New System.Drawing.Point(12, 15)
		Me.grpSelectResolution.Name = "grpSelectResolution"
		Me.grpSelectResolution.Size = New System.Drawing.Size(367, 133)
		Me.grpSelectResolution.TabIndex = 14
		Me.grpSelectResolution.TabStop = False
		Me.grpSelectResolution.Text = "Select measurement resolution"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.Location = New System.Drawing.Point(38, 62)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(310, 14)
		Me.Label8.TabIndex = 15
		Me.Label8.Text = "- - - - - - - - - - Set either DPI value or pixel width!- - - - - - - - - - "
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(188, 80)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(84, 42)
		Me.Label7.TabIndex = 13
		Me.Label7.Text = "Pixel width" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(in micrometres," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "0.001 mm)"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(4, 88)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(105, 17)
		Me.Label6.TabIndex = 11
		Me.Label6.Text = "New DPI value:"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'rdUseMilliMetres
		'
		Me.rdUseMilliMetres.AutoSize = True
		Me.rdUseMilliMetres.Checked = True
		Me.rdUseMilliMetres.Location = New System.Drawing.Point(19, 44)
		Me.rdUseMilliMetres.Name = "rdUseMilliMetres"
		Me.rdUseMilliMetres.Size = New System.Drawing.Size(130, 18)
		Me.rdUseMilliMetres.TabIndex = 1
		Me.rdUseMilliMetres.TabStop = True
		Me.rdUseMilliMetres.Text = "Measure in millimetres"
		Me.rdUseMilliMetres.UseVisualStyleBackColor = True
		'
		'rdUsePixels
		'
		Me.rdUsePixels.AutoSize = True
		Me.rdUsePixels.Location = New System.Drawing.Point(19, 20)
		Me.rdUsePixels.Name = "rdUsePixels"
		Me.rdUsePixels.Size = New System.Drawing.Size(162, 18)
		Me.rdUsePixels.TabIndex = 0
		Me.rdUsePixels.Text = "Measure in pixels (DPI=25.4)"
		Me.rdUsePixels.UseVisualStyleBackColor = True
		'
		'TextBox2
		'
		Me.TextBox2.BackColor = System.Drawing.SystemColors.Info
		Me.TextBox2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextBox2.Location = New System.Drawing.Point(387, 20)
		Me.TextBox2.Multiline = True
		Me.TextBox2.Name = "TextBox2"
		Me.TextBox2.ReadOnly = True
		Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.TextBox2.Size = New System.Drawing.Size(405, 128)
		Me.TextBox2.TabIndex = 15
		Me.TextBox2.Text = resources.GetString("TextBox2.Text")
		'
		'chkShowDendroModes
		'
		Me.chkShowDendroModes.AutoSize = True
		Me.chkShowDendroModes.Checked = True
		Me.chkShowDendroModes.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkShowDendroModes.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkShowDendroModes.Location = New System.Drawing.Point(12, 158)
		Me.chkShowDendroModes.Name = "chkShowDendroModes"
		Me.chkShowDendroModes.Size = New System.Drawing.Size(282, 20)
		Me.chkShowDendroModes.TabIndex = 16
		Me.chkShowDendroModes.Text = "Show data modes for dendrochronology"
		Me.chkShowDendroModes.UseVisualStyleBackColor = True
		'
		'grpDendroDataModes
		'
		Me.grpDendroDataModes.Controls.Add(Me.pictCurve)
		Me.grpDendroDataModes.Controls.Add(Me.pictSeasonWood)
		Me.grpDendroDataModes.Controls.Add(Me.pictMeasure)
		Me.grpDendroDataModes.Controls.Add(Me.pictCalibrate)
		Me.grpDendroDataModes.Controls.Add(Me.rdWoodCurve)
		Me.grpDendroDataModes.Controls.Add(Me.rdWoodSeason)
		Me.grpDendroDataModes.Controls.Add(Me.rdWoodMeasure)
		Me.grpDendroDataModes.Controls.Add(Me.rdWoodCalibrate)
		Me.grpDendroDataModes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grpDendroDataModes.Location = New System.Drawing.Point(12, 186)
		Me.grpDendroDataModes.Name = "grpDendroDataModes"
		Me.grpDendroDataModes.Size = New System.Drawing.Size(422, 366)
		Me.grpDendroDataModes.TabIndex = 20
		Me.grpDendroDataModes.TabStop = False
		Me.grpDendroDataModes.Text = "Data modes for dendrochronology:"
		'
		'pictCurve
		'
		Me.pictCurve.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pictCurve.Location = New System.Drawing.Point(224, 274)
		Me.pictCurve.Name = "pictCurve"
		Me.pictCurve.Size = New System.Drawing.Size(182, 72)
		Me.pictCurve.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.pictCurve.TabIndex = 26
		Me.pictCurve.TabStop = False
		'
		'pictSeasonWood
		'
		Me.pictSeasonWood.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pictSeasonWood.Location = New System.Drawing.Point(224, 191)
		Me.pictSeasonWood.Name = "pictSeasonWood"
		Me.pictSeasonWood.Size = New System.Drawing.Size(182, 72)
		Me.pictSeasonWood.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.pictSeasonWood.TabIndex = 25
		Me.pictSeasonWood.TabStop = False
		'
		'pictMeasure
		'
		Me.pictMeasure.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pictMeasure.Location = New System.Drawing.Point(169, 108)
		Me.pictMeasure.Name = "pictMeasure"
		Me.pictMeasure.Size = New System.Drawing.Size(237, 72)
		Me.pictMeasure.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.pictMeasure.TabIndex = 24
		Me.pictMeasure.TabStop = False
		'
		'pictCalibrate
		'
		Me.pictCalibrate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pictCalibrate.Location = New System.Drawing.Point(221, 25)
		Me.pictCalibrate.Name = "pictCalibrate"
		Me.pictCalibrate.Size = New System.Drawing.Size(182, 72)
		Me.pictCalibrate.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.pictCalibrate.TabIndex = 23
		Me.pictCalibrate.TabStop = False
		'
		'rdWoodCurve
		'
		Me.rdWoodCurve.AutoSize = True
		Me.rdWoodCurve.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.rdWoodCurve.Location = New System.Drawing.Point(14, 291)
		Me.rdWoodCurve.Name = "rdWoodCurve"
		Me.rdWoodCurve.Size = New System.Drawing.Size(188, 30)
		Me.rdWoodCurve.TabIndex = 22
		Me.rdWoodCurve.Text = "Retrieve a curve printed in a" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "journal. (Curve data)"
		Me.rdWoodCurve.UseVisualStyleBackColor = True
		'
		'rdWoodSeason
		'
		Me.rdWoodSeason.AutoSize = True
		Me.rdWoodSeason.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.rdWoodSeason.Location = New System.Drawing.Point(14, 208)
		Me.rdWoodSeason.Name = "rdWoodSeason"
		Me.rdWoodSeason.Size = New System.Drawing.Size(193, 43)
		Me.rdWoodSeason.TabIndex = 21
		Me.rdWoodSeason.Text = "Measure Latewood and Early-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "wood. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Sorted dendro-Seasonwood)"
		Me.rdWoodSeason.UseVisualStyleBackColor = True
		'
		'rdWoodMeasure
		'
		Me.rdWoodMeasure.AutoSize = True
		Me.rdWoodMeasure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.rdWoodMeasure.Location = New System.Drawing.Point(14, 109)
		Me.rdWoodMeasure.Name = "rdWoodMeasure"
		Me.rdWoodMeasure.Size = New System.Drawing.Size(153, 69)
		Me.rdWoodMeasure.TabIndex = 20
		Me.rdWoodMeasure.Text = "Measure ring widths or" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "generate Blue data or " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "XRay density data." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Calibration for XRay" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ladder. (Sorted data)"
		Me.rdWoodMeasure.UseVisualStyleBackColor = True
		'
		'rdWoodCalibrate
		'
		Me.rdWoodCalibrate.AutoSize = True
		Me.rdWoodCalibrate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.rdWoodCalibrate.Location = New System.Drawing.Point(14, 39)
		Me.rdWoodCalibrate.Name = "rdWoodCalibrate"
		Me.rdWoodCalibrate.Size = New System.Drawing.Size(168, 43)
		Me.rdWoodCalibrate.TabIndex = 19
		Me.rdWoodCalibrate.Text = "Calibration for Blue." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Raw data. Normal is one" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "point per group)"
		Me.rdWoodCalibrate.UseVisualStyleBackColor = True
		'
		'txtDataStoreInfo
		'
		Me.txtDataStoreInfo.BackColor = System.Drawing.SystemColors.Info
		Me.txtDataStoreInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDataStoreInfo.Location = New System.Drawing.Point(449, 192)
		Me.txtDataStoreInfo.Multiline = True
		Me.txtDataStoreInfo.Name = "txtDataStoreInfo"
		Me.txtDataStoreInfo.ReadOnly = True
		Me.txtDataStoreInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtDataStoreInfo.Size = New System.Drawing.Size(343, 60)
		Me.txtDataStoreInfo.TabIndex = 21
		Me.txtDataStoreInfo.Text = "Raw data will be written to a file in the same order as it was recorded. Sorted d" & _
			"ata is written starting from one point, then taking the nearest point , then the" & _
			" point nearest to that etc."
		'
		'grpCurveInfo
		'
		Me.grpCurveInfo.Controls.Add(Me.TextBox4)
		Me.grpCurveInfo.Controls.Add(Me.TextBox1)
		Me.grpCurveInfo.Controls.Add(Me.Label4)
		Me.grpCurveInfo.Location = New System.Drawing.Point(449, 307)
		Me.grpCurveInfo.Name = "grpCurveInfo"
		Me.grpCurveInfo.Size = New System.Drawing.Size(357, 245)
		Me.grpCurveInfo.TabIndex = 23
		Me.grpCurveInfo.TabStop = False
		Me.grpCurveInfo.Text = "Curve data: How to define the vertical scale of the curve."
		'
		'TextBox4
		'
		Me.TextBox4.BackColor = System.Drawing.SystemColors.Info
		Me.TextBox4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextBox4.Location = New System.Drawing.Point(17, 104)
		Me.TextBox4.Multiline = True
		Me.TextBox4.Name = "TextBox4"
		Me.TextBox4.ReadOnly = True
		Me.TextBox4.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.TextBox4.Size = New System.Drawing.Size(326, 124)
		Me.TextBox4.TabIndex = 25
		Me.TextBox4.Text = resources.GetString("TextBox4.Text")
		'
		'TextBox1
		'
		Me.TextBox1.BackColor = System.Drawing.SystemColors.Info
		Me.TextBox1.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextBox1.Location = New System.Drawing.Point(17, 37)
		Me.TextBox1.Multiline = True
		Me.TextBox1.Name = "TextBox1"
		Me.TextBox1.ReadOnly = True
		Me.TextBox1.Size = New System.Drawing.Size(326, 56)
		Me.TextBox1.TabIndex = 24
		Me.TextBox1.Text = "SCALE 0.5 2.0 Log Min 0.35" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "SCALE 0 1.80 Prop" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "SCALE 0.2 1.8 Prop"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(14, 20)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(301, 14)
		Me.Label4.TabIndex = 23
		Me.Label4.Text = "Legal scaling labels for the scaling coordinate group are e.g.:"
		'
		'frmDPI
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(1243, 594)
		Me.Controls.Add(Me.grpCurveInfo)
		Me.Controls.Add(Me.txtDataStoreInfo)
		Me.Controls.Add(Me.grpDendroDataModes)
		Me.Controls.Add(Me.chkShowDendroModes)
		Me.Controls.Add(Me.TextBox2)
		Me.Controls.Add(Me.grpSelectResolution)
		Me.Controls.Add(Me.grpDataModes)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(2, 21)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmDPI"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Set DPI value and type of data"
		Me.grpDataModes.ResumeLayout(False)
		Me.grpDataModes.PerformLayout()
		Me.grpSelectResolution.ResumeLayout(False)
		Me.grpSelectResolution.PerformLayout()
		Me.grpDendroDataModes.ResumeLayout(False)
		Me.grpDendroDataModes.PerformLayout()
		CType(Me.pictCurve, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pictSeasonWood, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pictMeasure, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pictCalibrate, System.ComponentModel.ISupportInitialize).EndInit()
		Me.grpCurveInfo.ResumeLayout(False)
		Me.grpCurveInfo.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
	Friend WithEvents grpDataModes As System.Windows.Forms.GroupBox
	Public WithEvents rdOnePointPerGroup As System.Windows.Forms.RadioButton
	Public WithEvents rdDendroSeasonWood As System.Windows.Forms.RadioButton
	Public WithEvents rdDendroYearly As System.Windows.Forms.RadioButton
	Public WithEvents rdRaw As System.Windows.Forms.RadioButton
	Public WithEvents rdCurveData As System.Windows.Forms.RadioButton
	Friend WithEvents grpSelectResolution As System.Windows.Forms.GroupBox
	Friend WithEvents rdUseMilliMetres As System.Windows.Forms.RadioButton
	Friend WithEvents rdUsePixels As System.Windows.Forms.RadioButton
	Friend WithEvents txtPixelWidth As System.Windows.Forms.TextBox
	Public WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents txtDPI2 As System.Windows.Forms.TextBox
	Public WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents chkShowDendroModes As System.Windows.Forms.CheckBox
	Friend WithEvents grpDendroDataModes As System.Windows.Forms.GroupBox
	Friend WithEvents pictCurve As System.Windows.Forms.PictureBox
	Friend WithEvents pictSeasonWood As System.Windows.Forms.PictureBox
	Friend WithEvents pictMeasure As System.Windows.Forms.PictureBox
	Friend WithEvents pictCalibrate As System.Windows.Forms.PictureBox
	Friend WithEvents rdWoodCurve As System.Windows.Forms.RadioButton
	Friend WithEvents rdWoodSeason As System.Windows.Forms.RadioButton
	Friend WithEvents rdWoodMeasure As System.Windows.Forms.RadioButton
	Friend WithEvents rdWoodCalibrate As System.Windows.Forms.RadioButton
	Friend WithEvents txtDataStoreInfo As System.Windows.Forms.TextBox
	Friend WithEvents grpCurveInfo As System.Windows.Forms.GroupBox
	Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
