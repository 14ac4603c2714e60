<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDisplaySettings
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
	Public WithEvents cmdStdSet As System.Windows.Forms.Button
	Public WithEvents cmdSave As System.Windows.Forms.Button
	Public WithEvents cmdRestore As System.Windows.Forms.Button
	Public WithEvents chklblFontBold As System.Windows.Forms.CheckBox
	Public WithEvents chkNumFontBold As System.Windows.Forms.CheckBox
	Public WithEvents chkNumber As System.Windows.Forms.CheckBox
	Public WithEvents chkLabels As System.Windows.Forms.CheckBox
	Public WithEvents lblColor3 As System.Windows.Forms.Label
	Public WithEvents lblColtxt3 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents lblColtxt2 As System.Windows.Forms.Label
	Public WithEvents lblColor2 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents lblColtxt1 As System.Windows.Forms.Label
	Public WithEvents lblColor1 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents lblColtxt0 As System.Windows.Forms.Label
	Public WithEvents lblColor0 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnOK As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDisplaySettings))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.scrNumFontSize = New System.Windows.Forms.VScrollBar
        Me.scrLblFontSize = New System.Windows.Forms.VScrollBar
        Me.cmdStdSet = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdRestore = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.txtLblFontSize = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtNumFontSize = New System.Windows.Forms.TextBox
        Me.chkBoldedPointMarks = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblColtxt4 = New System.Windows.Forms.Label
        Me.lblColor4 = New System.Windows.Forms.Label
        Me.chklblFontBold = New System.Windows.Forms.CheckBox
        Me.chkNumFontBold = New System.Windows.Forms.CheckBox
        Me.chkNumber = New System.Windows.Forms.CheckBox
        Me.chkLabels = New System.Windows.Forms.CheckBox
        Me.lblColor3 = New System.Windows.Forms.Label
        Me.lblColtxt3 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblColtxt2 = New System.Windows.Forms.Label
        Me.lblColor2 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblColtxt1 = New System.Windows.Forms.Label
        Me.lblColor1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblColtxt0 = New System.Windows.Forms.Label
        Me.lblColor0 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.myColorDialog = New System.Windows.Forms.ColorDialog
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'scrNumFontSize
        '
        Me.scrNumFontSize.LargeChange = 1
        Me.scrNumFontSize.Location = New System.Drawing.Point(111, 248)
        Me.scrNumFontSize.Maximum = 14
        Me.scrNumFontSize.Minimum = 8
        Me.scrNumFontSize.Name = "scrNumFontSize"
        Me.scrNumFontSize.Size = New System.Drawing.Size(25, 22)
        Me.scrNumFontSize.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.scrNumFontSize, "Click upper or lower button to change fontsize")
        Me.scrNumFontSize.Value = 14
        '
        'scrLblFontSize
        '
        Me.scrLblFontSize.LargeChange = 1
        Me.scrLblFontSize.Location = New System.Drawing.Point(264, 247)
        Me.scrLblFontSize.Maximum = 14
        Me.scrLblFontSize.Minimum = 8
        Me.scrLblFontSize.Name = "scrLblFontSize"
        Me.scrLblFontSize.Size = New System.Drawing.Size(25, 22)
        Me.scrLblFontSize.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.scrLblFontSize, "Click upper or lower button to change fontsize")
        Me.scrLblFontSize.Value = 14
        '
        'cmdStdSet
        '
        Me.cmdStdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStdSet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStdSet.Location = New System.Drawing.Point(8, 337)
        Me.cmdStdSet.Name = "cmdStdSet"
        Me.cmdStdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStdSet.Size = New System.Drawing.Size(105, 25)
        Me.cmdStdSet.TabIndex = 27
        Me.cmdStdSet.Text = "Standard settings"
        Me.cmdStdSet.UseVisualStyleBackColor = False
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Info
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSave.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Location = New System.Drawing.Point(159, 364)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSave.Size = New System.Drawing.Size(57, 41)
        Me.cmdSave.TabIndex = 17
        Me.cmdSave.Text = "Save settings"
        Me.ToolTip1.SetToolTip(Me.cmdSave, "Do not forget to save settings you want used also" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the next" & _
                " time you start CooRecorder!")
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'cmdRestore
        '
        Me.cmdRestore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRestore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRestore.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRestore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRestore.Location = New System.Drawing.Point(8, 369)
        Me.cmdRestore.Name = "cmdRestore"
        Me.cmdRestore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRestore.Size = New System.Drawing.Size(105, 36)
        Me.cmdRestore.TabIndex = 16
        Me.cmdRestore.Text = "Restore to saved settings"
        Me.cmdRestore.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtLblFontSize)
        Me.Frame1.Controls.Add(Me.scrLblFontSize)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.txtNumFontSize)
        Me.Frame1.Controls.Add(Me.scrNumFontSize)
        Me.Frame1.Controls.Add(Me.chkBoldedPointMarks)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.lblColtxt4)
        Me.Frame1.Controls.Add(Me.lblColor4)
        Me.Frame1.Controls.Add(Me.chklblFontBold)
        Me.Frame1.Controls.Add(Me.chkNumFontBold)
        Me.Frame1.Controls.Add(Me.chkNumber)
        Me.Frame1.Controls.Add(Me.chkLabels)
        Me.Frame1.Controls.Add(Me.lblColor3)
        Me.Frame1.Controls.Add(Me.lblColtxt3)
        Me.Frame1.Controls.Add(Me.Label12)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.lblColtxt2)
        Me.Frame1.Controls.Add(Me.lblColor2)
        Me.Frame1.Controls.Add(Me.Label10)
        Me.Frame1.Controls.Add(Me.lblColtxt1)
        Me.Frame1.Controls.Add(Me.lblColor1)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.lblColtxt0)
        Me.Frame1.Controls.Add(Me.lblColor0)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(345, 321)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "How to display data points and text"
        '
        'txtLblFontSize
        '
        Me.txtLblFontSize.AcceptsReturn = True
        Me.txtLblFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtLblFontSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLblFontSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLblFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLblFontSize.Location = New System.Drawing.Point(231, 248)
        Me.txtLblFontSize.MaxLength = 0
        Me.txtLblFontSize.Name = "txtLblFontSize"
        Me.txtLblFontSize.ReadOnly = True
        Me.txtLblFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLblFontSize.Size = New System.Drawing.Size(33, 20)
        Me.txtLblFontSize.TabIndex = 35
        Me.txtLblFontSize.Text = "8"
        Me.txtLblFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(180, 251)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(51, 14)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Fontsize:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtNumFontSize
        '
        Me.txtNumFontSize.AcceptsReturn = True
        Me.txtNumFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtNumFontSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNumFontSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNumFontSize.Location = New System.Drawing.Point(78, 249)
        Me.txtNumFontSize.MaxLength = 0
        Me.txtNumFontSize.Name = "txtNumFontSize"
        Me.txtNumFontSize.ReadOnly = True
        Me.txtNumFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNumFontSize.Size = New System.Drawing.Size(33, 20)
        Me.txtNumFontSize.TabIndex = 32
        Me.txtNumFontSize.Text = "8"
        Me.txtNumFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkBoldedPointMarks
        '
        Me.chkBoldedPointMarks.AutoSize = True
        Me.chkBoldedPointMarks.BackColor = System.Drawing.SystemColors.Control
        Me.chkBoldedPointMarks.Checked = True
        Me.chkBoldedPointMarks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBoldedPointMarks.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBoldedPointMarks.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBoldedPointMarks.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBoldedPointMarks.Location = New System.Drawing.Point(9, 291)
        Me.chkBoldedPointMarks.Name = "chkBoldedPointMarks"
        Me.chkBoldedPointMarks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBoldedPointMarks.Size = New System.Drawing.Size(138, 18)
        Me.chkBoldedPointMarks.TabIndex = 30
        Me.chkBoldedPointMarks.Text = "Use bolded point marks"
        Me.chkBoldedPointMarks.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 136)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(207, 14)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Color of vertical lines and help lines:"
        '
        'lblColtxt4
        '
        Me.lblColtxt4.AutoSize = True
        Me.lblColtxt4.BackColor = System.Drawing.SystemColors.Control
        Me.lblColtxt4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColtxt4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColtxt4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColtxt4.Location = New System.Drawing.Point(48, 161)
        Me.lblColtxt4.Name = "lblColtxt4"
        Me.lblColtxt4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColtxt4.Size = New System.Drawing.Size(117, 14)
        Me.lblColtxt4.TabIndex = 28
        Me.lblColtxt4.Text = "Color (click to change!)"
        '
        'lblColor4
        '
        Me.lblColor4.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lblColor4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColor4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColor4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColor4.Location = New System.Drawing.Point(16, 155)
        Me.lblColor4.Name = "lblColor4"
        Me.lblColor4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColor4.Size = New System.Drawing.Size(25, 25)
        Me.lblColor4.TabIndex = 27
        '
        'chklblFontBold
        '
        Me.chklblFontBold.BackColor = System.Drawing.SystemColors.Control
        Me.chklblFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.chklblFontBold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chklblFontBold.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chklblFontBold.Location = New System.Drawing.Point(179, 269)
        Me.chklblFontBold.Name = "chklblFontBold"
        Me.chklblFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chklblFontBold.Size = New System.Drawing.Size(57, 17)
        Me.chklblFontBold.TabIndex = 15
        Me.chklblFontBold.Text = "Bold"
        Me.chklblFontBold.UseVisualStyleBackColor = False
        '
        'chkNumFontBold
        '
        Me.chkNumFontBold.AutoSize = True
        Me.chkNumFontBold.BackColor = System.Drawing.SystemColors.Control
        Me.chkNumFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNumFontBold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNumFontBold.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNumFontBold.Location = New System.Drawing.Point(30, 269)
        Me.chkNumFontBold.Name = "chkNumFontBold"
        Me.chkNumFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNumFontBold.Size = New System.Drawing.Size(47, 18)
        Me.chkNumFontBold.TabIndex = 9
        Me.chkNumFontBold.Text = "Bold"
        Me.chkNumFontBold.UseVisualStyleBackColor = False
        '
        'chkNumber
        '
        Me.chkNumber.BackColor = System.Drawing.SystemColors.Control
        Me.chkNumber.Checked = True
        Me.chkNumber.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNumber.Location = New System.Drawing.Point(9, 210)
        Me.chkNumber.Name = "chkNumber"
        Me.chkNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNumber.Size = New System.Drawing.Size(149, 34)
        Me.chkNumber.TabIndex = 4
        Me.chkNumber.Text = "Show dat point numbers (Keyboard command = N)"
        Me.chkNumber.UseVisualStyleBackColor = False
        '
        'chkLabels
        '
        Me.chkLabels.BackColor = System.Drawing.SystemColors.Control
        Me.chkLabels.Checked = True
        Me.chkLabels.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLabels.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLabels.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLabels.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLabels.Location = New System.Drawing.Point(180, 210)
        Me.chkLabels.Name = "chkLabels"
        Me.chkLabels.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLabels.Size = New System.Drawing.Size(153, 34)
        Me.chkLabels.TabIndex = 3
        Me.chkLabels.Text = "Show point labels (Keyboard command = L)"
        Me.chkLabels.UseVisualStyleBackColor = False
        '
        'lblColor3
        '
        Me.lblColor3.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lblColor3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColor3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColor3.Location = New System.Drawing.Point(184, 99)
        Me.lblColor3.Name = "lblColor3"
        Me.lblColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColor3.Size = New System.Drawing.Size(25, 25)
        Me.lblColor3.TabIndex = 26
        '
        'lblColtxt3
        '
        Me.lblColtxt3.AutoSize = True
        Me.lblColtxt3.BackColor = System.Drawing.SystemColors.Control
        Me.lblColtxt3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColtxt3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColtxt3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColtxt3.Location = New System.Drawing.Point(216, 105)
        Me.lblColtxt3.Name = "lblColtxt3"
        Me.lblColtxt3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColtxt3.Size = New System.Drawing.Size(117, 14)
        Me.lblColtxt3.TabIndex = 25
        Me.lblColtxt3.Text = "Color (click to change!)"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(184, 80)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(45, 14)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "Marks:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(16, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(144, 14)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Seasonwood point color:"
        '
        'lblColtxt2
        '
        Me.lblColtxt2.AutoSize = True
        Me.lblColtxt2.BackColor = System.Drawing.SystemColors.Control
        Me.lblColtxt2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColtxt2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColtxt2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColtxt2.Location = New System.Drawing.Point(48, 105)
        Me.lblColtxt2.Name = "lblColtxt2"
        Me.lblColtxt2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColtxt2.Size = New System.Drawing.Size(117, 14)
        Me.lblColtxt2.TabIndex = 22
        Me.lblColtxt2.Text = "Color (click to change!)"
        '
        'lblColor2
        '
        Me.lblColor2.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lblColor2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColor2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColor2.Location = New System.Drawing.Point(16, 99)
        Me.lblColor2.Name = "lblColor2"
        Me.lblColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColor2.Size = New System.Drawing.Size(25, 25)
        Me.lblColor2.TabIndex = 21
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(184, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(119, 14)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Disabled point color:"
        '
        'lblColtxt1
        '
        Me.lblColtxt1.AutoSize = True
        Me.lblColtxt1.BackColor = System.Drawing.SystemColors.Control
        Me.lblColtxt1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColtxt1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColtxt1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColtxt1.Location = New System.Drawing.Point(216, 49)
        Me.lblColtxt1.Name = "lblColtxt1"
        Me.lblColtxt1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColtxt1.Size = New System.Drawing.Size(117, 14)
        Me.lblColtxt1.TabIndex = 19
        Me.lblColtxt1.Text = "Color (click to change!)"
        '
        'lblColor1
        '
        Me.lblColor1.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lblColor1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColor1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColor1.Location = New System.Drawing.Point(184, 43)
        Me.lblColor1.Name = "lblColor1"
        Me.lblColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColor1.Size = New System.Drawing.Size(25, 25)
        Me.lblColor1.TabIndex = 18
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(16, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(95, 14)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Data point color:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(177, 193)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(124, 14)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Data point text labels:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(6, 193)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(148, 14)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Data points and numbers:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(27, 252)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(51, 14)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Fontsize:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblColtxt0
        '
        Me.lblColtxt0.AutoSize = True
        Me.lblColtxt0.BackColor = System.Drawing.SystemColors.Control
        Me.lblColtxt0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColtxt0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColtxt0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColtxt0.Location = New System.Drawing.Point(48, 49)
        Me.lblColtxt0.Name = "lblColtxt0"
        Me.lblColtxt0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColtxt0.Size = New System.Drawing.Size(117, 14)
        Me.lblColtxt0.TabIndex = 6
        Me.lblColtxt0.Text = "Color (click to change!)"
        '
        'lblColor0
        '
        Me.lblColor0.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lblColor0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColor0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColor0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColor0.Location = New System.Drawing.Point(16, 43)
        Me.lblColor0.Name = "lblColor0"
        Me.lblColor0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColor0.Size = New System.Drawing.Size(25, 25)
        Me.lblColor0.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(295, 380)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(57, 25)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(223, 380)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(57, 25)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'frmDisplaySettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(364, 417)
        Me.Controls.Add(Me.cmdStdSet)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdRestore)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplaySettings"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Display settings for CooRecorder"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents myColorDialog As System.Windows.Forms.ColorDialog
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblColtxt4 As System.Windows.Forms.Label
	Public WithEvents lblColor4 As System.Windows.Forms.Label
	Public WithEvents chkBoldedPointMarks As System.Windows.Forms.CheckBox
	Public WithEvents txtNumFontSize As System.Windows.Forms.TextBox
	Friend WithEvents scrNumFontSize As System.Windows.Forms.VScrollBar
	Public WithEvents txtLblFontSize As System.Windows.Forms.TextBox
	Friend WithEvents scrLblFontSize As System.Windows.Forms.VScrollBar
	Public WithEvents Label2 As System.Windows.Forms.Label
#End Region 
End Class
