Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmAddSpec
#Region "Windows Form Designer generated code"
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
    Public WithEvents txtBestTTest As System.Windows.Forms.TextBox
    Public WithEvents chkStop As System.Windows.Forms.CheckBox
    Public WithEvents cmdSetDefault As System.Windows.Forms.Button
    Public WithEvents txtOverlap As System.Windows.Forms.TextBox
    Public WithEvents txtBestCorr As System.Windows.Forms.TextBox
    Public WithEvents chkAcceptZeroes As System.Windows.Forms.CheckBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddSpec))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtBlockCorrLimit = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtBlockwiseLag = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtBlockwiseLength = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.chkBlockwiseMatching = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkWithBlockChecking = New System.Windows.Forms.CheckBox
        Me.grpBlockCheckConditions = New System.Windows.Forms.GroupBox
        Me.txtBlockDist = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtBlockLength = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtChi2 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkStop = New System.Windows.Forms.CheckBox
        Me.chkAddAsCheckedSample = New System.Windows.Forms.CheckBox
        Me.rdExpandOldSide = New System.Windows.Forms.RadioButton
        Me.rdExpandYoungSide = New System.Windows.Forms.RadioButton
        Me.chkExtendedMg = New System.Windows.Forms.CheckBox
        Me.chkDisregardAddingBestFirst = New System.Windows.Forms.CheckBox
        Me.chkAlsoTowardsMeanOfSF = New System.Windows.Forms.CheckBox
        Me.txtBestTTest = New System.Windows.Forms.TextBox
        Me.cmdSetDefault = New System.Windows.Forms.Button
        Me.txtOverlap = New System.Windows.Forms.TextBox
        Me.txtBestCorr = New System.Windows.Forms.TextBox
        Me.chkAcceptZeroes = New System.Windows.Forms.CheckBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.rdFindBest = New System.Windows.Forms.RadioButton
        Me.txtMinTDiffToNext = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtStopAfterIdent = New System.Windows.Forms.TextBox
        Me.grpFinishAutoAdd = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtBestMeanTTest = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpBlockCheckConditions.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grpFinishAutoAdd.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtBlockCorrLimit
        '
        Me.txtBlockCorrLimit.AcceptsReturn = True
        Me.txtBlockCorrLimit.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlockCorrLimit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBlockCorrLimit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlockCorrLimit.Location = New System.Drawing.Point(251, 17)
        Me.txtBlockCorrLimit.MaxLength = 0
        Me.txtBlockCorrLimit.Name = "txtBlockCorrLimit"
        Me.txtBlockCorrLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBlockCorrLimit.Size = New System.Drawing.Size(49, 20)
        Me.txtBlockCorrLimit.TabIndex = 10
        Me.txtBlockCorrLimit.Text = "0.5"
        Me.txtBlockCorrLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtBlockCorrLimit, "Lowest correlation coefficient value" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "allowed for any block within a sample" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "which should be added.")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtBlockwiseLag)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtBlockwiseLength)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.chkBlockwiseMatching)
        Me.GroupBox1.Location = New System.Drawing.Point(463, 113)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(334, 74)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Blockwise matching"
        Me.ToolTip1.SetToolTip(Me.GroupBox1, "Look for samples that do not match because of e.g. a missing ring.")
        '
        'txtBlockwiseLag
        '
        Me.txtBlockwiseLag.AcceptsReturn = True
        Me.txtBlockwiseLag.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlockwiseLag.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBlockwiseLag.Enabled = False
        Me.txtBlockwiseLag.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlockwiseLag.Location = New System.Drawing.Point(271, 42)
        Me.txtBlockwiseLag.MaxLength = 0
        Me.txtBlockwiseLag.Name = "txtBlockwiseLag"
        Me.txtBlockwiseLag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBlockwiseLag.Size = New System.Drawing.Size(44, 20)
        Me.txtBlockwiseLag.TabIndex = 22
        Me.txtBlockwiseLag.Text = "20"
        Me.txtBlockwiseLag.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(164, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(99, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Block distance/lag:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtBlockwiseLength
        '
        Me.txtBlockwiseLength.AcceptsReturn = True
        Me.txtBlockwiseLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlockwiseLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBlockwiseLength.Enabled = False
        Me.txtBlockwiseLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlockwiseLength.Location = New System.Drawing.Point(85, 42)
        Me.txtBlockwiseLength.MaxLength = 0
        Me.txtBlockwiseLength.Name = "txtBlockwiseLength"
        Me.txtBlockwiseLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBlockwiseLength.Size = New System.Drawing.Size(49, 20)
        Me.txtBlockwiseLength.TabIndex = 20
        Me.txtBlockwiseLength.Text = "100"
        Me.txtBlockwiseLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(14, 45)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(69, 13)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Block length:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkBlockwiseMatching
        '
        Me.chkBlockwiseMatching.AutoSize = True
        Me.chkBlockwiseMatching.BackColor = System.Drawing.SystemColors.Control
        Me.chkBlockwiseMatching.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBlockwiseMatching.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBlockwiseMatching.Location = New System.Drawing.Point(15, 19)
        Me.chkBlockwiseMatching.Name = "chkBlockwiseMatching"
        Me.chkBlockwiseMatching.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBlockwiseMatching.Size = New System.Drawing.Size(144, 17)
        Me.chkBlockwiseMatching.TabIndex = 18
        Me.chkBlockwiseMatching.Text = "With blockwise matching"
        Me.ToolTip1.SetToolTip(Me.chkBlockwiseMatching, "Look for samples that do not match because of e.g. a missing ring.")
        Me.chkBlockwiseMatching.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkWithBlockChecking)
        Me.GroupBox2.Controls.Add(Me.grpBlockCheckConditions)
        Me.GroupBox2.Location = New System.Drawing.Point(463, 208)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(334, 123)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Block checking"
        Me.ToolTip1.SetToolTip(Me.GroupBox2, "See that the matching quality is good along all parts of the curve")
        '
        'chkWithBlockChecking
        '
        Me.chkWithBlockChecking.AutoSize = True
        Me.chkWithBlockChecking.BackColor = System.Drawing.SystemColors.Control
        Me.chkWithBlockChecking.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWithBlockChecking.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWithBlockChecking.Location = New System.Drawing.Point(15, 19)
        Me.chkWithBlockChecking.Name = "chkWithBlockChecking"
        Me.chkWithBlockChecking.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWithBlockChecking.Size = New System.Drawing.Size(124, 17)
        Me.chkWithBlockChecking.TabIndex = 18
        Me.chkWithBlockChecking.Text = "With block checking"
        Me.ToolTip1.SetToolTip(Me.chkWithBlockChecking, "See that the matching quality is good along all parts of the curve")
        Me.chkWithBlockChecking.UseVisualStyleBackColor = False
        '
        'grpBlockCheckConditions
        '
        Me.grpBlockCheckConditions.Controls.Add(Me.txtBlockDist)
        Me.grpBlockCheckConditions.Controls.Add(Me.Label9)
        Me.grpBlockCheckConditions.Controls.Add(Me.txtBlockLength)
        Me.grpBlockCheckConditions.Controls.Add(Me.Label8)
        Me.grpBlockCheckConditions.Controls.Add(Me.txtBlockCorrLimit)
        Me.grpBlockCheckConditions.Controls.Add(Me.Label7)
        Me.grpBlockCheckConditions.Enabled = False
        Me.grpBlockCheckConditions.Location = New System.Drawing.Point(15, 44)
        Me.grpBlockCheckConditions.Name = "grpBlockCheckConditions"
        Me.grpBlockCheckConditions.Size = New System.Drawing.Size(310, 73)
        Me.grpBlockCheckConditions.TabIndex = 17
        Me.grpBlockCheckConditions.TabStop = False
        Me.grpBlockCheckConditions.Text = "Conditions for block checking"
        '
        'txtBlockDist
        '
        Me.txtBlockDist.AcceptsReturn = True
        Me.txtBlockDist.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlockDist.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBlockDist.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlockDist.Location = New System.Drawing.Point(250, 45)
        Me.txtBlockDist.MaxLength = 0
        Me.txtBlockDist.Name = "txtBlockDist"
        Me.txtBlockDist.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBlockDist.Size = New System.Drawing.Size(49, 20)
        Me.txtBlockDist.TabIndex = 14
        Me.txtBlockDist.Text = "10"
        Me.txtBlockDist.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(167, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(80, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Block distance:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtBlockLength
        '
        Me.txtBlockLength.AcceptsReturn = True
        Me.txtBlockLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlockLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBlockLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlockLength.Location = New System.Drawing.Point(88, 45)
        Me.txtBlockLength.MaxLength = 0
        Me.txtBlockLength.Name = "txtBlockLength"
        Me.txtBlockLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBlockLength.Size = New System.Drawing.Size(49, 20)
        Me.txtBlockLength.TabIndex = 12
        Me.txtBlockLength.Text = "40"
        Me.txtBlockLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(17, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(69, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Block length:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(17, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(228, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Lowest correlation value allowed for any block:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtChi2
        '
        Me.txtChi2.AcceptsReturn = True
        Me.txtChi2.BackColor = System.Drawing.SystemColors.Window
        Me.txtChi2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtChi2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtChi2.Location = New System.Drawing.Point(368, 175)
        Me.txtChi2.MaxLength = 0
        Me.txtChi2.Name = "txtChi2"
        Me.txtChi2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtChi2.Size = New System.Drawing.Size(49, 20)
        Me.txtChi2.TabIndex = 20
        Me.txtChi2.Text = "2"
        Me.txtChi2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtChi2, resources.GetString("txtChi2.ToolTip"))
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(186, 179)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(177, 17)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Minimum Chi2 value for selection:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label11, "Extremely narrow ring widths (0.01 mm) might sometimes fool " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the normalizatio" & _
                "n algorithms to give a high correlation value " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for a false ""match""." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "In these case" & _
                "s the Chi2 value is normally not high.")
        '
        'chkStop
        '
        Me.chkStop.BackColor = System.Drawing.Color.LawnGreen
        Me.chkStop.Checked = True
        Me.chkStop.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStop.Location = New System.Drawing.Point(37, 270)
        Me.chkStop.Name = "chkStop"
        Me.chkStop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStop.Size = New System.Drawing.Size(216, 30)
        Me.chkStop.TabIndex = 12
        Me.chkStop.Text = "Stop before adding a candidate (incremental mode)"
        Me.ToolTip1.SetToolTip(Me.chkStop, "Uncheck (lights up as green) to RUN automatically without inspection of each samp" & _
                "le to add." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Check (lights up as red) to STOP for inspection before each ad" & _
                "dition.")
        Me.chkStop.UseVisualStyleBackColor = False
        '
        'chkAddAsCheckedSample
        '
        Me.chkAddAsCheckedSample.AutoSize = True
        Me.chkAddAsCheckedSample.BackColor = System.Drawing.SystemColors.Control
        Me.chkAddAsCheckedSample.Checked = True
        Me.chkAddAsCheckedSample.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddAsCheckedSample.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddAsCheckedSample.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddAsCheckedSample.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddAsCheckedSample.Location = New System.Drawing.Point(37, 310)
        Me.chkAddAsCheckedSample.Name = "chkAddAsCheckedSample"
        Me.chkAddAsCheckedSample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddAsCheckedSample.Size = New System.Drawing.Size(328, 17)
        Me.chkAddAsCheckedSample.TabIndex = 21
        Me.chkAddAsCheckedSample.Text = "Add as checked sample to enhance reference quality"
        Me.ToolTip1.SetToolTip(Me.chkAddAsCheckedSample, resources.GetString("chkAddAsCheckedSample.ToolTip"))
        Me.chkAddAsCheckedSample.UseVisualStyleBackColor = False
        '
        'rdExpandOldSide
        '
        Me.rdExpandOldSide.AutoSize = True
        Me.rdExpandOldSide.Location = New System.Drawing.Point(115, 16)
        Me.rdExpandOldSide.Name = "rdExpandOldSide"
        Me.rdExpandOldSide.Size = New System.Drawing.Size(117, 17)
        Me.rdExpandOldSide.TabIndex = 2
        Me.rdExpandOldSide.Text = "Try expand old side"
        Me.ToolTip1.SetToolTip(Me.rdExpandOldSide, "Will stop all expansion on young side")
        Me.rdExpandOldSide.UseVisualStyleBackColor = True
        '
        'rdExpandYoungSide
        '
        Me.rdExpandYoungSide.AutoSize = True
        Me.rdExpandYoungSide.Location = New System.Drawing.Point(254, 16)
        Me.rdExpandYoungSide.Name = "rdExpandYoungSide"
        Me.rdExpandYoungSide.Size = New System.Drawing.Size(132, 17)
        Me.rdExpandYoungSide.TabIndex = 1
        Me.rdExpandYoungSide.Text = "Try expand young side"
        Me.ToolTip1.SetToolTip(Me.rdExpandYoungSide, "Will stop all expansion on old side")
        Me.rdExpandYoungSide.UseVisualStyleBackColor = True
        '
        'chkExtendedMg
        '
        Me.chkExtendedMg.AutoSize = True
        Me.chkExtendedMg.BackColor = System.Drawing.SystemColors.Control
        Me.chkExtendedMg.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExtendedMg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExtendedMg.Location = New System.Drawing.Point(35, 237)
        Me.chkExtendedMg.Name = "chkExtendedMg"
        Me.chkExtendedMg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExtendedMg.Size = New System.Drawing.Size(148, 17)
        Me.chkExtendedMg.TabIndex = 19
        Me.chkExtendedMg.Text = "With extended messaging"
        Me.ToolTip1.SetToolTip(Me.chkExtendedMg, resources.GetString("chkExtendedMg.ToolTip"))
        Me.chkExtendedMg.UseVisualStyleBackColor = False
        '
        'chkDisregardAddingBestFirst
        '
        Me.chkDisregardAddingBestFirst.AutoSize = True
        Me.chkDisregardAddingBestFirst.BackColor = System.Drawing.SystemColors.Control
        Me.chkDisregardAddingBestFirst.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisregardAddingBestFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisregardAddingBestFirst.Location = New System.Drawing.Point(51, 337)
        Me.chkDisregardAddingBestFirst.Name = "chkDisregardAddingBestFirst"
        Me.chkDisregardAddingBestFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisregardAddingBestFirst.Size = New System.Drawing.Size(181, 17)
        Me.chkDisregardAddingBestFirst.TabIndex = 28
        Me.chkDisregardAddingBestFirst.Text = "Disregard adding Best match first"
        Me.ToolTip1.SetToolTip(Me.chkDisregardAddingBestFirst, resources.GetString("chkDisregardAddingBestFirst.ToolTip"))
        Me.chkDisregardAddingBestFirst.UseVisualStyleBackColor = False
        '
        'chkAlsoTowardsMeanOfSF
        '
        Me.chkAlsoTowardsMeanOfSF.BackColor = System.Drawing.SystemColors.Control
        Me.chkAlsoTowardsMeanOfSF.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAlsoTowardsMeanOfSF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAlsoTowardsMeanOfSF.Location = New System.Drawing.Point(15, 21)
        Me.chkAlsoTowardsMeanOfSF.Name = "chkAlsoTowardsMeanOfSF"
        Me.chkAlsoTowardsMeanOfSF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAlsoTowardsMeanOfSF.Size = New System.Drawing.Size(204, 33)
        Me.chkAlsoTowardsMeanOfSF.TabIndex = 29
        Me.chkAlsoTowardsMeanOfSF.Text = "Check also towards Mean of sliding frame algorithm"
        Me.ToolTip1.SetToolTip(Me.chkAlsoTowardsMeanOfSF, "After finding a candidate to add, check also CC and TT values" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "towards Mean o" & _
                "f Sliding Frame algorithm.")
        Me.chkAlsoTowardsMeanOfSF.UseVisualStyleBackColor = False
        '
        'txtBestTTest
        '
        Me.txtBestTTest.AcceptsReturn = True
        Me.txtBestTTest.BackColor = System.Drawing.SystemColors.Window
        Me.txtBestTTest.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBestTTest.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBestTTest.Location = New System.Drawing.Point(368, 102)
        Me.txtBestTTest.MaxLength = 0
        Me.txtBestTTest.Name = "txtBestTTest"
        Me.txtBestTTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBestTTest.Size = New System.Drawing.Size(49, 20)
        Me.txtBestTTest.TabIndex = 14
        Me.txtBestTTest.Text = "7"
        Me.txtBestTTest.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSetDefault
        '
        Me.cmdSetDefault.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSetDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetDefault.Location = New System.Drawing.Point(35, 394)
        Me.cmdSetDefault.Name = "cmdSetDefault"
        Me.cmdSetDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetDefault.Size = New System.Drawing.Size(114, 25)
        Me.cmdSetDefault.TabIndex = 10
        Me.cmdSetDefault.Text = "Set default values"
        Me.cmdSetDefault.UseVisualStyleBackColor = False
        '
        'txtOverlap
        '
        Me.txtOverlap.AcceptsReturn = True
        Me.txtOverlap.BackColor = System.Drawing.SystemColors.Window
        Me.txtOverlap.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOverlap.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOverlap.Location = New System.Drawing.Point(368, 148)
        Me.txtOverlap.MaxLength = 0
        Me.txtOverlap.Name = "txtOverlap"
        Me.txtOverlap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOverlap.Size = New System.Drawing.Size(49, 20)
        Me.txtOverlap.TabIndex = 9
        Me.txtOverlap.Text = "70"
        Me.txtOverlap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBestCorr
        '
        Me.txtBestCorr.AcceptsReturn = True
        Me.txtBestCorr.BackColor = System.Drawing.SystemColors.Window
        Me.txtBestCorr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBestCorr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBestCorr.Location = New System.Drawing.Point(368, 75)
        Me.txtBestCorr.MaxLength = 0
        Me.txtBestCorr.Name = "txtBestCorr"
        Me.txtBestCorr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBestCorr.Size = New System.Drawing.Size(49, 20)
        Me.txtBestCorr.TabIndex = 7
        Me.txtBestCorr.Text = "0.35"
        Me.txtBestCorr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkAcceptZeroes
        '
        Me.chkAcceptZeroes.AutoSize = True
        Me.chkAcceptZeroes.BackColor = System.Drawing.SystemColors.Control
        Me.chkAcceptZeroes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAcceptZeroes.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAcceptZeroes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAcceptZeroes.Location = New System.Drawing.Point(200, 202)
        Me.chkAcceptZeroes.Name = "chkAcceptZeroes"
        Me.chkAcceptZeroes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAcceptZeroes.Size = New System.Drawing.Size(217, 17)
        Me.chkAcceptZeroes.TabIndex = 2
        Me.chkAcceptZeroes.Text = "Add also samples with zero values inside"
        Me.chkAcceptZeroes.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(734, 394)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(56, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(661, 394)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(56, 25)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "Ok"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(122, 106)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(241, 17)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "TTest value at best match should be at least:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(37, 363)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(677, 15)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Please notice that members of your collection are UNCHECKED when they are selecte" & _
            "d for addition to your target collection!"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(186, 152)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(177, 17)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Overlap at matching point at least:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(96, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(267, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Correlation value at best match should be at least:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(25, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(148, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Conditions for adding:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rdExpandOldSide)
        Me.GroupBox3.Controls.Add(Me.rdExpandYoungSide)
        Me.GroupBox3.Controls.Add(Me.rdFindBest)
        Me.GroupBox3.Location = New System.Drawing.Point(28, 25)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(392, 40)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Which sample to select?"
        '
        'rdFindBest
        '
        Me.rdFindBest.AutoSize = True
        Me.rdFindBest.Checked = True
        Me.rdFindBest.Location = New System.Drawing.Point(0, 16)
        Me.rdFindBest.Name = "rdFindBest"
        Me.rdFindBest.Size = New System.Drawing.Size(100, 17)
        Me.rdFindBest.TabIndex = 0
        Me.rdFindBest.TabStop = True
        Me.rdFindBest.Text = "Find best match"
        Me.rdFindBest.UseVisualStyleBackColor = True
        '
        'txtMinTDiffToNext
        '
        Me.txtMinTDiffToNext.AcceptsReturn = True
        Me.txtMinTDiffToNext.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinTDiffToNext.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinTDiffToNext.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinTDiffToNext.Location = New System.Drawing.Point(368, 124)
        Me.txtMinTDiffToNext.MaxLength = 0
        Me.txtMinTDiffToNext.Name = "txtMinTDiffToNext"
        Me.txtMinTDiffToNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinTDiffToNext.Size = New System.Drawing.Size(49, 20)
        Me.txtMinTDiffToNext.TabIndex = 24
        Me.txtMinTDiffToNext.Text = "2"
        Me.txtMinTDiffToNext.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(70, 127)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(293, 13)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "Discrimination: Minimum TTest difference to next best match:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtStopAfterIdent
        '
        Me.txtStopAfterIdent.AcceptsReturn = True
        Me.txtStopAfterIdent.BackColor = System.Drawing.SystemColors.Window
        Me.txtStopAfterIdent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStopAfterIdent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStopAfterIdent.Location = New System.Drawing.Point(9, 15)
        Me.txtStopAfterIdent.MaxLength = 0
        Me.txtStopAfterIdent.Name = "txtStopAfterIdent"
        Me.txtStopAfterIdent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStopAfterIdent.Size = New System.Drawing.Size(171, 20)
        Me.txtStopAfterIdent.TabIndex = 25
        Me.txtStopAfterIdent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grpFinishAutoAdd
        '
        Me.grpFinishAutoAdd.Controls.Add(Me.txtStopAfterIdent)
        Me.grpFinishAutoAdd.Location = New System.Drawing.Point(245, 267)
        Me.grpFinishAutoAdd.Name = "grpFinishAutoAdd"
        Me.grpFinishAutoAdd.Size = New System.Drawing.Size(189, 44)
        Me.grpFinishAutoAdd.TabIndex = 27
        Me.grpFinishAutoAdd.TabStop = False
        Me.grpFinishAutoAdd.Text = "Stop autoAdd after adding ident..."
        Me.grpFinishAutoAdd.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtBestMeanTTest)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.chkAlsoTowardsMeanOfSF)
        Me.GroupBox4.Location = New System.Drawing.Point(463, 41)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(334, 66)
        Me.GroupBox4.TabIndex = 30
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Extra check to Mean of Sliding Frame Algorithm"
        '
        'txtBestMeanTTest
        '
        Me.txtBestMeanTTest.AcceptsReturn = True
        Me.txtBestMeanTTest.BackColor = System.Drawing.SystemColors.Window
        Me.txtBestMeanTTest.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBestMeanTTest.Enabled = False
        Me.txtBestMeanTTest.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBestMeanTTest.Location = New System.Drawing.Point(271, 27)
        Me.txtBestMeanTTest.MaxLength = 0
        Me.txtBestMeanTTest.Name = "txtBestMeanTTest"
        Me.txtBestMeanTTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBestMeanTTest.Size = New System.Drawing.Size(44, 20)
        Me.txtBestMeanTTest.TabIndex = 31
        Me.txtBestMeanTTest.Text = "6.0"
        Me.txtBestMeanTTest.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(218, 30)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(50, 13)
        Me.Label13.TabIndex = 30
        Me.Label13.Text = "TTest >="
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAddSpec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(812, 432)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.chkDisregardAddingBestFirst)
        Me.Controls.Add(Me.grpFinishAutoAdd)
        Me.Controls.Add(Me.chkExtendedMg)
        Me.Controls.Add(Me.txtMinTDiffToNext)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.chkAddAsCheckedSample)
        Me.Controls.Add(Me.txtChi2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.txtBestTTest)
        Me.Controls.Add(Me.chkStop)
        Me.Controls.Add(Me.cmdSetDefault)
        Me.Controls.Add(Me.txtOverlap)
        Me.Controls.Add(Me.txtBestCorr)
        Me.Controls.Add(Me.chkAcceptZeroes)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddSpec"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Options for adding members of this collection to a target collection"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpBlockCheckConditions.ResumeLayout(False)
        Me.grpBlockCheckConditions.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.grpFinishAutoAdd.ResumeLayout(False)
        Me.grpFinishAutoAdd.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents chkWithBlockChecking As System.Windows.Forms.CheckBox
    Friend WithEvents grpBlockCheckConditions As System.Windows.Forms.GroupBox
    Public WithEvents txtBlockDist As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents txtBlockLength As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents txtBlockCorrLimit As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents chkExtendedMg As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents txtBlockwiseLag As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtBlockwiseLength As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents chkBlockwiseMatching As System.Windows.Forms.CheckBox
    Public WithEvents txtChi2 As System.Windows.Forms.TextBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents chkAddAsCheckedSample As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rdExpandOldSide As System.Windows.Forms.RadioButton
    Friend WithEvents rdExpandYoungSide As System.Windows.Forms.RadioButton
    Friend WithEvents rdFindBest As System.Windows.Forms.RadioButton
    Public WithEvents txtMinTDiffToNext As System.Windows.Forms.TextBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents txtStopAfterIdent As System.Windows.Forms.TextBox
    Friend WithEvents grpFinishAutoAdd As System.Windows.Forms.GroupBox
    Public WithEvents chkDisregardAddingBestFirst As System.Windows.Forms.CheckBox
    Public WithEvents chkAlsoTowardsMeanOfSF As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents txtBestMeanTTest As System.Windows.Forms.TextBox
    Public WithEvents Label13 As System.Windows.Forms.Label
#End Region
End Class
