<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmAbout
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
	Public WithEvents txtlicense As System.Windows.Forms.TextBox
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents picIcon As System.Windows.Forms.PictureBox
	Public WithEvents lblRegisteredTo As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtlicense = New System.Windows.Forms.TextBox
		Me.Text2 = New System.Windows.Forms.TextBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.picIcon = New System.Windows.Forms.PictureBox
		Me.lblRegisteredTo = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.lblTitle = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.btnSpecialThanks = New System.Windows.Forms.Button
		CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'txtlicense
		'
		Me.txtlicense.AcceptsReturn = True
		Me.txtlicense.BackColor = System.Drawing.SystemColors.Info
		Me.txtlicense.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtlicense.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtlicense.Location = New System.Drawing.Point(31, 236)
		Me.txtlicense.MaxLength = 0
		Me.txtlicense.Multiline = True
		Me.txtlicense.Name = "txtlicense"
		Me.txtlicense.ReadOnly = True
		Me.txtlicense.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtlicense.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtlicense.Size = New System.Drawing.Size(573, 166)
		Me.txtlicense.TabIndex = 11
		Me.txtlicense.Text = resources.GetString("txtlicense.Text")
		'
		'Text2
		'
		Me.Text2.AcceptsReturn = True
		Me.Text2.BackColor = System.Drawing.SystemColors.Control
		Me.Text2.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text2.Location = New System.Drawing.Point(31, 186)
		Me.Text2.MaxLength = 0
		Me.Text2.Multiline = True
		Me.Text2.Name = "Text2"
		Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text2.Size = New System.Drawing.Size(561, 41)
		Me.Text2.TabIndex = 4
		Me.Text2.Text = "text1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "text2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "text3" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
		Me.Text2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(483, 576)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(121, 23)
		Me.cmdOK.TabIndex = 3
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'picIcon
		'
		Me.picIcon.BackColor = System.Drawing.SystemColors.Control
		Me.picIcon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.picIcon.Cursor = System.Windows.Forms.Cursors.Default
		Me.picIcon.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
		Me.picIcon.Location = New System.Drawing.Point(202, 37)
		Me.picIcon.Name = "picIcon"
		Me.picIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picIcon.Size = New System.Drawing.Size(204, 94)
		Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picIcon.TabIndex = 1
		Me.picIcon.TabStop = False
		'
		'lblRegisteredTo
		'
		Me.lblRegisteredTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblRegisteredTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRegisteredTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRegisteredTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRegisteredTo.Location = New System.Drawing.Point(34, 140)
		Me.lblRegisteredTo.Name = "lblRegisteredTo"
		Me.lblRegisteredTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRegisteredTo.Size = New System.Drawing.Size(561, 33)
		Me.lblRegisteredTo.TabIndex = 6
		Me.lblRegisteredTo.Text = "Registered to: xxx"
		Me.lblRegisteredTo.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(31, 543)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(529, 5)
		Me.Label4.TabIndex = 5
		'
		'lblTitle
		'
		Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTitle.ForeColor = System.Drawing.Color.Black
		Me.lblTitle.Location = New System.Drawing.Point(34, 13)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTitle.Size = New System.Drawing.Size(561, 23)
		Me.lblTitle.TabIndex = 2
		Me.lblTitle.Text = "CDendro - Syrenia dendro dating program"
		Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(28, 560)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(297, 39)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Copyright: 2019 Syrenia Elektronik && Data  AB, Examplegatan 1, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "SE-000 00 Ex" & _
		    "ampleby, Sweden. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Email: info@dendrovendor.example"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(106, 466)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(388, 60)
		Me.Label6.TabIndex = 12
		Me.Label6.Text = "Author: Syrenia Elektronik && Data AB" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Jane Doe" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "www.dendrovendor.example" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Special" & _
		    "ists in software development, Simulation and Technical Writing"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'btnSpecialThanks
		'
		Me.btnSpecialThanks.BackColor = System.Drawing.SystemColors.Control
		Me.btnSpecialThanks.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnSpecialThanks.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnSpecialThanks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnSpecialThanks.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnSpecialThanks.Location = New System.Drawing.Point(31, 478)
		Me.btnSpecialThanks.Name = "btnSpecialThanks"
		Me.btnSpecialThanks.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnSpecialThanks.Size = New System.Drawing.Size(136, 23)
		Me.btnSpecialThanks.TabIndex = 13
		Me.btnSpecialThanks.Text = "Special thanks to..."
		Me.btnSpecialThanks.UseVisualStyleBackColor = False
		'
		'frmAbout
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.BackColor = System.Drawing.SystemColors.Menu
		Me.CancelButton = Me.cmdOK
		Me.ClientSize = New System.Drawing.Size(639, 612)
		Me.Controls.Add(Me.btnSpecialThanks)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.txtlicense)
		Me.Controls.Add(Me.Text2)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.picIcon)
		Me.Controls.Add(Me.lblRegisteredTo)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.lblTitle)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 3)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAbout"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "About CDendro 9 - Syrenia dendro dating program"
		CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents btnSpecialThanks As System.Windows.Forms.Button
#End Region 
End Class
