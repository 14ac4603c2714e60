<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOffset
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		AddHandler Load, AddressOf frmOffset_Load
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
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOk As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOk = New System.Windows.Forms.Button
		Me.grpBox = New System.Windows.Forms.GroupBox
		Me.txt_Offset = New System.Windows.Forms.TextBox
		Me.lblOffsetYear = New System.Windows.Forms.Label
		Me.rdb3 = New System.Windows.Forms.RadioButton
		Me.chkDateTarget = New System.Windows.Forms.CheckBox
		Me.rdb2 = New System.Windows.Forms.RadioButton
		Me.rdb1 = New System.Windows.Forms.RadioButton
		Me.cmdAddAndGetNext = New System.Windows.Forms.Button
		Me.cmdSkipAndGetNext = New System.Windows.Forms.Button
		Me.cmdAddAndStop = New System.Windows.Forms.Button
		Me.grpBox.SuspendLayout()
		Me.SuspendLayout()
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(307, 222)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(65, 25)
		Me.cmdCancel.TabIndex = 4
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOk.Location = New System.Drawing.Point(227, 222)
		Me.cmdOk.Name = "cmdOk"
		Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOk.Size = New System.Drawing.Size(65, 25)
		Me.cmdOk.TabIndex = 1
		Me.cmdOk.Text = "Ok"
		Me.cmdOk.UseVisualStyleBackColor = False
		Me.grpBox.Controls.Add(Me.txt_Offset)
		Me.grpBox.Controls.Add(Me.lblOffsetYear)
		Me.grpBox.Controls.Add(Me.rdb3)
		Me.grpBox.Controls.Add(Me.chkDateTarget)
		Me.grpBox.Controls.Add(Me.rdb2)
		Me.grpBox.Controls.Add(Me.rdb1)
		Me.grpBox.Location = New System.Drawing.Point(12, 12)
		Me.grpBox.Name = "grpBox"
		Me.grpBox.Size = New System.Drawing.Size(360, 167)
		Me.grpBox.TabIndex = 11
		Me.grpBox.TabStop = False
		Me.grpBox.Text = "Add several sample files to target collection"
		Me.txt_Offset.AcceptsReturn = True
		Me.txt_Offset.BackColor = System.Drawing.SystemColors.Window
		Me.txt_Offset.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt_Offset.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txt_Offset.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt_Offset.Location = New System.Drawing.Point(210, 39)
		Me.txt_Offset.MaxLength = 5
		Me.txt_Offset.Name = "txt_Offset"
		Me.txt_Offset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt_Offset.Size = New System.Drawing.Size(73, 29)
		Me.txt_Offset.TabIndex = 7
		Me.txt_Offset.Text = "0"
		Me.txt_Offset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.lblOffsetYear.AutoSize = True
		Me.lblOffsetYear.BackColor = System.Drawing.SystemColors.Control
		Me.lblOffsetYear.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOffsetYear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOffsetYear.Location = New System.Drawing.Point(292, 48)
		Me.lblOffsetYear.Name = "lblOffsetYear"
		Me.lblOffsetYear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOffsetYear.Size = New System.Drawing.Size(25, 13)
		Me.lblOffsetYear.TabIndex = 12
		Me.lblOffsetYear.Text = "(    )"
		Me.lblOffsetYear.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.rdb3.AutoSize = True
		Me.rdb3.BackColor = System.Drawing.SystemColors.Control
		Me.rdb3.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdb3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdb3.Location = New System.Drawing.Point(16, 130)
		Me.rdb3.Name = "rdb3"
		Me.rdb3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdb3.Size = New System.Drawing.Size(188, 30)
		Me.rdb3.TabIndex = 11
		Me.rdb3.Text = "Add according to individual dating." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ignore any undated candidate."
		Me.rdb3.UseVisualStyleBackColor = False
		Me.chkDateTarget.AutoSize = True
		Me.chkDateTarget.Location = New System.Drawing.Point(49, 100)
		Me.chkDateTarget.Name = "chkDateTarget"
		Me.chkDateTarget.Size = New System.Drawing.Size(196, 17)
		Me.chkDateTarget.TabIndex = 10
		Me.chkDateTarget.Text = "Date target collection accordingly to"
		Me.chkDateTarget.UseVisualStyleBackColor = True
		Me.rdb2.AutoSize = True
		Me.rdb2.BackColor = System.Drawing.SystemColors.Control
		Me.rdb2.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdb2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdb2.Location = New System.Drawing.Point(16, 50)
		Me.rdb2.Name = "rdb2"
		Me.rdb2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdb2.Size = New System.Drawing.Size(188, 43)
		Me.rdb2.TabIndex = 9
		Me.rdb2.TabStop = True
		Me.rdb2.Text = "Add according to individual dating " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "with youngest candidate" & " at offset:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ignore any undated candidate.  "
		Me.rdb2.UseVisualStyleBackColor = False
		Me.rdb1.AutoSize = True
		Me.rdb1.BackColor = System.Drawing.SystemColors.Control
		Me.rdb1.Checked = True
		Me.rdb1.Cursor = System.Windows.Forms.Cursors.Default
		Me.rdb1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.rdb1.Location = New System.Drawing.Point(16, 28)
		Me.rdb1.Name = "rdb1"
		Me.rdb1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.rdb1.Size = New System.Drawing.Size(101, 17)
		Me.rdb1.TabIndex = 6
		Me.rdb1.TabStop = True
		Me.rdb1.Text = "Add all at offset:"
		Me.rdb1.UseVisualStyleBackColor = False
		Me.cmdAddAndGetNext.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAddAndGetNext.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAddAndGetNext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAddAndGetNext.Location = New System.Drawing.Point(12, 222)
		Me.cmdAddAndGetNext.Name = "cmdAddAndGetNext"
		Me.cmdAddAndGetNext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAddAndGetNext.Size = New System.Drawing.Size(204, 25)
		Me.cmdAddAndGetNext.TabIndex = 12
		Me.cmdAddAndGetNext.Text = "Add, close and show next candidate"
		Me.cmdAddAndGetNext.UseVisualStyleBackColor = False
		Me.cmdSkipAndGetNext.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSkipAndGetNext.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSkipAndGetNext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSkipAndGetNext.Location = New System.Drawing.Point(12, 191)
		Me.cmdSkipAndGetNext.Name = "cmdSkipAndGetNext"
		Me.cmdSkipAndGetNext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSkipAndGetNext.Size = New System.Drawing.Size(204, 25)
		Me.cmdSkipAndGetNext.TabIndex = 13
		Me.cmdSkipAndGetNext.Text = "Skip, close and show next candidate"
		Me.cmdSkipAndGetNext.UseVisualStyleBackColor = False
		Me.cmdAddAndStop.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAddAndStop.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAddAndStop.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAddAndStop.Location = New System.Drawing.Point(270, 191)
		Me.cmdAddAndStop.Name = "cmdAddAndStop"
		Me.cmdAddAndStop.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAddAndStop.Size = New System.Drawing.Size(102, 25)
		Me.cmdAddAndStop.TabIndex = 14
		Me.cmdAddAndStop.Text = "Add and Stop"
		Me.cmdAddAndStop.UseVisualStyleBackColor = False
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(384, 253)
		Me.Controls.Add(Me.cmdAddAndStop)
		Me.Controls.Add(Me.cmdSkipAndGetNext)
		Me.Controls.Add(Me.cmdAddAndGetNext)
		Me.Controls.Add(Me.grpBox)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOk)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Location = New System.Drawing.Point(2, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmOffset"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.Text = "Setting an offset relative to the zero year of a collection"
		Me.grpBox.ResumeLayout(False)
		Me.grpBox.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents grpBox As System.Windows.Forms.GroupBox
	Public WithEvents rdb3 As System.Windows.Forms.RadioButton
	Friend WithEvents chkDateTarget As System.Windows.Forms.CheckBox
	Public WithEvents rdb2 As System.Windows.Forms.RadioButton
    Public WithEvents txt_Offset As System.Windows.Forms.TextBox
    Public WithEvents rdb1 As System.Windows.Forms.RadioButton
    Public WithEvents lblOffsetYear As System.Windows.Forms.Label
    Public WithEvents cmdAddAndGetNext As System.Windows.Forms.Button
    Public WithEvents cmdSkipAndGetNext As System.Windows.Forms.Button
    Public WithEvents cmdAddAndStop As System.Windows.Forms.Button
#End Region
End Class
