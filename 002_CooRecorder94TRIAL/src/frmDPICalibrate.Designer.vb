<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDPICalibrate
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public WithEvents txtDistance As System.Windows.Forms.TextBox
	Public WithEvents lblNumPixels As System.Windows.Forms.Label
	Public WithEvents lblPixels As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDPICalibrate))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOk = New System.Windows.Forms.Button
		Me.txtDistance = New System.Windows.Forms.TextBox
		Me.lblNumPixels = New System.Windows.Forms.Label
		Me.lblPixels = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		' 
		'cmdCancel
		' 
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(378, 111)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(57, 25)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		' 
		'cmdOk
		' 
		Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOk.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOk.Location = New System.Drawing.Point(306, 111)
		Me.cmdOk.Name = "cmdOk"
		Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOk.Size = New System.Drawing.Size(57, 25)
		Me.cmdOk.TabIndex = 2
		Me.cmdOk.Text = "OK"
		Me.cmdOk.UseVisualStyleBackColor = False
		' 
		'txtDistance
		' 
		Me.txtDistance.AcceptsReturn = True
		Me.txtDistance.BackColor = System.Drawing.SystemColors.Window
		Me.txtDistance.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDistance.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDistance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDistance.Location = New System.Drawing.Point(366, 63)
		Me.txtDistance.MaxLength = 0
		Me.txtDistance.Name = "txtDistance"
		Me.txtDistance.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDistance.Size = New System.Drawing.Size(65, 22)
		Me.txtDistance.TabIndex = 0
		Me.txtDistance.Text = "98.76"
		Me.txtDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		' 
		'lblNumPixels
		' 
		Me.lblNumPixels.BackColor = System.Drawing.SystemColors.Control
		Me.lblNumPixels.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblNumPixels.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNumPixels.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNumPixels.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNumPixels.Location = New System.Drawing.Point(366, 15)
		Me.lblNumPixels.Name = "lblNumPixels"
		Me.lblNumPixels.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNumPixels.Size = New System.Drawing.Size(65, 21)
		Me.lblNumPixels.TabIndex = 5
		Me.lblNumPixels.Text = "000"
		Me.lblNumPixels.TextAlign = System.Drawing.ContentAlignment.TopCenter
		' 
		'lblPixels
		' 
		Me.lblPixels.BackColor = System.Drawing.SystemColors.Control
		Me.lblPixels.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPixels.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPixels.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPixels.Location = New System.Drawing.Point(102, 18)
		Me.lblPixels.Name = "lblPixels"
		Me.lblPixels.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPixels.Size = New System.Drawing.Size(257, 21)
		Me.lblPixels.TabIndex = 4
		Me.lblPixels.Text = "Number of pixels between your calibration points:"
		Me.lblPixels.TextAlign = System.Drawing.ContentAlignment.TopRight
		' 
		'Label1
		' 
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(118, 68)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(242, 14)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "Distance between calibration points (millimetres):"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		' 
		'frmDPICalibrate
		' 
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 14!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(452, 146)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOk)
		Me.Controls.Add(Me.txtDistance)
		Me.Controls.Add(Me.lblNumPixels)
		Me.Controls.Add(Me.lblPixels)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(2, 21)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmDPICalibrate"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Specify distance between calibration points"
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
