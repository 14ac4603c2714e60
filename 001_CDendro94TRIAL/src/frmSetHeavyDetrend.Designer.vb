<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetHeavyDetrend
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
        Me.grpHeavyDetrend = New System.Windows.Forms.GroupBox()
        Me.cmdSetDefault = New System.Windows.Forms.Button()
        Me.chkHeavyDetrendIncludeCurrent = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtHeavyDetrendStartDepreciation = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtHeavyDetrendDepreciation = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.txtHeavyDetrendMinFrameLength = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtHeavyDetrendFrameLength = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmdRestore = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.grpHeavyDetrend.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpHeavyDetrend
        '
        Me.grpHeavyDetrend.Controls.Add(Me.cmdSetDefault)
        Me.grpHeavyDetrend.Controls.Add(Me.chkHeavyDetrendIncludeCurrent)
        Me.grpHeavyDetrend.Controls.Add(Me.GroupBox6)
        Me.grpHeavyDetrend.Controls.Add(Me.GroupBox7)
        Me.grpHeavyDetrend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpHeavyDetrend.Location = New System.Drawing.Point(12, 12)
        Me.grpHeavyDetrend.Name = "grpHeavyDetrend"
        Me.grpHeavyDetrend.Size = New System.Drawing.Size(323, 143)
        Me.grpHeavyDetrend.TabIndex = 62
        Me.grpHeavyDetrend.TabStop = False
        Me.grpHeavyDetrend.Text = "Heavy detrend algorithm"
        '
        'cmdSetDefault
        '
        Me.cmdSetDefault.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSetDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetDefault.Location = New System.Drawing.Point(237, 113)
        Me.cmdSetDefault.Name = "cmdSetDefault"
        Me.cmdSetDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetDefault.Size = New System.Drawing.Size(72, 22)
        Me.cmdSetDefault.TabIndex = 39
        Me.cmdSetDefault.Text = "Set defaults"
        Me.cmdSetDefault.UseVisualStyleBackColor = False
        '
        'chkHeavyDetrendIncludeCurrent
        '
        Me.chkHeavyDetrendIncludeCurrent.AutoSize = True
        Me.chkHeavyDetrendIncludeCurrent.Checked = True
        Me.chkHeavyDetrendIncludeCurrent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHeavyDetrendIncludeCurrent.Location = New System.Drawing.Point(6, 113)
        Me.chkHeavyDetrendIncludeCurrent.Name = "chkHeavyDetrendIncludeCurrent"
        Me.chkHeavyDetrendIncludeCurrent.Size = New System.Drawing.Size(221, 17)
        Me.chkHeavyDetrendIncludeCurrent.TabIndex = 38
        Me.chkHeavyDetrendIncludeCurrent.Text = "Include current point in frame mean value"
        Me.chkHeavyDetrendIncludeCurrent.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtHeavyDetrendStartDepreciation)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.txtHeavyDetrendDepreciation)
        Me.GroupBox6.Controls.Add(Me.Label14)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(6, 67)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(303, 40)
        Me.GroupBox6.TabIndex = 37
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Depreciation factor"
        '
        'txtHeavyDetrendStartDepreciation
        '
        Me.txtHeavyDetrendStartDepreciation.Location = New System.Drawing.Point(71, 14)
        Me.txtHeavyDetrendStartDepreciation.Name = "txtHeavyDetrendStartDepreciation"
        Me.txtHeavyDetrendStartDepreciation.Size = New System.Drawing.Size(43, 20)
        Me.txtHeavyDetrendStartDepreciation.TabIndex = 42
        Me.txtHeavyDetrendStartDepreciation.Text = "0.9"
        Me.txtHeavyDetrendStartDepreciation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(119, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(130, 13)
        Me.Label16.TabIndex = 41
        Me.Label16.Text = "Stepwise reduction factor:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHeavyDetrendDepreciation
        '
        Me.txtHeavyDetrendDepreciation.Location = New System.Drawing.Point(251, 14)
        Me.txtHeavyDetrendDepreciation.Name = "txtHeavyDetrendDepreciation"
        Me.txtHeavyDetrendDepreciation.Size = New System.Drawing.Size(43, 20)
        Me.txtHeavyDetrendDepreciation.TabIndex = 40
        Me.txtHeavyDetrendDepreciation.Text = "0.9"
        Me.txtHeavyDetrendDepreciation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(9, 17)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(58, 13)
        Me.Label14.TabIndex = 38
        Me.Label14.Text = "Start value"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.txtHeavyDetrendMinFrameLength)
        Me.GroupBox7.Controls.Add(Me.Label10)
        Me.GroupBox7.Controls.Add(Me.txtHeavyDetrendFrameLength)
        Me.GroupBox7.Controls.Add(Me.Label13)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(281, 45)
        Me.GroupBox7.TabIndex = 36
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Frame length"
        '
        'txtHeavyDetrendMinFrameLength
        '
        Me.txtHeavyDetrendMinFrameLength.Location = New System.Drawing.Point(228, 15)
        Me.txtHeavyDetrendMinFrameLength.Name = "txtHeavyDetrendMinFrameLength"
        Me.txtHeavyDetrendMinFrameLength.Size = New System.Drawing.Size(43, 20)
        Me.txtHeavyDetrendMinFrameLength.TabIndex = 42
        Me.txtHeavyDetrendMinFrameLength.Text = "10"
        Me.txtHeavyDetrendMinFrameLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(144, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 13)
        Me.Label10.TabIndex = 41
        Me.Label10.Text = "Minimum length:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHeavyDetrendFrameLength
        '
        Me.txtHeavyDetrendFrameLength.Location = New System.Drawing.Point(95, 15)
        Me.txtHeavyDetrendFrameLength.Name = "txtHeavyDetrendFrameLength"
        Me.txtHeavyDetrendFrameLength.Size = New System.Drawing.Size(43, 20)
        Me.txtHeavyDetrendFrameLength.TabIndex = 40
        Me.txtHeavyDetrendFrameLength.Text = "15"
        Me.txtHeavyDetrendFrameLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(85, 13)
        Me.Label13.TabIndex = 38
        Me.Label13.Text = "Standard length:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdRestore
        '
        Me.cmdRestore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRestore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRestore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdRestore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRestore.Location = New System.Drawing.Point(115, 167)
        Me.cmdRestore.Name = "cmdRestore"
        Me.cmdRestore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRestore.Size = New System.Drawing.Size(78, 25)
        Me.cmdRestore.TabIndex = 61
        Me.cmdRestore.Text = "Restore"
        Me.cmdRestore.UseVisualStyleBackColor = False
        '
        'cmdApply
        '
        Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
        Me.cmdApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdApply.Location = New System.Drawing.Point(12, 167)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdApply.Size = New System.Drawing.Size(97, 25)
        Me.cmdApply.TabIndex = 60
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(199, 167)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(65, 25)
        Me.cmdOK.TabIndex = 59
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
        Me.cmdCancel.Location = New System.Drawing.Point(270, 167)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(65, 25)
        Me.cmdCancel.TabIndex = 58
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'frmSetHeavyDetrend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(348, 202)
        Me.Controls.Add(Me.grpHeavyDetrend)
        Me.Controls.Add(Me.cmdRestore)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetHeavyDetrend"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Set Heavy Detrend parameters"
        Me.grpHeavyDetrend.ResumeLayout(False)
        Me.grpHeavyDetrend.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpHeavyDetrend As System.Windows.Forms.GroupBox
    Friend WithEvents chkHeavyDetrendIncludeCurrent As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtHeavyDetrendStartDepreciation As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtHeavyDetrendDepreciation As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents txtHeavyDetrendMinFrameLength As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtHeavyDetrendFrameLength As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents cmdRestore As System.Windows.Forms.Button
    Public WithEvents cmdApply As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdSetDefault As System.Windows.Forms.Button
End Class
