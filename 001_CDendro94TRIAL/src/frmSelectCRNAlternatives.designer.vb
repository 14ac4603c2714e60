<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSelectCRNAlternatives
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
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lbl_rwlCrnsFilename = New System.Windows.Forms.Label
        Me.grpSelectTags = New System.Windows.Forms.GroupBox
        Me.chkPattern = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(170, 187)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(70, 25)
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
        Me.cmdOK.Location = New System.Drawing.Point(94, 187)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(70, 25)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lbl_rwlCrnsFilename
        '
        Me.lbl_rwlCrnsFilename.AutoSize = True
        Me.lbl_rwlCrnsFilename.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_rwlCrnsFilename.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_rwlCrnsFilename.Location = New System.Drawing.Point(26, 9)
        Me.lbl_rwlCrnsFilename.Name = "lbl_rwlCrnsFilename"
        Me.lbl_rwlCrnsFilename.Size = New System.Drawing.Size(127, 17)
        Me.lbl_rwlCrnsFilename.TabIndex = 9
        Me.lbl_rwlCrnsFilename.Text = "rwl_crns file name"
        '
        'grpSelectTags
        '
        Me.grpSelectTags.Location = New System.Drawing.Point(26, 43)
        Me.grpSelectTags.Name = "grpSelectTags"
        Me.grpSelectTags.Size = New System.Drawing.Size(214, 127)
        Me.grpSelectTags.TabIndex = 10
        Me.grpSelectTags.TabStop = False
        Me.grpSelectTags.Text = "Select one or more chronologies"
        '
        'chkPattern
        '
        Me.chkPattern.AutoSize = True
        Me.chkPattern.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPattern.Location = New System.Drawing.Point(169, 13)
        Me.chkPattern.Name = "chkPattern"
        Me.chkPattern.Size = New System.Drawing.Size(95, 20)
        Me.chkPattern.TabIndex = 11
        Me.chkPattern.Text = "CheckBox1"
        Me.chkPattern.UseVisualStyleBackColor = True
        Me.chkPattern.Visible = False
        '
        'frmSelectCRNAlternatives
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(261, 222)
        Me.Controls.Add(Me.chkPattern)
        Me.Controls.Add(Me.grpSelectTags)
        Me.Controls.Add(Me.lbl_rwlCrnsFilename)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectCRNAlternatives"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Select ARSTAN CRN chronology variants"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lbl_rwlCrnsFilename As System.Windows.Forms.Label
    Friend WithEvents grpSelectTags As System.Windows.Forms.GroupBox
    Friend WithEvents chkPattern As System.Windows.Forms.CheckBox
End Class
