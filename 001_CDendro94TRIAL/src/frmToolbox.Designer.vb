<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmToolbox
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
	Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmToolbox))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdBesancon = New System.Windows.Forms.Button
        Me.chkBesanconExceptions = New System.Windows.Forms.CheckBox
        Me.cmdPropLast2 = New System.Windows.Forms.Button
        Me.cmdPropLast2LIMITED = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdP2Y3 = New System.Windows.Forms.Button
        Me.panCutoffPeaks = New System.Windows.Forms.Panel
        Me.txtCutoffPeak = New System.Windows.Forms.TextBox
        Me.lblCutoffPeak2 = New System.Windows.Forms.Label
        Me.lblCutoffPeak1 = New System.Windows.Forms.Label
        Me.txtDividendFrameLength = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtShortname = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.grpBesancon = New System.Windows.Forms.GroupBox
        Me.rdBesanconLog = New System.Windows.Forms.RadioButton
        Me.rdNormalLog = New System.Windows.Forms.RadioButton
        Me.rdNoLog = New System.Windows.Forms.RadioButton
        Me.txtDisplayScale = New System.Windows.Forms.TextBox
        Me.cmdNoTransform = New System.Windows.Forms.Button
        Me.cmdHolstein = New System.Windows.Forms.Button
        Me.cmdBailliePilcher = New System.Windows.Forms.Button
        Me.txtAlgorithmName = New System.Windows.Forms.TextBox
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.chkIncludeMeInDiv = New System.Windows.Forms.CheckBox
        Me.txtDivisorFOffset = New System.Windows.Forms.TextBox
        Me.txtDivisorFrameLength = New System.Windows.Forms.TextBox
        Me.lblDisplayScale = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblDivFrameLng = New System.Windows.Forms.Label
        Me.GroupBox2.SuspendLayout()
        Me.panCutoffPeaks.SuspendLayout()
        Me.grpBesancon.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 20000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'cmdBesancon
        '
        Me.cmdBesancon.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBesancon.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBesancon.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBesancon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBesancon.Location = New System.Drawing.Point(667, 530)
        Me.cmdBesancon.Name = "cmdBesancon"
        Me.cmdBesancon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBesancon.Size = New System.Drawing.Size(170, 25)
        Me.cmdBesancon.TabIndex = 57
        Me.cmdBesancon.Text = "Besancon index E"
        Me.ToolTip1.SetToolTip(Me.cmdBesancon, "Default is logarithm NOT applied")
        Me.cmdBesancon.UseVisualStyleBackColor = False
        '
        'chkBesanconExceptions
        '
        Me.chkBesanconExceptions.AutoSize = True
        Me.chkBesanconExceptions.BackColor = System.Drawing.SystemColors.Control
        Me.chkBesanconExceptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBesanconExceptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBesanconExceptions.Location = New System.Drawing.Point(18, 538)
        Me.chkBesanconExceptions.Name = "chkBesanconExceptions"
        Me.chkBesanconExceptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBesanconExceptions.Size = New System.Drawing.Size(128, 17)
        Me.chkBesanconExceptions.TabIndex = 56
        Me.chkBesanconExceptions.Text = "Besancon exceptions"
        Me.ToolTip1.SetToolTip(Me.chkBesanconExceptions, resources.GetString("chkBesanconExceptions.ToolTip"))
        Me.chkBesanconExceptions.UseVisualStyleBackColor = False
        '
        'cmdPropLast2
        '
        Me.cmdPropLast2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPropLast2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPropLast2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPropLast2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPropLast2.Location = New System.Drawing.Point(667, 434)
        Me.cmdPropLast2.Name = "cmdPropLast2"
        Me.cmdPropLast2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPropLast2.Size = New System.Drawing.Size(170, 25)
        Me.cmdPropLast2.TabIndex = 51
        Me.cmdPropLast2.Text = "Proportion of last two years"
        Me.ToolTip1.SetToolTip(Me.cmdPropLast2, "Proportion of last two years growth.")
        Me.cmdPropLast2.UseVisualStyleBackColor = False
        '
        'cmdPropLast2LIMITED
        '
        Me.cmdPropLast2LIMITED.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPropLast2LIMITED.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPropLast2LIMITED.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPropLast2LIMITED.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPropLast2LIMITED.Location = New System.Drawing.Point(667, 458)
        Me.cmdPropLast2LIMITED.Name = "cmdPropLast2LIMITED"
        Me.cmdPropLast2LIMITED.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPropLast2LIMITED.Size = New System.Drawing.Size(170, 25)
        Me.cmdPropLast2LIMITED.TabIndex = 64
        Me.cmdPropLast2LIMITED.Text = "Prop. of last two years LIMITED"
        Me.ToolTip1.SetToolTip(Me.cmdPropLast2LIMITED, "Proportion of last two years growth.")
        Me.cmdPropLast2LIMITED.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(701, 635)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 33)
        Me.cmdOK.TabIndex = 13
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
        Me.cmdCancel.Location = New System.Drawing.Point(789, 635)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 33)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdP2Y3)
        Me.GroupBox2.Controls.Add(Me.cmdPropLast2LIMITED)
        Me.GroupBox2.Controls.Add(Me.panCutoffPeaks)
        Me.GroupBox2.Controls.Add(Me.txtDividendFrameLength)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtShortname)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.grpBesancon)
        Me.GroupBox2.Controls.Add(Me.cmdBesancon)
        Me.GroupBox2.Controls.Add(Me.chkBesanconExceptions)
        Me.GroupBox2.Controls.Add(Me.txtDisplayScale)
        Me.GroupBox2.Controls.Add(Me.cmdNoTransform)
        Me.GroupBox2.Controls.Add(Me.cmdHolstein)
        Me.GroupBox2.Controls.Add(Me.cmdBailliePilcher)
        Me.GroupBox2.Controls.Add(Me.cmdPropLast2)
        Me.GroupBox2.Controls.Add(Me.txtAlgorithmName)
        Me.GroupBox2.Controls.Add(Me.Text1)
        Me.GroupBox2.Controls.Add(Me.chkIncludeMeInDiv)
        Me.GroupBox2.Controls.Add(Me.txtDivisorFOffset)
        Me.GroupBox2.Controls.Add(Me.txtDivisorFrameLength)
        Me.GroupBox2.Controls.Add(Me.lblDisplayScale)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.lblDivFrameLng)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(855, 620)
        Me.GroupBox2.TabIndex = 43
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select algorithm for normalized curves displayed in diagrams:"
        '
        'cmdP2Y3
        '
        Me.cmdP2Y3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdP2Y3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdP2Y3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdP2Y3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdP2Y3.Location = New System.Drawing.Point(667, 554)
        Me.cmdP2Y3.Name = "cmdP2Y3"
        Me.cmdP2Y3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdP2Y3.Size = New System.Drawing.Size(170, 25)
        Me.cmdP2Y3.TabIndex = 65
        Me.cmdP2Y3.Text = "2LastYears/3LastYears"
        Me.cmdP2Y3.UseVisualStyleBackColor = False
        '
        'panCutoffPeaks
        '
        Me.panCutoffPeaks.Controls.Add(Me.txtCutoffPeak)
        Me.panCutoffPeaks.Controls.Add(Me.lblCutoffPeak2)
        Me.panCutoffPeaks.Controls.Add(Me.lblCutoffPeak1)
        Me.panCutoffPeaks.Location = New System.Drawing.Point(225, 446)
        Me.panCutoffPeaks.Name = "panCutoffPeaks"
        Me.panCutoffPeaks.Size = New System.Drawing.Size(196, 26)
        Me.panCutoffPeaks.TabIndex = 63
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
        'lblCutoffPeak2
        '
        Me.lblCutoffPeak2.Location = New System.Drawing.Point(136, 2)
        Me.lblCutoffPeak2.Name = "lblCutoffPeak2"
        Me.lblCutoffPeak2.Size = New System.Drawing.Size(56, 13)
        Me.lblCutoffPeak2.TabIndex = 36
        Me.lblCutoffPeak2.Text = "* StdDev"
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
        'txtDividendFrameLength
        '
        Me.txtDividendFrameLength.AcceptsReturn = True
        Me.txtDividendFrameLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtDividendFrameLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDividendFrameLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDividendFrameLength.Location = New System.Drawing.Point(130, 443)
        Me.txtDividendFrameLength.MaxLength = 2
        Me.txtDividendFrameLength.Name = "txtDividendFrameLength"
        Me.txtDividendFrameLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDividendFrameLength.Size = New System.Drawing.Size(33, 20)
        Me.txtDividendFrameLength.TabIndex = 61
        Me.txtDividendFrameLength.Text = "1"
        Me.txtDividendFrameLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(14, 446)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(113, 13)
        Me.Label2.TabIndex = 62
        Me.Label2.Text = "Dividend frame length:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtShortname
        '
        Me.txtShortname.AcceptsReturn = True
        Me.txtShortname.BackColor = System.Drawing.SystemColors.Window
        Me.txtShortname.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtShortname.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtShortname.Location = New System.Drawing.Point(215, 585)
        Me.txtShortname.MaxLength = 0
        Me.txtShortname.Name = "txtShortname"
        Me.txtShortname.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtShortname.Size = New System.Drawing.Size(87, 20)
        Me.txtShortname.TabIndex = 59
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(120, 589)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 60
        Me.Label1.Text = "Very short name:"
        '
        'grpBesancon
        '
        Me.grpBesancon.Controls.Add(Me.rdBesanconLog)
        Me.grpBesancon.Controls.Add(Me.rdNormalLog)
        Me.grpBesancon.Controls.Add(Me.rdNoLog)
        Me.grpBesancon.Location = New System.Drawing.Point(472, 454)
        Me.grpBesancon.Name = "grpBesancon"
        Me.grpBesancon.Size = New System.Drawing.Size(151, 73)
        Me.grpBesancon.TabIndex = 58
        Me.grpBesancon.TabStop = False
        Me.grpBesancon.Text = "Log specification"
        '
        'rdBesanconLog
        '
        Me.rdBesanconLog.AutoSize = True
        Me.rdBesanconLog.Location = New System.Drawing.Point(10, 51)
        Me.rdBesanconLog.Name = "rdBesanconLog"
        Me.rdBesanconLog.Size = New System.Drawing.Size(137, 17)
        Me.rdBesanconLog.TabIndex = 2
        Me.rdBesanconLog.Text = "Besancon variant of log"
        Me.rdBesanconLog.UseVisualStyleBackColor = True
        '
        'rdNormalLog
        '
        Me.rdNormalLog.AutoSize = True
        Me.rdNormalLog.Location = New System.Drawing.Point(10, 33)
        Me.rdNormalLog.Name = "rdNormalLog"
        Me.rdNormalLog.Size = New System.Drawing.Size(121, 17)
        Me.rdNormalLog.TabIndex = 1
        Me.rdNormalLog.Text = "Log on normal value"
        Me.rdNormalLog.UseVisualStyleBackColor = True
        '
        'rdNoLog
        '
        Me.rdNoLog.AutoSize = True
        Me.rdNoLog.Checked = True
        Me.rdNoLog.Location = New System.Drawing.Point(10, 15)
        Me.rdNoLog.Name = "rdNoLog"
        Me.rdNoLog.Size = New System.Drawing.Size(121, 17)
        Me.rdNoLog.TabIndex = 0
        Me.rdNoLog.TabStop = True
        Me.rdNoLog.Text = "No logarithm applied"
        Me.rdNoLog.UseVisualStyleBackColor = True
        '
        'txtDisplayScale
        '
        Me.txtDisplayScale.AcceptsReturn = True
        Me.txtDisplayScale.BackColor = System.Drawing.SystemColors.Window
        Me.txtDisplayScale.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDisplayScale.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDisplayScale.Location = New System.Drawing.Point(309, 518)
        Me.txtDisplayScale.MaxLength = 3
        Me.txtDisplayScale.Name = "txtDisplayScale"
        Me.txtDisplayScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDisplayScale.Size = New System.Drawing.Size(33, 20)
        Me.txtDisplayScale.TabIndex = 45
        Me.txtDisplayScale.Text = "1.0"
        Me.txtDisplayScale.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdNoTransform
        '
        Me.cmdNoTransform.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNoTransform.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNoTransform.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdNoTransform.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNoTransform.Location = New System.Drawing.Point(667, 578)
        Me.cmdNoTransform.Name = "cmdNoTransform"
        Me.cmdNoTransform.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNoTransform.Size = New System.Drawing.Size(170, 25)
        Me.cmdNoTransform.TabIndex = 54
        Me.cmdNoTransform.Text = "No transformation"
        Me.cmdNoTransform.UseVisualStyleBackColor = False
        '
        'cmdHolstein
        '
        Me.cmdHolstein.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHolstein.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHolstein.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdHolstein.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHolstein.Location = New System.Drawing.Point(667, 506)
        Me.cmdHolstein.Name = "cmdHolstein"
        Me.cmdHolstein.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHolstein.Size = New System.Drawing.Size(170, 25)
        Me.cmdHolstein.TabIndex = 53
        Me.cmdHolstein.Text = "Hollstein transformation"
        Me.cmdHolstein.UseVisualStyleBackColor = False
        '
        'cmdBailliePilcher
        '
        Me.cmdBailliePilcher.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBailliePilcher.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBailliePilcher.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBailliePilcher.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBailliePilcher.Location = New System.Drawing.Point(667, 482)
        Me.cmdBailliePilcher.Name = "cmdBailliePilcher"
        Me.cmdBailliePilcher.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBailliePilcher.Size = New System.Drawing.Size(170, 25)
        Me.cmdBailliePilcher.TabIndex = 52
        Me.cmdBailliePilcher.Text = "Baillie/Pilcher"
        Me.cmdBailliePilcher.UseVisualStyleBackColor = False
        '
        'txtAlgorithmName
        '
        Me.txtAlgorithmName.AcceptsReturn = True
        Me.txtAlgorithmName.BackColor = System.Drawing.SystemColors.Window
        Me.txtAlgorithmName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAlgorithmName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAlgorithmName.Location = New System.Drawing.Point(215, 559)
        Me.txtAlgorithmName.MaxLength = 0
        Me.txtAlgorithmName.Name = "txtAlgorithmName"
        Me.txtAlgorithmName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAlgorithmName.Size = New System.Drawing.Size(385, 20)
        Me.txtAlgorithmName.TabIndex = 46
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(18, 19)
        Me.Text1.MaxLength = 0
        Me.Text1.Multiline = True
        Me.Text1.Name = "Text1"
        Me.Text1.ReadOnly = True
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Text1.Size = New System.Drawing.Size(819, 401)
        Me.Text1.TabIndex = 49
        Me.Text1.Text = resources.GetString("Text1.Text")
        '
        'chkIncludeMeInDiv
        '
        Me.chkIncludeMeInDiv.AutoSize = True
        Me.chkIncludeMeInDiv.BackColor = System.Drawing.SystemColors.Control
        Me.chkIncludeMeInDiv.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIncludeMeInDiv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncludeMeInDiv.Location = New System.Drawing.Point(18, 515)
        Me.chkIncludeMeInDiv.Name = "chkIncludeMeInDiv"
        Me.chkIncludeMeInDiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIncludeMeInDiv.Size = New System.Drawing.Size(170, 17)
        Me.chkIncludeMeInDiv.TabIndex = 44
        Me.chkIncludeMeInDiv.Text = "Current year included in divisor"
        Me.chkIncludeMeInDiv.UseVisualStyleBackColor = False
        '
        'txtDivisorFOffset
        '
        Me.txtDivisorFOffset.AcceptsReturn = True
        Me.txtDivisorFOffset.BackColor = System.Drawing.SystemColors.Window
        Me.txtDivisorFOffset.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDivisorFOffset.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDivisorFOffset.Location = New System.Drawing.Point(129, 488)
        Me.txtDivisorFOffset.MaxLength = 2
        Me.txtDivisorFOffset.Name = "txtDivisorFOffset"
        Me.txtDivisorFOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDivisorFOffset.Size = New System.Drawing.Size(33, 20)
        Me.txtDivisorFOffset.TabIndex = 43
        Me.txtDivisorFOffset.Text = "0"
        Me.txtDivisorFOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDivisorFrameLength
        '
        Me.txtDivisorFrameLength.AcceptsReturn = True
        Me.txtDivisorFrameLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtDivisorFrameLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDivisorFrameLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDivisorFrameLength.Location = New System.Drawing.Point(130, 464)
        Me.txtDivisorFrameLength.MaxLength = 2
        Me.txtDivisorFrameLength.Name = "txtDivisorFrameLength"
        Me.txtDivisorFrameLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDivisorFrameLength.Size = New System.Drawing.Size(33, 20)
        Me.txtDivisorFrameLength.TabIndex = 42
        Me.txtDivisorFrameLength.Text = "2"
        Me.txtDivisorFrameLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDisplayScale
        '
        Me.lblDisplayScale.AutoSize = True
        Me.lblDisplayScale.BackColor = System.Drawing.SystemColors.Control
        Me.lblDisplayScale.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDisplayScale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDisplayScale.Location = New System.Drawing.Point(189, 521)
        Me.lblDisplayScale.Name = "lblDisplayScale"
        Me.lblDisplayScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDisplayScale.Size = New System.Drawing.Size(120, 17)
        Me.lblDisplayScale.TabIndex = 55
        Me.lblDisplayScale.Text = "Display scale (0.5-2.0):"
        Me.lblDisplayScale.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDisplayScale.UseCompatibleTextRendering = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(69, 562)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(137, 13)
        Me.Label8.TabIndex = 50
        Me.Label8.Text = "Your name of this algorithm:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(23, 491)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(100, 13)
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "Divisor frame offset:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDivFrameLng
        '
        Me.lblDivFrameLng.AutoSize = True
        Me.lblDivFrameLng.BackColor = System.Drawing.SystemColors.Control
        Me.lblDivFrameLng.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDivFrameLng.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDivFrameLng.Location = New System.Drawing.Point(23, 467)
        Me.lblDivFrameLng.Name = "lblDivFrameLng"
        Me.lblDivFrameLng.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDivFrameLng.Size = New System.Drawing.Size(103, 13)
        Me.lblDivFrameLng.TabIndex = 47
        Me.lblDivFrameLng.Text = "Divisor frame length:"
        Me.lblDivFrameLng.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmToolbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(877, 677)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmToolbox"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Toolbox for normalization algorithm  based on sliding frame"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.panCutoffPeaks.ResumeLayout(False)
        Me.panCutoffPeaks.PerformLayout()
        Me.grpBesancon.ResumeLayout(False)
        Me.grpBesancon.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents grpBesancon As System.Windows.Forms.GroupBox
    Friend WithEvents rdBesanconLog As System.Windows.Forms.RadioButton
    Friend WithEvents rdNormalLog As System.Windows.Forms.RadioButton
    Friend WithEvents rdNoLog As System.Windows.Forms.RadioButton
    Public WithEvents cmdBesancon As System.Windows.Forms.Button
    Public WithEvents chkBesanconExceptions As System.Windows.Forms.CheckBox
    Public WithEvents txtDisplayScale As System.Windows.Forms.TextBox
    Public WithEvents cmdNoTransform As System.Windows.Forms.Button
    Public WithEvents cmdHolstein As System.Windows.Forms.Button
    Public WithEvents cmdBailliePilcher As System.Windows.Forms.Button
    Public WithEvents cmdPropLast2 As System.Windows.Forms.Button
    Public WithEvents txtAlgorithmName As System.Windows.Forms.TextBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents chkIncludeMeInDiv As System.Windows.Forms.CheckBox
    Public WithEvents txtDivisorFOffset As System.Windows.Forms.TextBox
    Public WithEvents txtDivisorFrameLength As System.Windows.Forms.TextBox
    Public WithEvents lblDisplayScale As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents lblDivFrameLng As System.Windows.Forms.Label
    Public WithEvents txtShortname As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtDividendFrameLength As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents panCutoffPeaks As System.Windows.Forms.Panel
    Friend WithEvents txtCutoffPeak As System.Windows.Forms.TextBox
    Friend WithEvents lblCutoffPeak2 As System.Windows.Forms.Label
    Friend WithEvents lblCutoffPeak1 As System.Windows.Forms.Label
    Public WithEvents cmdPropLast2LIMITED As System.Windows.Forms.Button
    Public WithEvents cmdP2Y3 As System.Windows.Forms.Button
#End Region 
End Class
