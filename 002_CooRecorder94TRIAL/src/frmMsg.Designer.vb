<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMsg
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
	Public WithEvents chkDoNotShowAgain As System.Windows.Forms.CheckBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblTxt As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMsg))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.chkDoNotShowAgain = New System.Windows.Forms.CheckBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblTxt = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'frmMsg
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Text = "CooRecorder"
        Me.ClientSize = New System.Drawing.Size(419, 189)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = True
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmMsg"
        '
        'chkDoNotShowAgain
        '
        Me.chkDoNotShowAgain.Text = "Do not show this message again today!"
        Me.chkDoNotShowAgain.Size = New System.Drawing.Size(233, 17)
        Me.chkDoNotShowAgain.Location = New System.Drawing.Point(8, 128)
        Me.chkDoNotShowAgain.TabIndex = 3
        Me.chkDoNotShowAgain.Visible = False
        Me.chkDoNotShowAgain.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoNotShowAgain.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkDoNotShowAgain.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.chkDoNotShowAgain.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoNotShowAgain.CausesValidation = True
        Me.chkDoNotShowAgain.Enabled = True
        Me.chkDoNotShowAgain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoNotShowAgain.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDoNotShowAgain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoNotShowAgain.Appearance = System.Windows.Forms.Appearance.Normal
        Me.chkDoNotShowAgain.TabStop = True
        Me.chkDoNotShowAgain.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.chkDoNotShowAgain.Name = "chkDoNotShowAgain"
        '
        'cmdCancel
        '
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = Me.cmdCancel
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.Size = New System.Drawing.Size(57, 25)
        Me.cmdCancel.Location = New System.Drawing.Point(128, 152)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = True
        Me.cmdCancel.Enabled = True
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.TabStop = True
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdOK.Text = "Ok"
        Me.cmdOK.Size = New System.Drawing.Size(57, 25)
        Me.cmdOK.Location = New System.Drawing.Point(32, 152)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.CausesValidation = True
        Me.cmdOK.Enabled = True
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.TabStop = True
        Me.cmdOK.Name = "cmdOK"
        '
        'lblTxt
        '
        Me.lblTxt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblTxt.Text = "lbltxt"
        Me.lblTxt.Size = New System.Drawing.Size(389, 13)
        Me.lblTxt.Location = New System.Drawing.Point(17, 16)
        Me.lblTxt.TabIndex = 0
        Me.lblTxt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTxt.BackColor = System.Drawing.SystemColors.Control
        Me.lblTxt.Enabled = True
        Me.lblTxt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTxt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTxt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTxt.UseMnemonic = True
        Me.lblTxt.Visible = True
        Me.lblTxt.AutoSize = True
        Me.lblTxt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblTxt.Name = "lblTxt"
        Me.Controls.Add(chkDoNotShowAgain)
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(cmdOK)
        Me.Controls.Add(lblTxt)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region 
End Class
