<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCondReportSetting
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents rdNoEndYear As System.Windows.Forms.RadioButton
	Friend WithEvents rdEndYearColumn As System.Windows.Forms.RadioButton
	Friend WithEvents rdEndYearIntervalColumn As System.Windows.Forms.RadioButton
	Friend WithEvents rdEndYearIntervalExtendsComment As System.Windows.Forms.RadioButton
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.rdNoEndYear = New System.Windows.Forms.RadioButton
        Me.rdEndYearColumn = New System.Windows.Forms.RadioButton
        Me.rdEndYearIntervalColumn = New System.Windows.Forms.RadioButton
        Me.rdEndYearIntervalExtendsComment = New System.Windows.Forms.RadioButton
        Me.cmdDefault = New System.Windows.Forms.Button
        Me.lblDatingWarning = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(340, 167)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(57, 25)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(268, 167)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(57, 25)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "Ok"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'rdNoEndYear
        '
        Me.rdNoEndYear.AutoSize = True
        Me.rdNoEndYear.Location = New System.Drawing.Point(18, 36)
        Me.rdNoEndYear.Name = "rdNoEndYear"
        Me.rdNoEndYear.Size = New System.Drawing.Size(180, 17)
        Me.rdNoEndYear.TabIndex = 4
        Me.rdNoEndYear.Text = "No end year column for members"
        Me.rdNoEndYear.UseVisualStyleBackColor = True
        '
        'rdEndYearColumn
        '
        Me.rdEndYearColumn.AutoSize = True
        Me.rdEndYearColumn.Checked = True
        Me.rdEndYearColumn.Location = New System.Drawing.Point(18, 66)
        Me.rdEndYearColumn.Name = "rdEndYearColumn"
        Me.rdEndYearColumn.Size = New System.Drawing.Size(209, 17)
        Me.rdEndYearColumn.TabIndex = 5
        Me.rdEndYearColumn.TabStop = True
        Me.rdEndYearColumn.Text = "Separate end year column for members"
        Me.rdEndYearColumn.UseVisualStyleBackColor = True
        '
        'rdEndYearIntervalColumn
        '
        Me.rdEndYearIntervalColumn.AutoSize = True
        Me.rdEndYearIntervalColumn.Location = New System.Drawing.Point(18, 96)
        Me.rdEndYearIntervalColumn.Name = "rdEndYearIntervalColumn"
        Me.rdEndYearIntervalColumn.Size = New System.Drawing.Size(370, 17)
        Me.rdEndYearIntervalColumn.TabIndex = 6
        Me.rdEndYearIntervalColumn.Text = "Members year interval in front of comment (as a column like ""1740-1950"")"
        Me.rdEndYearIntervalColumn.UseVisualStyleBackColor = True
        '
        'rdEndYearIntervalExtendsComment
        '
        Me.rdEndYearIntervalExtendsComment.AutoSize = True
        Me.rdEndYearIntervalExtendsComment.Location = New System.Drawing.Point(18, 126)
        Me.rdEndYearIntervalExtendsComment.Name = "rdEndYearIntervalExtendsComment"
        Me.rdEndYearIntervalExtendsComment.Size = New System.Drawing.Size(281, 17)
        Me.rdEndYearIntervalExtendsComment.TabIndex = 7
        Me.rdEndYearIntervalExtendsComment.Text = "Members year interval as an extension of the comment"
        Me.rdEndYearIntervalExtendsComment.UseVisualStyleBackColor = True
        '
        'cmdDefault
        '
        Me.cmdDefault.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefault.Location = New System.Drawing.Point(18, 167)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefault.Size = New System.Drawing.Size(97, 25)
        Me.cmdDefault.TabIndex = 10
        Me.cmdDefault.Text = "Reset to defaults"
        Me.cmdDefault.UseVisualStyleBackColor = False
        '
        'lblDatingWarning
        '
        Me.lblDatingWarning.AutoSize = True
        Me.lblDatingWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatingWarning.Location = New System.Drawing.Point(61, 2)
        Me.lblDatingWarning.Name = "lblDatingWarning"
        Me.lblDatingWarning.Size = New System.Drawing.Size(263, 30)
        Me.lblDatingWarning.TabIndex = 11
        Me.lblDatingWarning.Text = "These settings will not be used until you" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "see that your Refer" & _
            "ence is DATED!"
        Me.lblDatingWarning.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmCondReportSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(415, 201)
        Me.Controls.Add(Me.lblDatingWarning)
        Me.Controls.Add(Me.cmdDefault)
        Me.Controls.Add(Me.rdEndYearIntervalExtendsComment)
        Me.Controls.Add(Me.rdEndYearIntervalColumn)
        Me.Controls.Add(Me.rdEndYearColumn)
        Me.Controls.Add(Me.rdNoEndYear)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCondReportSetting"
        Me.ShowInTaskbar = False
        Me.Text = "Condensed Report Settings used when Reference is DATED"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdDefault As System.Windows.Forms.Button
    Friend WithEvents lblDatingWarning As System.Windows.Forms.Label
#End Region
End Class
