<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetupBlue
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnLateWoodDefault As System.Windows.Forms.Button
    Public WithEvents chkColorChannelFrameDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents chkEnableColorIntensityMeasurements As System.Windows.Forms.CheckBox
    Friend WithEvents grpSelectCICollector As System.Windows.Forms.GroupBox
    Friend WithEvents grpCIData As System.Windows.Forms.GroupBox
    Public WithEvents chkDarkSide As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtFrameWidthLimitingFactor As System.Windows.Forms.TextBox
    Friend WithEvents gbSelectColor As System.Windows.Forms.GroupBox
    Friend WithEvents rdGreen As System.Windows.Forms.RadioButton
    Friend WithEvents rdRed As System.Windows.Forms.RadioButton
    Friend WithEvents rdBlue As System.Windows.Forms.RadioButton
    Friend WithEvents txtRelMargin As System.Windows.Forms.TextBox
    Friend WithEvents lblRelMargin As System.Windows.Forms.Label
    Friend WithEvents txtBorderDistance As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDeepness As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFrameWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtUsePercent As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents chkAddToCoordFile As System.Windows.Forms.CheckBox
    Public WithEvents chkColorChannelShow As System.Windows.Forms.CheckBox
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents btnEarlyWoodDefault As System.Windows.Forms.Button
    Public WithEvents chkCICollectorEnable As System.Windows.Forms.CheckBox
    Public WithEvents btnCopyFrom As System.Windows.Forms.Button
    Friend WithEvents scrCICollectorCopyFrom As System.Windows.Forms.VScrollBar
    Friend WithEvents txtCICollectorCopyFrom As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdFullring As System.Windows.Forms.RadioButton
    Friend WithEvents rdEarlywood As System.Windows.Forms.RadioButton
    Friend WithEvents rdLatewood As System.Windows.Forms.RadioButton
    Public WithEvents chkEnableCalibration As System.Windows.Forms.CheckBox
    Public WithEvents chkUseFullSeasonwoodRing As System.Windows.Forms.CheckBox
    Friend WithEvents pictCISpectra As System.Windows.Forms.PictureBox
    Public WithEvents chkShowSpectra As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCalculate As System.Windows.Forms.Button
    Friend WithEvents rdGray As System.Windows.Forms.RadioButton
    Friend WithEvents grpFileSelect As System.Windows.Forms.GroupBox
    Public WithEvents chkWrite256Wid_ As System.Windows.Forms.CheckBox
    Friend WithEvents lblFileNameRealColor As System.Windows.Forms.Label
    Friend WithEvents txtdeltaCIFileExtension_ As System.Windows.Forms.TextBox
    Public WithEvents chkWriteDeltaCIvalues_ As System.Windows.Forms.CheckBox
    Friend WithEvents txtColorFileExtension_ As System.Windows.Forms.TextBox
    Friend WithEvents lblFileName256 As System.Windows.Forms.Label
    Public WithEvents chkWriteColorWid_ As System.Windows.Forms.CheckBox
    Friend WithEvents txt256WidthFileExtension_ As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblFileNameDelta As System.Windows.Forms.Label
    Friend WithEvents lblDeltaCICounterpart As System.Windows.Forms.Label
    Friend WithEvents scrDeltaCICounterpart_ As System.Windows.Forms.VScrollBar
    Friend WithEvents txtDeltaCICounterpart_ As System.Windows.Forms.TextBox
    Public WithEvents btnUpdateFileNames As System.Windows.Forms.Button
    Friend WithEvents lblWarnForCalibration As System.Windows.Forms.Label
    Friend WithEvents gbAreaOrPathMeasurements As System.Windows.Forms.GroupBox
    Friend WithEvents rdSelectAlongPath As System.Windows.Forms.RadioButton
    Friend WithEvents rdSelectArea As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents grpColorSpace As System.Windows.Forms.GroupBox
    Friend WithEvents btnGammaDefault As System.Windows.Forms.Button
    Public WithEvents chkImageInRawDarkFormat As System.Windows.Forms.CheckBox
    Public WithEvents chkOutputNormal_sRGB As System.Windows.Forms.CheckBox
    Public WithEvents chkUseLinearRGBforArithmethics As System.Windows.Forms.CheckBox
    Public WithEvents chkCardIsD50 As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetupBlue))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkColorChannelFrameDisplay = New System.Windows.Forms.CheckBox
        Me.chkEnableColorIntensityMeasurements = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtFrameWidthLimitingFactor = New System.Windows.Forms.TextBox
        Me.btnCopyFrom = New System.Windows.Forms.Button
        Me.grpSelectCICollector = New System.Windows.Forms.GroupBox
        Me.chkDarkSide = New System.Windows.Forms.CheckBox
        Me.chkUseFullSeasonwoodRing = New System.Windows.Forms.CheckBox
        Me.chkShowSpectra = New System.Windows.Forms.CheckBox
        Me.rdGray = New System.Windows.Forms.RadioButton
        Me.chkWrite256Wid_ = New System.Windows.Forms.CheckBox
        Me.txt256WidthFileExtension_ = New System.Windows.Forms.TextBox
        Me.chkWriteColorWid_ = New System.Windows.Forms.CheckBox
        Me.txtColorFileExtension_ = New System.Windows.Forms.TextBox
        Me.txtdeltaCIFileExtension_ = New System.Windows.Forms.TextBox
        Me.lblDeltaCICounterpart = New System.Windows.Forms.Label
        Me.chkImageInRawDarkFormat = New System.Windows.Forms.CheckBox
        Me.chkOutputNormal_sRGB = New System.Windows.Forms.CheckBox
        Me.chkUseLinearRGBforArithmethics = New System.Windows.Forms.CheckBox
        Me.chkCardIsD50 = New System.Windows.Forms.CheckBox
        Me.chkEnableCalibration = New System.Windows.Forms.CheckBox
        Me.btnLateWoodDefault = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.grpCIData = New System.Windows.Forms.GroupBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.txtUsePercent = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.gbAreaOrPathMeasurements = New System.Windows.Forms.GroupBox
        Me.rdSelectAlongPath = New System.Windows.Forms.RadioButton
        Me.rdSelectArea = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdFullring = New System.Windows.Forms.RadioButton
        Me.rdEarlywood = New System.Windows.Forms.RadioButton
        Me.rdLatewood = New System.Windows.Forms.RadioButton
        Me.gbSelectColor = New System.Windows.Forms.GroupBox
        Me.rdGreen = New System.Windows.Forms.RadioButton
        Me.rdRed = New System.Windows.Forms.RadioButton
        Me.rdBlue = New System.Windows.Forms.RadioButton
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.txtFrameWidth = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDeepness = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtBorderDistance = New System.Windows.Forms.TextBox
        Me.lblRelMargin = New System.Windows.Forms.Label
        Me.txtRelMargin = New System.Windows.Forms.TextBox
        Me.txtComment = New System.Windows.Forms.TextBox
        Me.grpFileSelect = New System.Windows.Forms.GroupBox
        Me.lblWarnForCalibration = New System.Windows.Forms.Label
        Me.btnUpdateFileNames = New System.Windows.Forms.Button
        Me.lblFileNameDelta = New System.Windows.Forms.Label
        Me.scrDeltaCICounterpart_ = New System.Windows.Forms.VScrollBar
        Me.txtDeltaCICounterpart_ = New System.Windows.Forms.TextBox
        Me.lblFileNameRealColor = New System.Windows.Forms.Label
        Me.chkWriteDeltaCIvalues_ = New System.Windows.Forms.CheckBox
        Me.lblFileName256 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkColorChannelShow = New System.Windows.Forms.CheckBox
        Me.chkAddToCoordFile = New System.Windows.Forms.CheckBox
        Me.btnEarlyWoodDefault = New System.Windows.Forms.Button
        Me.chkCICollectorEnable = New System.Windows.Forms.CheckBox
        Me.scrCICollectorCopyFrom = New System.Windows.Forms.VScrollBar
        Me.txtCICollectorCopyFrom = New System.Windows.Forms.TextBox
        Me.cmdCalculate = New System.Windows.Forms.Button
        Me.pictCISpectra = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.grpColorSpace = New System.Windows.Forms.GroupBox
        Me.btnGammaDefault = New System.Windows.Forms.Button
        Me.grpCIData.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.gbAreaOrPathMeasurements.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbSelectColor.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.grpFileSelect.SuspendLayout()
        CType(Me.pictCISpectra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpColorSpace.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(566, 630)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(57, 25)
        Me.btnCancel.TabIndex = 23
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(494, 630)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(57, 25)
        Me.btnOK.TabIndex = 22
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'chkColorChannelFrameDisplay
        '
        Me.chkColorChannelFrameDisplay.AutoSize = True
        Me.chkColorChannelFrameDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.chkColorChannelFrameDisplay.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkColorChannelFrameDisplay.Enabled = False
        Me.chkColorChannelFrameDisplay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkColorChannelFrameDisplay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkColorChannelFrameDisplay.Location = New System.Drawing.Point(12, 45)
        Me.chkColorChannelFrameDisplay.Name = "chkColorChannelFrameDisplay"
        Me.chkColorChannelFrameDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkColorChannelFrameDisplay.Size = New System.Drawing.Size(241, 18)
        Me.chkColorChannelFrameDisplay.TabIndex = 20
        Me.chkColorChannelFrameDisplay.Text = "Show where data is picked to create CI data"
        Me.ToolTip1.SetToolTip(Me.chkColorChannelFrameDisplay, "Show ""pickup-rectangles"" as in picture below")
        Me.chkColorChannelFrameDisplay.UseVisualStyleBackColor = False
        '
        'chkEnableColorIntensityMeasurements
        '
        Me.chkEnableColorIntensityMeasurements.AutoSize = True
        Me.chkEnableColorIntensityMeasurements.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnableColorIntensityMeasurements.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableColorIntensityMeasurements.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableColorIntensityMeasurements.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableColorIntensityMeasurements.Location = New System.Drawing.Point(12, 6)
        Me.chkEnableColorIntensityMeasurements.Name = "chkEnableColorIntensityMeasurements"
        Me.chkEnableColorIntensityMeasurements.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableColorIntensityMeasurements.Size = New System.Drawing.Size(255, 18)
        Me.chkEnableColorIntensityMeasurements.TabIndex = 66
        Me.chkEnableColorIntensityMeasurements.Text = "Enable color intensity (CI) measurements"
        Me.ToolTip1.SetToolTip(Me.chkEnableColorIntensityMeasurements, resources.GetString("chkEnableColorIntensityMeasurements.ToolTip"))
        Me.chkEnableColorIntensityMeasurements.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(53, 42)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(182, 26)
        Me.Label7.TabIndex = 87
        Me.Label7.Text = "Frame width limiting factor (wLimFact)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "as a number of current ring widths."
        Me.ToolTip1.SetToolTip(Me.Label7, "For very narrow rings the frame width should not be" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "be as wide as f" & _
                "or normally wide rings.")
        '
        'txtFrameWidthLimitingFactor
        '
        Me.txtFrameWidthLimitingFactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrameWidthLimitingFactor.Location = New System.Drawing.Point(9, 45)
        Me.txtFrameWidthLimitingFactor.Name = "txtFrameWidthLimitingFactor"
        Me.txtFrameWidthLimitingFactor.Size = New System.Drawing.Size(40, 20)
        Me.txtFrameWidthLimitingFactor.TabIndex = 71
        Me.txtFrameWidthLimitingFactor.Text = "8"
        Me.txtFrameWidthLimitingFactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtFrameWidthLimitingFactor, "For very narrow rings the frame width should not be" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "be as wide as f" & _
                "or normally wide rings." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'btnCopyFrom
        '
        Me.btnCopyFrom.BackColor = System.Drawing.SystemColors.Control
        Me.btnCopyFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCopyFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCopyFrom.Location = New System.Drawing.Point(281, 631)
        Me.btnCopyFrom.Name = "btnCopyFrom"
        Me.btnCopyFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCopyFrom.Size = New System.Drawing.Size(72, 22)
        Me.btnCopyFrom.TabIndex = 73
        Me.btnCopyFrom.Text = "Copy from"
        Me.ToolTip1.SetToolTip(Me.btnCopyFrom, "Copy from another CI collector to your current collector")
        Me.btnCopyFrom.UseVisualStyleBackColor = False
        '
        'grpSelectCICollector
        '
        Me.grpSelectCICollector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSelectCICollector.Location = New System.Drawing.Point(12, 70)
        Me.grpSelectCICollector.Name = "grpSelectCICollector"
        Me.grpSelectCICollector.Size = New System.Drawing.Size(341, 35)
        Me.grpSelectCICollector.TabIndex = 69
        Me.grpSelectCICollector.TabStop = False
        Me.grpSelectCICollector.Text = "Select CI collector"
        Me.ToolTip1.SetToolTip(Me.grpSelectCICollector, "Each enabled CI collector specifies its own way of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "how " & _
                "to calculate CI data.")
        '
        'chkDarkSide
        '
        Me.chkDarkSide.AutoSize = True
        Me.chkDarkSide.BackColor = System.Drawing.SystemColors.Control
        Me.chkDarkSide.Checked = True
        Me.chkDarkSide.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDarkSide.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDarkSide.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDarkSide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDarkSide.Location = New System.Drawing.Point(11, 230)
        Me.chkDarkSide.Name = "chkDarkSide"
        Me.chkDarkSide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDarkSide.Size = New System.Drawing.Size(271, 17)
        Me.chkDarkSide.TabIndex = 92
        Me.chkDarkSide.Text = "Create color data from dark side (else from light side)"
        Me.ToolTip1.SetToolTip(Me.chkDarkSide, "Select the color data (the pixels building up the percent to use) from the dark s" & _
                "ide" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of the ""value-range"" of color. Unchecked implies se" & _
                "lecting the color from the light" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "side of the ""value-range"".")
        Me.chkDarkSide.UseVisualStyleBackColor = False
        '
        'chkUseFullSeasonwoodRing
        '
        Me.chkUseFullSeasonwoodRing.AutoSize = True
        Me.chkUseFullSeasonwoodRing.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseFullSeasonwoodRing.Checked = True
        Me.chkUseFullSeasonwoodRing.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseFullSeasonwoodRing.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseFullSeasonwoodRing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseFullSeasonwoodRing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseFullSeasonwoodRing.Location = New System.Drawing.Point(11, 253)
        Me.chkUseFullSeasonwoodRing.Name = "chkUseFullSeasonwoodRing"
        Me.chkUseFullSeasonwoodRing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseFullSeasonwoodRing.Size = New System.Drawing.Size(152, 17)
        Me.chkUseFullSeasonwoodRing.TabIndex = 105
        Me.chkUseFullSeasonwoodRing.Text = "Use Full Season wood ring"
        Me.ToolTip1.SetToolTip(Me.chkUseFullSeasonwoodRing, resources.GetString("chkUseFullSeasonwoodRing.ToolTip"))
        Me.chkUseFullSeasonwoodRing.UseVisualStyleBackColor = False
        '
        'chkShowSpectra
        '
        Me.chkShowSpectra.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowSpectra.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowSpectra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowSpectra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowSpectra.Location = New System.Drawing.Point(636, 574)
        Me.chkShowSpectra.Name = "chkShowSpectra"
        Me.chkShowSpectra.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowSpectra.Size = New System.Drawing.Size(123, 41)
        Me.chkShowSpectra.TabIndex = 99
        Me.chkShowSpectra.Text = "Show CI spectra for all rings"
        Me.ToolTip1.SetToolTip(Me.chkShowSpectra, "Will show the resulting CI spectra for your" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "current sample based on these" & _
                " CI settings.")
        Me.chkShowSpectra.UseVisualStyleBackColor = False
        '
        'rdGray
        '
        Me.rdGray.AutoSize = True
        Me.rdGray.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdGray.Location = New System.Drawing.Point(169, 13)
        Me.rdGray.Name = "rdGray"
        Me.rdGray.Size = New System.Drawing.Size(47, 17)
        Me.rdGray.TabIndex = 61
        Me.rdGray.Tag = "K (Gray)"
        Me.rdGray.Text = "Gray"
        Me.ToolTip1.SetToolTip(Me.rdGray, "RGB Mean = (R+G+B)/3")
        Me.rdGray.UseVisualStyleBackColor = True
        '
        'chkWrite256Wid_
        '
        Me.chkWrite256Wid_.AutoSize = True
        Me.chkWrite256Wid_.BackColor = System.Drawing.SystemColors.Control
        Me.chkWrite256Wid_.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWrite256Wid_.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWrite256Wid_.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWrite256Wid_.Location = New System.Drawing.Point(6, 31)
        Me.chkWrite256Wid_.Name = "chkWrite256Wid_"
        Me.chkWrite256Wid_.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWrite256Wid_.Size = New System.Drawing.Size(194, 17)
        Me.chkWrite256Wid_.TabIndex = 78
        Me.chkWrite256Wid_.Text = "Data calculated as 2.56 - color/100"
        Me.ToolTip1.SetToolTip(Me.chkWrite256Wid_, "This data may correlate to ring width data.")
        Me.chkWrite256Wid_.UseVisualStyleBackColor = False
        '
        'txt256WidthFileExtension_
        '
        Me.txt256WidthFileExtension_.CausesValidation = False
        Me.txt256WidthFileExtension_.Enabled = False
        Me.txt256WidthFileExtension_.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt256WidthFileExtension_.Location = New System.Drawing.Point(207, 26)
        Me.txt256WidthFileExtension_.Name = "txt256WidthFileExtension_"
        Me.txt256WidthFileExtension_.Size = New System.Drawing.Size(129, 20)
        Me.txt256WidthFileExtension_.TabIndex = 90
        Me.txt256WidthFileExtension_.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txt256WidthFileExtension_, "A file with calibrated data automatically gets its name ended with ""_CB""")
        '
        'chkWriteColorWid_
        '
        Me.chkWriteColorWid_.AutoSize = True
        Me.chkWriteColorWid_.BackColor = System.Drawing.SystemColors.Control
        Me.chkWriteColorWid_.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWriteColorWid_.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWriteColorWid_.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWriteColorWid_.Location = New System.Drawing.Point(6, 70)
        Me.chkWriteColorWid_.Name = "chkWriteColorWid_"
        Me.chkWriteColorWid_.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWriteColorWid_.Size = New System.Drawing.Size(189, 17)
        Me.chkWriteColorWid_.TabIndex = 91
        Me.chkWriteColorWid_.Text = "Write real color values in a .wid file"
        Me.ToolTip1.SetToolTip(Me.chkWriteColorWid_, "This data has a negative correlation towards ring width data.")
        Me.chkWriteColorWid_.UseVisualStyleBackColor = False
        '
        'txtColorFileExtension_
        '
        Me.txtColorFileExtension_.CausesValidation = False
        Me.txtColorFileExtension_.Enabled = False
        Me.txtColorFileExtension_.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColorFileExtension_.Location = New System.Drawing.Point(206, 67)
        Me.txtColorFileExtension_.Name = "txtColorFileExtension_"
        Me.txtColorFileExtension_.Size = New System.Drawing.Size(129, 20)
        Me.txtColorFileExtension_.TabIndex = 93
        Me.txtColorFileExtension_.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtColorFileExtension_, "A file with calibrated data automatically gets its name ended with ""_CB""")
        '
        'txtdeltaCIFileExtension_
        '
        Me.txtdeltaCIFileExtension_.CausesValidation = False
        Me.txtdeltaCIFileExtension_.Enabled = False
        Me.txtdeltaCIFileExtension_.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdeltaCIFileExtension_.Location = New System.Drawing.Point(206, 110)
        Me.txtdeltaCIFileExtension_.Name = "txtdeltaCIFileExtension_"
        Me.txtdeltaCIFileExtension_.Size = New System.Drawing.Size(129, 20)
        Me.txtdeltaCIFileExtension_.TabIndex = 97
        Me.txtdeltaCIFileExtension_.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtdeltaCIFileExtension_, "A file with calibrated data automatically gets its name ended with ""_CB""")
        '
        'lblDeltaCICounterpart
        '
        Me.lblDeltaCICounterpart.AutoSize = True
        Me.lblDeltaCICounterpart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeltaCICounterpart.Location = New System.Drawing.Point(26, 143)
        Me.lblDeltaCICounterpart.Name = "lblDeltaCICounterpart"
        Me.lblDeltaCICounterpart.Size = New System.Drawing.Size(100, 13)
        Me.lblDeltaCICounterpart.TabIndex = 105
        Me.lblDeltaCICounterpart.Text = "DeltaCICounterpart:"
        Me.ToolTip1.SetToolTip(Me.lblDeltaCICounterpart, "This data correlates to ring width data!")
        '
        'chkImageInRawDarkFormat
        '
        Me.chkImageInRawDarkFormat.AutoSize = True
        Me.chkImageInRawDarkFormat.BackColor = System.Drawing.SystemColors.Control
        Me.chkImageInRawDarkFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkImageInRawDarkFormat.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImageInRawDarkFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImageInRawDarkFormat.Location = New System.Drawing.Point(9, 14)
        Me.chkImageInRawDarkFormat.Name = "chkImageInRawDarkFormat"
        Me.chkImageInRawDarkFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkImageInRawDarkFormat.Size = New System.Drawing.Size(75, 18)
        Me.chkImageInRawDarkFormat.TabIndex = 132
        Me.chkImageInRawDarkFormat.Text = "Raw input"
        Me.ToolTip1.SetToolTip(Me.chkImageInRawDarkFormat, "Image in raw dark format (linear RGB)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "When your i" & _
                "mage is in raw format and" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "looks dark without much co" & _
                "ntrast.")
        Me.chkImageInRawDarkFormat.UseVisualStyleBackColor = False
        '
        'chkOutputNormal_sRGB
        '
        Me.chkOutputNormal_sRGB.AutoSize = True
        Me.chkOutputNormal_sRGB.BackColor = System.Drawing.SystemColors.Control
        Me.chkOutputNormal_sRGB.Checked = True
        Me.chkOutputNormal_sRGB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOutputNormal_sRGB.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOutputNormal_sRGB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOutputNormal_sRGB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOutputNormal_sRGB.Location = New System.Drawing.Point(9, 54)
        Me.chkOutputNormal_sRGB.Name = "chkOutputNormal_sRGB"
        Me.chkOutputNormal_sRGB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOutputNormal_sRGB.Size = New System.Drawing.Size(89, 18)
        Me.chkOutputNormal_sRGB.TabIndex = 131
        Me.chkOutputNormal_sRGB.Text = "sRGB Output"
        Me.ToolTip1.SetToolTip(Me.chkOutputNormal_sRGB, "Output data in normal sRGB space" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Output color values will be re" & _
                "presented as" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "normal sRGB, i.e. ""gamma encoded"".")
        Me.chkOutputNormal_sRGB.UseVisualStyleBackColor = False
        '
        'chkUseLinearRGBforArithmethics
        '
        Me.chkUseLinearRGBforArithmethics.AutoSize = True
        Me.chkUseLinearRGBforArithmethics.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseLinearRGBforArithmethics.Checked = True
        Me.chkUseLinearRGBforArithmethics.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseLinearRGBforArithmethics.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseLinearRGBforArithmethics.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseLinearRGBforArithmethics.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseLinearRGBforArithmethics.Location = New System.Drawing.Point(9, 34)
        Me.chkUseLinearRGBforArithmethics.Name = "chkUseLinearRGBforArithmethics"
        Me.chkUseLinearRGBforArithmethics.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseLinearRGBforArithmethics.Size = New System.Drawing.Size(114, 18)
        Me.chkUseLinearRGBforArithmethics.TabIndex = 130
        Me.chkUseLinearRGBforArithmethics.Text = "Math in linear RGB"
        Me.ToolTip1.SetToolTip(Me.chkUseLinearRGBforArithmethics, "Convert to linear RGB space before doing arithmetics" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The gamma encoding of color" & _
                "s will be removed before" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "furth" & _
                "er processing.")
        Me.chkUseLinearRGBforArithmethics.UseVisualStyleBackColor = False
        '
        'chkCardIsD50
        '
        Me.chkCardIsD50.AutoSize = True
        Me.chkCardIsD50.BackColor = System.Drawing.SystemColors.Control
        Me.chkCardIsD50.Checked = True
        Me.chkCardIsD50.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCardIsD50.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCardIsD50.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCardIsD50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCardIsD50.Location = New System.Drawing.Point(138, 26)
        Me.chkCardIsD50.Name = "chkCardIsD50"
        Me.chkCardIsD50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCardIsD50.Size = New System.Drawing.Size(115, 18)
        Me.chkCardIsD50.TabIndex = 134
        Me.chkCardIsD50.Text = "Target card is D50"
        Me.ToolTip1.SetToolTip(Me.chkCardIsD50, "Output data in normal sRGB space" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Output color values will be re" & _
                "presented as" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "normal sRGB, i.e. ""gamma encoded"".")
        Me.chkCardIsD50.UseVisualStyleBackColor = False
        '
        'chkEnableCalibration
        '
        Me.chkEnableCalibration.AutoSize = True
        Me.chkEnableCalibration.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnableCalibration.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableCalibration.Enabled = False
        Me.chkEnableCalibration.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableCalibration.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableCalibration.Location = New System.Drawing.Point(12, 26)
        Me.chkEnableCalibration.Name = "chkEnableCalibration"
        Me.chkEnableCalibration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableCalibration.Size = New System.Drawing.Size(122, 18)
        Me.chkEnableCalibration.TabIndex = 95
        Me.chkEnableCalibration.Text = "Enable calibration"
        Me.chkEnableCalibration.UseVisualStyleBackColor = False
        '
        'btnLateWoodDefault
        '
        Me.btnLateWoodDefault.BackColor = System.Drawing.SystemColors.Control
        Me.btnLateWoodDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLateWoodDefault.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLateWoodDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLateWoodDefault.Location = New System.Drawing.Point(12, 631)
        Me.btnLateWoodDefault.Name = "btnLateWoodDefault"
        Me.btnLateWoodDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLateWoodDefault.Size = New System.Drawing.Size(123, 25)
        Me.btnLateWoodDefault.TabIndex = 21
        Me.btnLateWoodDefault.Text = "Set Latewood default"
        Me.btnLateWoodDefault.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(636, 236)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(608, 95)
        Me.TextBox1.TabIndex = 48
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'grpCIData
        '
        Me.grpCIData.Controls.Add(Me.GroupBox6)
        Me.grpCIData.Controls.Add(Me.GroupBox5)
        Me.grpCIData.Controls.Add(Me.txtComment)
        Me.grpCIData.Controls.Add(Me.grpFileSelect)
        Me.grpCIData.Controls.Add(Me.Label11)
        Me.grpCIData.Controls.Add(Me.chkColorChannelShow)
        Me.grpCIData.Controls.Add(Me.chkAddToCoordFile)
        Me.grpCIData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCIData.Location = New System.Drawing.Point(12, 128)
        Me.grpCIData.Name = "grpCIData"
        Me.grpCIData.Size = New System.Drawing.Size(611, 487)
        Me.grpCIData.TabIndex = 70
        Me.grpCIData.TabStop = False
        Me.grpCIData.Text = "CI collector 1"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtUsePercent)
        Me.GroupBox6.Controls.Add(Me.Label1)
        Me.GroupBox6.Controls.Add(Me.gbAreaOrPathMeasurements)
        Me.GroupBox6.Controls.Add(Me.GroupBox1)
        Me.GroupBox6.Controls.Add(Me.chkUseFullSeasonwoodRing)
        Me.GroupBox6.Controls.Add(Me.chkDarkSide)
        Me.GroupBox6.Controls.Add(Me.gbSelectColor)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(319, 15)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(285, 278)
        Me.GroupBox6.TabIndex = 107
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Data creation"
        '
        'txtUsePercent
        '
        Me.txtUsePercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsePercent.Location = New System.Drawing.Point(11, 202)
        Me.txtUsePercent.Name = "txtUsePercent"
        Me.txtUsePercent.Size = New System.Drawing.Size(40, 20)
        Me.txtUsePercent.TabIndex = 74
        Me.txtUsePercent.Text = "30"
        Me.txtUsePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(55, 201)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(202, 26)
        Me.Label1.TabIndex = 80
        Me.Label1.Text = "Select a percent of the dark or light wood" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to use for color data"
        '
        'gbAreaOrPathMeasurements
        '
        Me.gbAreaOrPathMeasurements.Controls.Add(Me.rdSelectAlongPath)
        Me.gbAreaOrPathMeasurements.Controls.Add(Me.rdSelectArea)
        Me.gbAreaOrPathMeasurements.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbAreaOrPathMeasurements.Location = New System.Drawing.Point(11, 101)
        Me.gbAreaOrPathMeasurements.Name = "gbAreaOrPathMeasurements"
        Me.gbAreaOrPathMeasurements.Size = New System.Drawing.Size(261, 90)
        Me.gbAreaOrPathMeasurements.TabIndex = 103
        Me.gbAreaOrPathMeasurements.TabStop = False
        Me.gbAreaOrPathMeasurements.Text = "Select data by ..."
        '
        'rdSelectAlongPath
        '
        Me.rdSelectAlongPath.Location = New System.Drawing.Point(11, 37)
        Me.rdSelectAlongPath.Name = "rdSelectAlongPath"
        Me.rdSelectAlongPath.Size = New System.Drawing.Size(246, 50)
        Me.rdSelectAlongPath.TabIndex = 1
        Me.rdSelectAlongPath.Text = """Mean of slices"", i.e. select data from mean of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "slices centered  aroun" & _
            "d the darkest or lightest" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "point along a path across the fr" & _
            "ame. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Ignores seasonwood points.)"
        Me.rdSelectAlongPath.UseVisualStyleBackColor = True
        '
        'rdSelectArea
        '
        Me.rdSelectArea.AutoSize = True
        Me.rdSelectArea.Checked = True
        Me.rdSelectArea.Location = New System.Drawing.Point(11, 16)
        Me.rdSelectArea.Name = "rdSelectArea"
        Me.rdSelectArea.Size = New System.Drawing.Size(135, 17)
        Me.rdSelectArea.TabIndex = 0
        Me.rdSelectArea.TabStop = True
        Me.rdSelectArea.Text = """Mean of sorted pixels"""
        Me.rdSelectArea.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdFullring)
        Me.GroupBox1.Controls.Add(Me.rdEarlywood)
        Me.GroupBox1.Controls.Add(Me.rdLatewood)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 60)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(261, 37)
        Me.GroupBox1.TabIndex = 76
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Woodtype for data creation"
        '
        'rdFullring
        '
        Me.rdFullring.AutoSize = True
        Me.rdFullring.Location = New System.Drawing.Point(165, 13)
        Me.rdFullring.Name = "rdFullring"
        Me.rdFullring.Size = New System.Drawing.Size(61, 17)
        Me.rdFullring.TabIndex = 2
        Me.rdFullring.Text = "Full ring"
        Me.rdFullring.UseVisualStyleBackColor = True
        '
        'rdEarlywood
        '
        Me.rdEarlywood.AutoSize = True
        Me.rdEarlywood.Location = New System.Drawing.Point(89, 13)
        Me.rdEarlywood.Name = "rdEarlywood"
        Me.rdEarlywood.Size = New System.Drawing.Size(74, 17)
        Me.rdEarlywood.TabIndex = 1
        Me.rdEarlywood.Text = "Earlywood"
        Me.rdEarlywood.UseVisualStyleBackColor = True
        '
        'rdLatewood
        '
        Me.rdLatewood.AutoSize = True
        Me.rdLatewood.Checked = True
        Me.rdLatewood.Location = New System.Drawing.Point(11, 13)
        Me.rdLatewood.Name = "rdLatewood"
        Me.rdLatewood.Size = New System.Drawing.Size(72, 17)
        Me.rdLatewood.TabIndex = 0
        Me.rdLatewood.TabStop = True
        Me.rdLatewood.Text = "Latewood"
        Me.rdLatewood.UseVisualStyleBackColor = True
        '
        'gbSelectColor
        '
        Me.gbSelectColor.Controls.Add(Me.rdGray)
        Me.gbSelectColor.Controls.Add(Me.rdGreen)
        Me.gbSelectColor.Controls.Add(Me.rdRed)
        Me.gbSelectColor.Controls.Add(Me.rdBlue)
        Me.gbSelectColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSelectColor.Location = New System.Drawing.Point(11, 17)
        Me.gbSelectColor.Name = "gbSelectColor"
        Me.gbSelectColor.Size = New System.Drawing.Size(261, 38)
        Me.gbSelectColor.TabIndex = 86
        Me.gbSelectColor.TabStop = False
        Me.gbSelectColor.Text = "Color channel"
        '
        'rdGreen
        '
        Me.rdGreen.AutoSize = True
        Me.rdGreen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdGreen.Location = New System.Drawing.Point(57, 13)
        Me.rdGreen.Name = "rdGreen"
        Me.rdGreen.Size = New System.Drawing.Size(54, 17)
        Me.rdGreen.TabIndex = 59
        Me.rdGreen.Tag = "Green"
        Me.rdGreen.Text = "Green"
        Me.rdGreen.UseVisualStyleBackColor = True
        '
        'rdRed
        '
        Me.rdRed.AutoSize = True
        Me.rdRed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdRed.Location = New System.Drawing.Point(6, 13)
        Me.rdRed.Name = "rdRed"
        Me.rdRed.Size = New System.Drawing.Size(45, 17)
        Me.rdRed.TabIndex = 58
        Me.rdRed.Tag = "Red"
        Me.rdRed.Text = "Red"
        Me.rdRed.UseVisualStyleBackColor = True
        '
        'rdBlue
        '
        Me.rdBlue.AutoSize = True
        Me.rdBlue.Checked = True
        Me.rdBlue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdBlue.Location = New System.Drawing.Point(117, 13)
        Me.rdBlue.Name = "rdBlue"
        Me.rdBlue.Size = New System.Drawing.Size(46, 17)
        Me.rdBlue.TabIndex = 57
        Me.rdBlue.TabStop = True
        Me.rdBlue.Tag = "Blue"
        Me.rdBlue.Text = "Blue"
        Me.rdBlue.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtFrameWidth)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.txtDeepness)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.txtBorderDistance)
        Me.GroupBox5.Controls.Add(Me.lblRelMargin)
        Me.GroupBox5.Controls.Add(Me.txtRelMargin)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.txtFrameWidthLimitingFactor)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(11, 45)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(300, 205)
        Me.GroupBox5.TabIndex = 106
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Frame specifications"
        '
        'txtFrameWidth
        '
        Me.txtFrameWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrameWidth.Location = New System.Drawing.Point(9, 19)
        Me.txtFrameWidth.Name = "txtFrameWidth"
        Me.txtFrameWidth.Size = New System.Drawing.Size(40, 20)
        Me.txtFrameWidth.TabIndex = 70
        Me.txtFrameWidth.Text = "60"
        Me.txtFrameWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(53, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(234, 13)
        Me.Label2.TabIndex = 81
        Me.Label2.Text = "Frame width (w) in pixels along the latewood ring"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(52, 121)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(242, 27)
        Me.Label4.TabIndex = 82
        Me.Label4.Text = "Maximum frame deepness (d) in pixels across the latewood ring"
        '
        'txtDeepness
        '
        Me.txtDeepness.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeepness.Location = New System.Drawing.Point(8, 123)
        Me.txtDeepness.Name = "txtDeepness"
        Me.txtDeepness.Size = New System.Drawing.Size(40, 20)
        Me.txtDeepness.TabIndex = 73
        Me.txtDeepness.Text = "15"
        Me.txtDeepness.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(53, 76)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(210, 39)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "Position the frame (f)  pixels in front of the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "latewood border point. " & _
            "Can be set negative" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "when using earlywood."
        '
        'txtBorderDistance
        '
        Me.txtBorderDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBorderDistance.Location = New System.Drawing.Point(9, 83)
        Me.txtBorderDistance.Name = "txtBorderDistance"
        Me.txtBorderDistance.Size = New System.Drawing.Size(40, 20)
        Me.txtBorderDistance.TabIndex = 72
        Me.txtBorderDistance.Text = "5"
        Me.txtBorderDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblRelMargin
        '
        Me.lblRelMargin.AutoSize = True
        Me.lblRelMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRelMargin.Location = New System.Drawing.Point(52, 155)
        Me.lblRelMargin.Name = "lblRelMargin"
        Me.lblRelMargin.Size = New System.Drawing.Size(183, 13)
        Me.lblRelMargin.TabIndex = 85
        Me.lblRelMargin.Text = "Relative margin (k) to next ring border"
        '
        'txtRelMargin
        '
        Me.txtRelMargin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRelMargin.Location = New System.Drawing.Point(8, 152)
        Me.txtRelMargin.Name = "txtRelMargin"
        Me.txtRelMargin.Size = New System.Drawing.Size(40, 20)
        Me.txtRelMargin.TabIndex = 75
        Me.txtRelMargin.Text = "0.2"
        Me.txtRelMargin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtComment
        '
        Me.txtComment.CausesValidation = False
        Me.txtComment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComment.Location = New System.Drawing.Point(65, 15)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(245, 20)
        Me.txtComment.TabIndex = 101
        '
        'grpFileSelect
        '
        Me.grpFileSelect.Controls.Add(Me.lblWarnForCalibration)
        Me.grpFileSelect.Controls.Add(Me.btnUpdateFileNames)
        Me.grpFileSelect.Controls.Add(Me.lblFileNameDelta)
        Me.grpFileSelect.Controls.Add(Me.lblDeltaCICounterpart)
        Me.grpFileSelect.Controls.Add(Me.scrDeltaCICounterpart_)
        Me.grpFileSelect.Controls.Add(Me.txtDeltaCICounterpart_)
        Me.grpFileSelect.Controls.Add(Me.lblFileNameRealColor)
        Me.grpFileSelect.Controls.Add(Me.txtdeltaCIFileExtension_)
        Me.grpFileSelect.Controls.Add(Me.chkWriteDeltaCIvalues_)
        Me.grpFileSelect.Controls.Add(Me.txtColorFileExtension_)
        Me.grpFileSelect.Controls.Add(Me.lblFileName256)
        Me.grpFileSelect.Controls.Add(Me.chkWriteColorWid_)
        Me.grpFileSelect.Controls.Add(Me.txt256WidthFileExtension_)
        Me.grpFileSelect.Controls.Add(Me.Label10)
        Me.grpFileSelect.Controls.Add(Me.chkWrite256Wid_)
        Me.grpFileSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFileSelect.Location = New System.Drawing.Point(11, 294)
        Me.grpFileSelect.Name = "grpFileSelect"
        Me.grpFileSelect.Size = New System.Drawing.Size(351, 182)
        Me.grpFileSelect.TabIndex = 101
        Me.grpFileSelect.TabStop = False
        Me.grpFileSelect.Text = "Select .wid CI color output files"
        '
        'lblWarnForCalibration
        '
        Me.lblWarnForCalibration.AutoSize = True
        Me.lblWarnForCalibration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarnForCalibration.Location = New System.Drawing.Point(42, 15)
        Me.lblWarnForCalibration.Name = "lblWarnForCalibration"
        Me.lblWarnForCalibration.Size = New System.Drawing.Size(109, 13)
        Me.lblWarnForCalibration.TabIndex = 110
        Me.lblWarnForCalibration.Text = "Calibrated values!"
        '
        'btnUpdateFileNames
        '
        Me.btnUpdateFileNames.BackColor = System.Drawing.SystemColors.Control
        Me.btnUpdateFileNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnUpdateFileNames.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdateFileNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnUpdateFileNames.Location = New System.Drawing.Point(208, 138)
        Me.btnUpdateFileNames.Name = "btnUpdateFileNames"
        Me.btnUpdateFileNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnUpdateFileNames.Size = New System.Drawing.Size(128, 23)
        Me.btnUpdateFileNames.TabIndex = 109
        Me.btnUpdateFileNames.Text = "Update filenames"
        Me.btnUpdateFileNames.UseVisualStyleBackColor = False
        '
        'lblFileNameDelta
        '
        Me.lblFileNameDelta.AutoSize = True
        Me.lblFileNameDelta.Enabled = False
        Me.lblFileNameDelta.Location = New System.Drawing.Point(26, 160)
        Me.lblFileNameDelta.Name = "lblFileNameDelta"
        Me.lblFileNameDelta.Size = New System.Drawing.Size(58, 13)
        Me.lblFileNameDelta.TabIndex = 108
        Me.lblFileNameDelta.Text = "<filename>"
        '
        'scrDeltaCICounterpart_
        '
        Me.scrDeltaCICounterpart_.LargeChange = 1
        Me.scrDeltaCICounterpart_.Location = New System.Drawing.Point(170, 138)
        Me.scrDeltaCICounterpart_.Maximum = 2
        Me.scrDeltaCICounterpart_.Minimum = 1
        Me.scrDeltaCICounterpart_.Name = "scrDeltaCICounterpart_"
        Me.scrDeltaCICounterpart_.Size = New System.Drawing.Size(25, 22)
        Me.scrDeltaCICounterpart_.TabIndex = 107
        Me.scrDeltaCICounterpart_.Value = 2
        '
        'txtDeltaCICounterpart_
        '
        Me.txtDeltaCICounterpart_.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeltaCICounterpart_.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeltaCICounterpart_.Location = New System.Drawing.Point(129, 138)
        Me.txtDeltaCICounterpart_.Name = "txtDeltaCICounterpart_"
        Me.txtDeltaCICounterpart_.ReadOnly = True
        Me.txtDeltaCICounterpart_.Size = New System.Drawing.Size(41, 22)
        Me.txtDeltaCICounterpart_.TabIndex = 106
        Me.txtDeltaCICounterpart_.Text = "2"
        Me.txtDeltaCICounterpart_.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFileNameRealColor
        '
        Me.lblFileNameRealColor.AutoSize = True
        Me.lblFileNameRealColor.Enabled = False
        Me.lblFileNameRealColor.Location = New System.Drawing.Point(26, 87)
        Me.lblFileNameRealColor.Name = "lblFileNameRealColor"
        Me.lblFileNameRealColor.Size = New System.Drawing.Size(58, 13)
        Me.lblFileNameRealColor.TabIndex = 98
        Me.lblFileNameRealColor.Text = "<filename>"
        '
        'chkWriteDeltaCIvalues_
        '
        Me.chkWriteDeltaCIvalues_.BackColor = System.Drawing.SystemColors.Control
        Me.chkWriteDeltaCIvalues_.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWriteDeltaCIvalues_.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWriteDeltaCIvalues_.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWriteDeltaCIvalues_.Location = New System.Drawing.Point(6, 110)
        Me.chkWriteDeltaCIvalues_.Name = "chkWriteDeltaCIvalues_"
        Me.chkWriteDeltaCIvalues_.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWriteDeltaCIvalues_.Size = New System.Drawing.Size(196, 30)
        Me.chkWriteDeltaCIvalues_.TabIndex = 96
        Me.chkWriteDeltaCIvalues_.Text = "Delta CI values e.g. this Earlywood" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "minus Latewood tak" & _
            "en from..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.chkWriteDeltaCIvalues_.UseVisualStyleBackColor = False
        '
        'lblFileName256
        '
        Me.lblFileName256.AutoSize = True
        Me.lblFileName256.Enabled = False
        Me.lblFileName256.Location = New System.Drawing.Point(26, 48)
        Me.lblFileName256.Name = "lblFileName256"
        Me.lblFileName256.Size = New System.Drawing.Size(58, 13)
        Me.lblFileName256.TabIndex = 92
        Me.lblFileName256.Text = "<filename>"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(227, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(98, 13)
        Me.Label10.TabIndex = 79
        Me.Label10.Text = "Include in file name"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 13)
        Me.Label11.TabIndex = 102
        Me.Label11.Text = "Comment:"
        '
        'chkColorChannelShow
        '
        Me.chkColorChannelShow.AutoSize = True
        Me.chkColorChannelShow.BackColor = System.Drawing.SystemColors.Control
        Me.chkColorChannelShow.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkColorChannelShow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkColorChannelShow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkColorChannelShow.Location = New System.Drawing.Point(11, 266)
        Me.chkColorChannelShow.Name = "chkColorChannelShow"
        Me.chkColorChannelShow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkColorChannelShow.Size = New System.Drawing.Size(253, 18)
        Me.chkColorChannelShow.TabIndex = 94
        Me.chkColorChannelShow.Text = "Show CI data when available - see A in picture"
        Me.chkColorChannelShow.UseVisualStyleBackColor = False
        '
        'chkAddToCoordFile
        '
        Me.chkAddToCoordFile.BackColor = System.Drawing.SystemColors.Control
        Me.chkAddToCoordFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddToCoordFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddToCoordFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddToCoordFile.Location = New System.Drawing.Point(377, 299)
        Me.chkAddToCoordFile.Name = "chkAddToCoordFile"
        Me.chkAddToCoordFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddToCoordFile.Size = New System.Drawing.Size(177, 41)
        Me.chkAddToCoordFile.TabIndex = 76
        Me.chkAddToCoordFile.Text = "Add CI data to coordinate file - NOT SHOWN"
        Me.chkAddToCoordFile.UseVisualStyleBackColor = False
        Me.chkAddToCoordFile.Visible = False
        '
        'btnEarlyWoodDefault
        '
        Me.btnEarlyWoodDefault.BackColor = System.Drawing.SystemColors.Control
        Me.btnEarlyWoodDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnEarlyWoodDefault.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEarlyWoodDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEarlyWoodDefault.Location = New System.Drawing.Point(146, 631)
        Me.btnEarlyWoodDefault.Name = "btnEarlyWoodDefault"
        Me.btnEarlyWoodDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnEarlyWoodDefault.Size = New System.Drawing.Size(123, 25)
        Me.btnEarlyWoodDefault.TabIndex = 71
        Me.btnEarlyWoodDefault.Text = "Set Earlywood default"
        Me.btnEarlyWoodDefault.UseVisualStyleBackColor = False
        '
        'chkCICollectorEnable
        '
        Me.chkCICollectorEnable.AutoSize = True
        Me.chkCICollectorEnable.BackColor = System.Drawing.SystemColors.Control
        Me.chkCICollectorEnable.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCICollectorEnable.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCICollectorEnable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCICollectorEnable.Location = New System.Drawing.Point(12, 109)
        Me.chkCICollectorEnable.Name = "chkCICollectorEnable"
        Me.chkCICollectorEnable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCICollectorEnable.Size = New System.Drawing.Size(151, 18)
        Me.chkCICollectorEnable.TabIndex = 72
        Me.chkCICollectorEnable.Text = "Enable this CI collector"
        Me.chkCICollectorEnable.UseVisualStyleBackColor = False
        '
        'scrCICollectorCopyFrom
        '
        Me.scrCICollectorCopyFrom.LargeChange = 1
        Me.scrCICollectorCopyFrom.Location = New System.Drawing.Point(394, 631)
        Me.scrCICollectorCopyFrom.Maximum = 2
        Me.scrCICollectorCopyFrom.Minimum = 1
        Me.scrCICollectorCopyFrom.Name = "scrCICollectorCopyFrom"
        Me.scrCICollectorCopyFrom.Size = New System.Drawing.Size(25, 22)
        Me.scrCICollectorCopyFrom.TabIndex = 75
        Me.scrCICollectorCopyFrom.Value = 2
        '
        'txtCICollectorCopyFrom
        '
        Me.txtCICollectorCopyFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtCICollectorCopyFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCICollectorCopyFrom.Location = New System.Drawing.Point(353, 631)
        Me.txtCICollectorCopyFrom.Name = "txtCICollectorCopyFrom"
        Me.txtCICollectorCopyFrom.ReadOnly = True
        Me.txtCICollectorCopyFrom.Size = New System.Drawing.Size(41, 22)
        Me.txtCICollectorCopyFrom.TabIndex = 74
        Me.txtCICollectorCopyFrom.Text = "2"
        Me.txtCICollectorCopyFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdCalculate
        '
        Me.cmdCalculate.Location = New System.Drawing.Point(780, 574)
        Me.cmdCalculate.Name = "cmdCalculate"
        Me.cmdCalculate.Size = New System.Drawing.Size(116, 32)
        Me.cmdCalculate.TabIndex = 100
        Me.cmdCalculate.Text = "Recalculate"
        Me.cmdCalculate.UseVisualStyleBackColor = True
        '
        'pictCISpectra
        '
        Me.pictCISpectra.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.pictCISpectra.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pictCISpectra.Location = New System.Drawing.Point(636, 462)
        Me.pictCISpectra.Name = "pictCISpectra"
        Me.pictCISpectra.Size = New System.Drawing.Size(260, 106)
        Me.pictCISpectra.TabIndex = 98
        Me.pictCISpectra.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(636, -3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(608, 233)
        Me.PictureBox1.TabIndex = 104
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(636, 337)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(608, 118)
        Me.PictureBox2.TabIndex = 105
        Me.PictureBox2.TabStop = False
        '
        'grpColorSpace
        '
        Me.grpColorSpace.Controls.Add(Me.btnGammaDefault)
        Me.grpColorSpace.Controls.Add(Me.chkImageInRawDarkFormat)
        Me.grpColorSpace.Controls.Add(Me.chkOutputNormal_sRGB)
        Me.grpColorSpace.Controls.Add(Me.chkUseLinearRGBforArithmethics)
        Me.grpColorSpace.Location = New System.Drawing.Point(494, 13)
        Me.grpColorSpace.Name = "grpColorSpace"
        Me.grpColorSpace.Size = New System.Drawing.Size(129, 110)
        Me.grpColorSpace.TabIndex = 132
        Me.grpColorSpace.TabStop = False
        Me.grpColorSpace.Text = "sRGB/LinRGB"
        '
        'btnGammaDefault
        '
        Me.btnGammaDefault.Location = New System.Drawing.Point(50, 78)
        Me.btnGammaDefault.Name = "btnGammaDefault"
        Me.btnGammaDefault.Size = New System.Drawing.Size(72, 20)
        Me.btnGammaDefault.TabIndex = 133
        Me.btnGammaDefault.Text = "Defaults"
        Me.btnGammaDefault.UseVisualStyleBackColor = True
        '
        'frmSetupBlue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(1249, 665)
        Me.Controls.Add(Me.chkCardIsD50)
        Me.Controls.Add(Me.grpColorSpace)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmdCalculate)
        Me.Controls.Add(Me.chkShowSpectra)
        Me.Controls.Add(Me.pictCISpectra)
        Me.Controls.Add(Me.chkEnableCalibration)
        Me.Controls.Add(Me.scrCICollectorCopyFrom)
        Me.Controls.Add(Me.txtCICollectorCopyFrom)
        Me.Controls.Add(Me.btnCopyFrom)
        Me.Controls.Add(Me.chkCICollectorEnable)
        Me.Controls.Add(Me.btnEarlyWoodDefault)
        Me.Controls.Add(Me.grpCIData)
        Me.Controls.Add(Me.grpSelectCICollector)
        Me.Controls.Add(Me.chkEnableColorIntensityMeasurements)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.chkColorChannelFrameDisplay)
        Me.Controls.Add(Me.btnLateWoodDefault)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetupBlue"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Settings for color intensity (CI) measurements and Calibration"
        Me.grpCIData.ResumeLayout(False)
        Me.grpCIData.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.gbAreaOrPathMeasurements.ResumeLayout(False)
        Me.gbAreaOrPathMeasurements.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbSelectColor.ResumeLayout(False)
        Me.gbSelectColor.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.grpFileSelect.ResumeLayout(False)
        Me.grpFileSelect.PerformLayout()
        CType(Me.pictCISpectra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpColorSpace.ResumeLayout(False)
        Me.grpColorSpace.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
