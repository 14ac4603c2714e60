<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDensitometer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDensitometer))
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblColor = New System.Windows.Forms.Label
        Me.trbWidth = New System.Windows.Forms.TrackBar
        Me.btnCalculate = New System.Windows.Forms.Button
        Me.chkColorChannelFrameDisplay = New System.Windows.Forms.CheckBox
        Me.lblWidth = New System.Windows.Forms.Label
        Me.densPict = New System.Windows.Forms.PictureBox
        Me.chkDarkSide = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.trbPercent = New System.Windows.Forms.TrackBar
        Me.grpWoodtype = New System.Windows.Forms.GroupBox
        Me.rdFullring = New System.Windows.Forms.RadioButton
        Me.rdEarlywood = New System.Windows.Forms.RadioButton
        Me.rdLatewood = New System.Windows.Forms.RadioButton
        Me.lblPercent = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.gbSelectColor = New System.Windows.Forms.GroupBox
        Me.rdGray = New System.Windows.Forms.RadioButton
        Me.rdGreen = New System.Windows.Forms.RadioButton
        Me.rdRed = New System.Windows.Forms.RadioButton
        Me.rdBlue = New System.Windows.Forms.RadioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.trbLength = New System.Windows.Forms.TrackBar
        Me.btnCopyFrom = New System.Windows.Forms.Button
        Me.scrCICollectorCopyFrom = New System.Windows.Forms.VScrollBar
        Me.txtCICollectorCopyFrom = New System.Windows.Forms.TextBox
        Me.chkEnableCalibration = New System.Windows.Forms.CheckBox
        Me.chkImageInRawDarkFormat = New System.Windows.Forms.CheckBox
        Me.chkOutputNormal_sRGB = New System.Windows.Forms.CheckBox
        Me.chkUseLinearRGBforArithmethics = New System.Windows.Forms.CheckBox
        Me.chkSpatialDistribution = New System.Windows.Forms.CheckBox
        Me.btnNewRectangle = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblLength = New System.Windows.Forms.Label
        Me.lblHeader = New System.Windows.Forms.Label
        Me.grpSampleArea = New System.Windows.Forms.GroupBox
        Me.lblGammaWarning = New System.Windows.Forms.Label
        Me.grpWoodToSelect = New System.Windows.Forms.GroupBox
        Me.btnZoom = New System.Windows.Forms.Button
        Me.imlIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.grpColorSpace = New System.Windows.Forms.GroupBox
        Me.btnGammaDefault = New System.Windows.Forms.Button
        CType(Me.trbWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.densPict, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpWoodtype.SuspendLayout()
        Me.gbSelectColor.SuspendLayout()
        CType(Me.trbLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSampleArea.SuspendLayout()
        Me.grpWoodToSelect.SuspendLayout()
        Me.grpColorSpace.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(268, 523)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(79, 25)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblColor
        '
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor.Location = New System.Drawing.Point(7, 6)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(75, 20)
        Me.lblColor.TabIndex = 9
        Me.lblColor.Text = "cR=255"
        Me.lblColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'trbWidth
        '
        Me.trbWidth.AutoSize = False
        Me.trbWidth.LargeChange = 10
        Me.trbWidth.Location = New System.Drawing.Point(7, 29)
        Me.trbWidth.Maximum = 400
        Me.trbWidth.Minimum = 1
        Me.trbWidth.Name = "trbWidth"
        Me.trbWidth.Size = New System.Drawing.Size(320, 22)
        Me.trbWidth.TabIndex = 10
        Me.trbWidth.TickFrequency = 5
        Me.trbWidth.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTip1.SetToolTip(Me.trbWidth, "For a small change, use the left/right arrow keys")
        Me.trbWidth.Value = 1
        '
        'btnCalculate
        '
        Me.btnCalculate.AutoSize = True
        Me.btnCalculate.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCalculate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalculate.Location = New System.Drawing.Point(167, 487)
        Me.btnCalculate.Name = "btnCalculate"
        Me.btnCalculate.Size = New System.Drawing.Size(85, 25)
        Me.btnCalculate.TabIndex = 11
        Me.btnCalculate.Text = "Recalculate"
        Me.ToolTip1.SetToolTip(Me.btnCalculate, "(This should normally work automatically.)")
        Me.btnCalculate.UseVisualStyleBackColor = True
        '
        'chkColorChannelFrameDisplay
        '
        Me.chkColorChannelFrameDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.chkColorChannelFrameDisplay.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkColorChannelFrameDisplay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkColorChannelFrameDisplay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkColorChannelFrameDisplay.Location = New System.Drawing.Point(16, 424)
        Me.chkColorChannelFrameDisplay.Name = "chkColorChannelFrameDisplay"
        Me.chkColorChannelFrameDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkColorChannelFrameDisplay.Size = New System.Drawing.Size(172, 36)
        Me.chkColorChannelFrameDisplay.TabIndex = 21
        Me.chkColorChannelFrameDisplay.Text = "Show where data is picked to create CI data"
        Me.chkColorChannelFrameDisplay.UseVisualStyleBackColor = False
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Location = New System.Drawing.Point(295, 13)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(13, 13)
        Me.lblWidth.TabIndex = 22
        Me.lblWidth.Text = "0"
        '
        'densPict
        '
        Me.densPict.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.densPict.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.densPict.Location = New System.Drawing.Point(86, 6)
        Me.densPict.Name = "densPict"
        Me.densPict.Size = New System.Drawing.Size(260, 106)
        Me.densPict.TabIndex = 23
        Me.densPict.TabStop = False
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
        Me.chkDarkSide.Location = New System.Drawing.Point(9, 103)
        Me.chkDarkSide.Name = "chkDarkSide"
        Me.chkDarkSide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDarkSide.Size = New System.Drawing.Size(271, 17)
        Me.chkDarkSide.TabIndex = 107
        Me.chkDarkSide.Text = "Create color data from dark side (else from light side)"
        Me.ToolTip1.SetToolTip(Me.chkDarkSide, "Select the color data (the pixels building up the percent to use) from the dark s" & _
                "ide" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of the ""value-range"" of color. Unchecked implies selecting the c" & _
                "olor from the light" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "side of the ""value-range"".")
        Me.chkDarkSide.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(258, 13)
        Me.Label1.TabIndex = 106
        Me.Label1.Text = "Percent of the dark or light wood to use for color data"
        '
        'trbPercent
        '
        Me.trbPercent.AutoSize = False
        Me.trbPercent.Location = New System.Drawing.Point(7, 78)
        Me.trbPercent.Maximum = 100
        Me.trbPercent.Minimum = 5
        Me.trbPercent.Name = "trbPercent"
        Me.trbPercent.Size = New System.Drawing.Size(320, 22)
        Me.trbPercent.TabIndex = 109
        Me.trbPercent.TickFrequency = 5
        Me.trbPercent.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trbPercent.Value = 5
        '
        'grpWoodtype
        '
        Me.grpWoodtype.Controls.Add(Me.rdFullring)
        Me.grpWoodtype.Controls.Add(Me.rdEarlywood)
        Me.grpWoodtype.Controls.Add(Me.rdLatewood)
        Me.grpWoodtype.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpWoodtype.Location = New System.Drawing.Point(18, 19)
        Me.grpWoodtype.Name = "grpWoodtype"
        Me.grpWoodtype.Size = New System.Drawing.Size(232, 35)
        Me.grpWoodtype.TabIndex = 110
        Me.grpWoodtype.TabStop = False
        Me.grpWoodtype.Text = "Woodtype for data creation"
        '
        'rdFullring
        '
        Me.rdFullring.AutoSize = True
        Me.rdFullring.Checked = True
        Me.rdFullring.Location = New System.Drawing.Point(165, 13)
        Me.rdFullring.Name = "rdFullring"
        Me.rdFullring.Size = New System.Drawing.Size(61, 17)
        Me.rdFullring.TabIndex = 2
        Me.rdFullring.TabStop = True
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
        Me.rdLatewood.Location = New System.Drawing.Point(11, 13)
        Me.rdLatewood.Name = "rdLatewood"
        Me.rdLatewood.Size = New System.Drawing.Size(72, 17)
        Me.rdLatewood.TabIndex = 0
        Me.rdLatewood.Text = "Latewood"
        Me.rdLatewood.UseVisualStyleBackColor = True
        '
        'lblPercent
        '
        Me.lblPercent.AutoSize = True
        Me.lblPercent.Location = New System.Drawing.Point(288, 62)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(22, 13)
        Me.lblPercent.TabIndex = 111
        Me.lblPercent.Text = "xxx"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 13)
        Me.Label3.TabIndex = 112
        Me.Label3.Text = "Sample area width"
        '
        'gbSelectColor
        '
        Me.gbSelectColor.Controls.Add(Me.rdGray)
        Me.gbSelectColor.Controls.Add(Me.rdGreen)
        Me.gbSelectColor.Controls.Add(Me.rdRed)
        Me.gbSelectColor.Controls.Add(Me.rdBlue)
        Me.gbSelectColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSelectColor.Location = New System.Drawing.Point(7, 29)
        Me.gbSelectColor.Name = "gbSelectColor"
        Me.gbSelectColor.Size = New System.Drawing.Size(73, 94)
        Me.gbSelectColor.TabIndex = 113
        Me.gbSelectColor.TabStop = False
        Me.ToolTip1.SetToolTip(Me.gbSelectColor, "Gray stands for RGB Mean = (R+G+B)/3")
        '
        'rdGray
        '
        Me.rdGray.AutoSize = True
        Me.rdGray.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdGray.Location = New System.Drawing.Point(6, 70)
        Me.rdGray.Name = "rdGray"
        Me.rdGray.Size = New System.Drawing.Size(47, 17)
        Me.rdGray.TabIndex = 60
        Me.rdGray.Tag = "K (Gray)"
        Me.rdGray.Text = "Gray"
        Me.ToolTip1.SetToolTip(Me.rdGray, "RGB Mean = (R+G+B)/3")
        Me.rdGray.UseVisualStyleBackColor = True
        '
        'rdGreen
        '
        Me.rdGreen.AutoSize = True
        Me.rdGreen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdGreen.Location = New System.Drawing.Point(6, 30)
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
        Me.rdRed.Location = New System.Drawing.Point(6, 10)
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
        Me.rdBlue.Location = New System.Drawing.Point(6, 50)
        Me.rdBlue.Name = "rdBlue"
        Me.rdBlue.Size = New System.Drawing.Size(46, 17)
        Me.rdBlue.TabIndex = 57
        Me.rdBlue.TabStop = True
        Me.rdBlue.Tag = "Blue"
        Me.rdBlue.Text = "Blue"
        Me.rdBlue.UseVisualStyleBackColor = True
        '
        'trbLength
        '
        Me.trbLength.AutoSize = False
        Me.trbLength.CausesValidation = False
        Me.trbLength.LargeChange = 10
        Me.trbLength.Location = New System.Drawing.Point(7, 68)
        Me.trbLength.Maximum = 1600
        Me.trbLength.Minimum = 3
        Me.trbLength.Name = "trbLength"
        Me.trbLength.Size = New System.Drawing.Size(320, 22)
        Me.trbLength.TabIndex = 116
        Me.trbLength.TickFrequency = 5
        Me.trbLength.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTip1.SetToolTip(Me.trbLength, "For a small change, use the left/right arrow keys")
        Me.trbLength.Value = 3
        '
        'btnCopyFrom
        '
        Me.btnCopyFrom.BackColor = System.Drawing.SystemColors.Control
        Me.btnCopyFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCopyFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCopyFrom.Location = New System.Drawing.Point(16, 487)
        Me.btnCopyFrom.Name = "btnCopyFrom"
        Me.btnCopyFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCopyFrom.Size = New System.Drawing.Size(72, 22)
        Me.btnCopyFrom.TabIndex = 122
        Me.btnCopyFrom.Text = "Copy from"
        Me.ToolTip1.SetToolTip(Me.btnCopyFrom, "Copy from another CI collector to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the collector of the Densitometer." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The borderDistance will b" & _
                "e set to zero!")
        Me.btnCopyFrom.UseVisualStyleBackColor = False
        '
        'scrCICollectorCopyFrom
        '
        Me.scrCICollectorCopyFrom.LargeChange = 1
        Me.scrCICollectorCopyFrom.Location = New System.Drawing.Point(129, 487)
        Me.scrCICollectorCopyFrom.Maximum = 2
        Me.scrCICollectorCopyFrom.Minimum = 1
        Me.scrCICollectorCopyFrom.Name = "scrCICollectorCopyFrom"
        Me.scrCICollectorCopyFrom.Size = New System.Drawing.Size(25, 22)
        Me.scrCICollectorCopyFrom.TabIndex = 124
        Me.ToolTip1.SetToolTip(Me.scrCICollectorCopyFrom, "Click the upper or the lower small button" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to select your CI collector." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "YOU THEN HAVE TO CLICK the ""Copy from""" & _
                Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "BUTTON TO MAKE THE UPDATE!")
        Me.scrCICollectorCopyFrom.Value = 2
        '
        'txtCICollectorCopyFrom
        '
        Me.txtCICollectorCopyFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtCICollectorCopyFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCICollectorCopyFrom.Location = New System.Drawing.Point(88, 487)
        Me.txtCICollectorCopyFrom.Name = "txtCICollectorCopyFrom"
        Me.txtCICollectorCopyFrom.ReadOnly = True
        Me.txtCICollectorCopyFrom.Size = New System.Drawing.Size(41, 22)
        Me.txtCICollectorCopyFrom.TabIndex = 123
        Me.txtCICollectorCopyFrom.Text = "2"
        Me.txtCICollectorCopyFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtCICollectorCopyFrom, "Copy from another CI collector to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the collector of the Densitometer." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To make the " & _
                "update click ""Copy from""!")
        '
        'chkEnableCalibration
        '
        Me.chkEnableCalibration.AutoSize = True
        Me.chkEnableCalibration.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnableCalibration.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableCalibration.Enabled = False
        Me.chkEnableCalibration.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableCalibration.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableCalibration.Location = New System.Drawing.Point(16, 460)
        Me.chkEnableCalibration.Name = "chkEnableCalibration"
        Me.chkEnableCalibration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableCalibration.Size = New System.Drawing.Size(122, 18)
        Me.chkEnableCalibration.TabIndex = 126
        Me.chkEnableCalibration.Text = "Enable calibration"
        Me.ToolTip1.SetToolTip(Me.chkEnableCalibration, "Enable usage of the currently loaded calibration curve")
        Me.chkEnableCalibration.UseVisualStyleBackColor = False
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
        Me.ToolTip1.SetToolTip(Me.chkImageInRawDarkFormat, "Image in raw dark format (linear RGB)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "When your image is in raw format and" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "looks dar" & _
                "k without much contrast.")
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
        Me.ToolTip1.SetToolTip(Me.chkOutputNormal_sRGB, "Output data in normal sRGB space" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Output color values will be represented as" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "normal sRGB, i.e. """ & _
                "gamma encoded"".")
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
        Me.ToolTip1.SetToolTip(Me.chkUseLinearRGBforArithmethics, "Convert to linear RGB space before doing arithmetics" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The gamma encoding of colors will be removed before" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "further p" & _
                "rocessing.")
        Me.chkUseLinearRGBforArithmethics.UseVisualStyleBackColor = False
        '
        'chkSpatialDistribution
        '
        Me.chkSpatialDistribution.BackColor = System.Drawing.SystemColors.Control
        Me.chkSpatialDistribution.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSpatialDistribution.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSpatialDistribution.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSpatialDistribution.Location = New System.Drawing.Point(16, 388)
        Me.chkSpatialDistribution.Name = "chkSpatialDistribution"
        Me.chkSpatialDistribution.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSpatialDistribution.Size = New System.Drawing.Size(172, 34)
        Me.chkSpatialDistribution.TabIndex = 115
        Me.chkSpatialDistribution.Text = "Show mean color shades along a sliced path"
        Me.chkSpatialDistribution.UseVisualStyleBackColor = False
        '
        'btnNewRectangle
        '
        Me.btnNewRectangle.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNewRectangle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewRectangle.Location = New System.Drawing.Point(16, 523)
        Me.btnNewRectangle.Name = "btnNewRectangle"
        Me.btnNewRectangle.Size = New System.Drawing.Size(128, 25)
        Me.btnNewRectangle.TabIndex = 114
        Me.btnNewRectangle.Text = "New rectangle (T)"
        Me.btnNewRectangle.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 118
        Me.Label2.Text = "Sample area length"
        '
        'lblLength
        '
        Me.lblLength.AutoSize = True
        Me.lblLength.Location = New System.Drawing.Point(295, 52)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(13, 13)
        Me.lblLength.TabIndex = 117
        Me.lblLength.Text = "0"
        '
        'lblHeader
        '
        Me.lblHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(89, 117)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(258, 13)
        Me.lblHeader.TabIndex = 119
        Me.lblHeader.Text = "Color shade frequencies within frame"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpSampleArea
        '
        Me.grpSampleArea.Controls.Add(Me.lblGammaWarning)
        Me.grpSampleArea.Controls.Add(Me.Label3)
        Me.grpSampleArea.Controls.Add(Me.trbWidth)
        Me.grpSampleArea.Controls.Add(Me.Label2)
        Me.grpSampleArea.Controls.Add(Me.lblWidth)
        Me.grpSampleArea.Controls.Add(Me.lblLength)
        Me.grpSampleArea.Controls.Add(Me.trbLength)
        Me.grpSampleArea.Location = New System.Drawing.Point(7, 140)
        Me.grpSampleArea.Name = "grpSampleArea"
        Me.grpSampleArea.Size = New System.Drawing.Size(340, 95)
        Me.grpSampleArea.TabIndex = 120
        Me.grpSampleArea.TabStop = False
        Me.grpSampleArea.Text = "Sample area"
        '
        'lblGammaWarning
        '
        Me.lblGammaWarning.AutoSize = True
        Me.lblGammaWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGammaWarning.ForeColor = System.Drawing.Color.Red
        Me.lblGammaWarning.Location = New System.Drawing.Point(122, 11)
        Me.lblGammaWarning.Name = "lblGammaWarning"
        Me.lblGammaWarning.Size = New System.Drawing.Size(154, 13)
        Me.lblGammaWarning.TabIndex = 119
        Me.lblGammaWarning.Text = "Without gamma encoding!"
        Me.lblGammaWarning.Visible = False
        '
        'grpWoodToSelect
        '
        Me.grpWoodToSelect.Controls.Add(Me.grpWoodtype)
        Me.grpWoodToSelect.Controls.Add(Me.Label1)
        Me.grpWoodToSelect.Controls.Add(Me.trbPercent)
        Me.grpWoodToSelect.Controls.Add(Me.lblPercent)
        Me.grpWoodToSelect.Controls.Add(Me.chkDarkSide)
        Me.grpWoodToSelect.Location = New System.Drawing.Point(7, 252)
        Me.grpWoodToSelect.Name = "grpWoodToSelect"
        Me.grpWoodToSelect.Size = New System.Drawing.Size(340, 128)
        Me.grpWoodToSelect.TabIndex = 121
        Me.grpWoodToSelect.TabStop = False
        Me.grpWoodToSelect.Text = "Wood to select for data creation"
        '
        'btnZoom
        '
        Me.btnZoom.ImageList = Me.imlIcons
        Me.btnZoom.Location = New System.Drawing.Point(86, 113)
        Me.btnZoom.Name = "btnZoom"
        Me.btnZoom.Size = New System.Drawing.Size(24, 24)
        Me.btnZoom.TabIndex = 125
        Me.btnZoom.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnZoom.UseVisualStyleBackColor = True
        Me.btnZoom.Visible = False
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
        'grpColorSpace
        '
        Me.grpColorSpace.Controls.Add(Me.btnGammaDefault)
        Me.grpColorSpace.Controls.Add(Me.chkImageInRawDarkFormat)
        Me.grpColorSpace.Controls.Add(Me.chkOutputNormal_sRGB)
        Me.grpColorSpace.Controls.Add(Me.chkUseLinearRGBforArithmethics)
        Me.grpColorSpace.Location = New System.Drawing.Point(218, 380)
        Me.grpColorSpace.Name = "grpColorSpace"
        Me.grpColorSpace.Size = New System.Drawing.Size(129, 102)
        Me.grpColorSpace.TabIndex = 131
        Me.grpColorSpace.TabStop = False
        Me.grpColorSpace.Text = "sRGB/LinRGB"
        '
        'btnGammaDefault
        '
        Me.btnGammaDefault.Location = New System.Drawing.Point(45, 74)
        Me.btnGammaDefault.Name = "btnGammaDefault"
        Me.btnGammaDefault.Size = New System.Drawing.Size(72, 20)
        Me.btnGammaDefault.TabIndex = 133
        Me.btnGammaDefault.Text = "Defaults"
        Me.btnGammaDefault.UseVisualStyleBackColor = True
        '
        'frmDensitometer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(357, 555)
        Me.Controls.Add(Me.grpColorSpace)
        Me.Controls.Add(Me.chkEnableCalibration)
        Me.Controls.Add(Me.btnZoom)
        Me.Controls.Add(Me.scrCICollectorCopyFrom)
        Me.Controls.Add(Me.txtCICollectorCopyFrom)
        Me.Controls.Add(Me.btnCopyFrom)
        Me.Controls.Add(Me.grpWoodToSelect)
        Me.Controls.Add(Me.grpSampleArea)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.chkSpatialDistribution)
        Me.Controls.Add(Me.btnNewRectangle)
        Me.Controls.Add(Me.gbSelectColor)
        Me.Controls.Add(Me.densPict)
        Me.Controls.Add(Me.chkColorChannelFrameDisplay)
        Me.Controls.Add(Me.btnCalculate)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDensitometer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Densitometer (T)"
        CType(Me.trbWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.densPict, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbPercent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpWoodtype.ResumeLayout(False)
        Me.grpWoodtype.PerformLayout()
        Me.gbSelectColor.ResumeLayout(False)
        Me.gbSelectColor.PerformLayout()
        CType(Me.trbLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSampleArea.ResumeLayout(False)
        Me.grpSampleArea.PerformLayout()
        Me.grpWoodToSelect.ResumeLayout(False)
        Me.grpWoodToSelect.PerformLayout()
        Me.grpColorSpace.ResumeLayout(False)
        Me.grpColorSpace.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents trbWidth As System.Windows.Forms.TrackBar
    Friend WithEvents btnCalculate As System.Windows.Forms.Button
    Public WithEvents chkColorChannelFrameDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents densPict As System.Windows.Forms.PictureBox
    Public WithEvents chkDarkSide As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents trbPercent As System.Windows.Forms.TrackBar
    Friend WithEvents grpWoodtype As System.Windows.Forms.GroupBox
    Friend WithEvents rdFullring As System.Windows.Forms.RadioButton
    Friend WithEvents rdEarlywood As System.Windows.Forms.RadioButton
    Friend WithEvents rdLatewood As System.Windows.Forms.RadioButton
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents gbSelectColor As System.Windows.Forms.GroupBox
    Friend WithEvents rdGreen As System.Windows.Forms.RadioButton
    Friend WithEvents rdRed As System.Windows.Forms.RadioButton
    Friend WithEvents rdBlue As System.Windows.Forms.RadioButton
    Friend WithEvents rdGray As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnNewRectangle As System.Windows.Forms.Button
    Public WithEvents chkSpatialDistribution As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents trbLength As System.Windows.Forms.TrackBar
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents grpSampleArea As System.Windows.Forms.GroupBox
    Friend WithEvents grpWoodToSelect As System.Windows.Forms.GroupBox
    Friend WithEvents scrCICollectorCopyFrom As System.Windows.Forms.VScrollBar
    Friend WithEvents txtCICollectorCopyFrom As System.Windows.Forms.TextBox
    Public WithEvents btnCopyFrom As System.Windows.Forms.Button
    Friend WithEvents btnZoom As System.Windows.Forms.Button
    Public WithEvents imlIcons As System.Windows.Forms.ImageList
    Public WithEvents chkEnableCalibration As System.Windows.Forms.CheckBox
    Friend WithEvents lblGammaWarning As System.Windows.Forms.Label
    Friend WithEvents grpColorSpace As System.Windows.Forms.GroupBox
    Friend WithEvents btnGammaDefault As System.Windows.Forms.Button
    Public WithEvents chkImageInRawDarkFormat As System.Windows.Forms.CheckBox
    Public WithEvents chkOutputNormal_sRGB As System.Windows.Forms.CheckBox
    Public WithEvents chkUseLinearRGBforArithmethics As System.Windows.Forms.CheckBox
End Class
