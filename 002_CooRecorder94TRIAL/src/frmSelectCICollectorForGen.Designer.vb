<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectCICollectorForGen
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.chkColorChannelFrameDisplay = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkRunAllCICollectors = New System.Windows.Forms.CheckBox
        Me.lblCalibratedOrNot = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(292, 236)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(57, 25)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(229, 236)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(57, 25)
        Me.btnOK.TabIndex = 27
        Me.btnOK.Text = "Ok"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'chkColorChannelFrameDisplay
        '
        Me.chkColorChannelFrameDisplay.AutoSize = True
        Me.chkColorChannelFrameDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.chkColorChannelFrameDisplay.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkColorChannelFrameDisplay.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkColorChannelFrameDisplay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkColorChannelFrameDisplay.Location = New System.Drawing.Point(31, 30)
        Me.chkColorChannelFrameDisplay.Name = "chkColorChannelFrameDisplay"
        Me.chkColorChannelFrameDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkColorChannelFrameDisplay.Size = New System.Drawing.Size(267, 18)
        Me.chkColorChannelFrameDisplay.TabIndex = 68
        Me.chkColorChannelFrameDisplay.Text = "Show where data is picked to create CI data"
        Me.chkColorChannelFrameDisplay.UseVisualStyleBackColor = False
        '
        'chkRunAllCICollectors
        '
        Me.chkRunAllCICollectors.AutoSize = True
        Me.chkRunAllCICollectors.BackColor = System.Drawing.SystemColors.Control
        Me.chkRunAllCICollectors.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRunAllCICollectors.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRunAllCICollectors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRunAllCICollectors.Location = New System.Drawing.Point(31, 197)
        Me.chkRunAllCICollectors.Name = "chkRunAllCICollectors"
        Me.chkRunAllCICollectors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRunAllCICollectors.Size = New System.Drawing.Size(312, 18)
        Me.chkRunAllCICollectors.TabIndex = 70
        Me.chkRunAllCICollectors.Text = "Run ALL enabled CI collectors (and save .wid-files)?"
        Me.ToolTip1.SetToolTip(Me.chkRunAllCICollectors, "(Show where data is picked is then disabled.)")
        Me.chkRunAllCICollectors.UseVisualStyleBackColor = False
        '
        'lblCalibratedOrNot
        '
        Me.lblCalibratedOrNot.AutoSize = True
        Me.lblCalibratedOrNot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCalibratedOrNot.Location = New System.Drawing.Point(28, 9)
        Me.lblCalibratedOrNot.Name = "lblCalibratedOrNot"
        Me.lblCalibratedOrNot.Size = New System.Drawing.Size(251, 13)
        Me.lblCalibratedOrNot.TabIndex = 69
        Me.lblCalibratedOrNot.Text = "Creating calibrated/uncalibrated CI values!"
        '
        'frmSelectCICollectorForGen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(514, 273)
        Me.Controls.Add(Me.chkRunAllCICollectors)
        Me.Controls.Add(Me.lblCalibratedOrNot)
        Me.Controls.Add(Me.chkColorChannelFrameDisplay)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectCICollectorForGen"
        Me.ShowIcon = False
        Me.Text = "Select a CI collector for CI data generation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents chkColorChannelFrameDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblCalibratedOrNot As System.Windows.Forms.Label
    Public WithEvents chkRunAllCICollectors As System.Windows.Forms.CheckBox
End Class
