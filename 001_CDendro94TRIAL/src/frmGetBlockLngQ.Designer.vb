<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGetBlockLngQ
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGetBlockLngQ))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.chkBlockLngAsMinOverlap = New System.Windows.Forms.CheckBox
        Me.txtBlockLng = New System.Windows.Forms.TextBox
        Me.lblBlockLng = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtOverlap = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(330, 293)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(97, 25)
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
        Me.cmdOK.Location = New System.Drawing.Point(218, 293)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(97, 25)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'chkBlockLngAsMinOverlap
        '
        Me.chkBlockLngAsMinOverlap.AutoSize = True
        Me.chkBlockLngAsMinOverlap.Checked = True
        Me.chkBlockLngAsMinOverlap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBlockLngAsMinOverlap.Location = New System.Drawing.Point(28, 73)
        Me.chkBlockLngAsMinOverlap.Name = "chkBlockLngAsMinOverlap"
        Me.chkBlockLngAsMinOverlap.Size = New System.Drawing.Size(292, 17)
        Me.chkBlockLngAsMinOverlap.TabIndex = 4
        Me.chkBlockLngAsMinOverlap.Text = "Use the specified blocklength also as a minimum overlap"
        Me.chkBlockLngAsMinOverlap.UseVisualStyleBackColor = True
        '
        'txtBlockLng
        '
        Me.txtBlockLng.Location = New System.Drawing.Point(191, 28)
        Me.txtBlockLng.Name = "txtBlockLng"
        Me.txtBlockLng.Size = New System.Drawing.Size(77, 20)
        Me.txtBlockLng.TabIndex = 5
        Me.txtBlockLng.Text = "100"
        Me.txtBlockLng.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblBlockLng
        '
        Me.lblBlockLng.AutoSize = True
        Me.lblBlockLng.Location = New System.Drawing.Point(25, 32)
        Me.lblBlockLng.Name = "lblBlockLng"
        Me.lblBlockLng.Size = New System.Drawing.Size(161, 13)
        Me.lblBlockLng.TabIndex = 6
        Me.lblBlockLng.Text = "Block length for uniqueness test:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(52, 258)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Length of minimum overlap:"
        '
        'txtOverlap
        '
        Me.txtOverlap.Enabled = False
        Me.txtOverlap.Location = New System.Drawing.Point(191, 255)
        Me.txtOverlap.Name = "txtOverlap"
        Me.txtOverlap.Size = New System.Drawing.Size(77, 20)
        Me.txtOverlap.TabIndex = 7
        Me.txtOverlap.Text = "90"
        Me.txtOverlap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(25, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(402, 133)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'frmGetBlockLngQ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(441, 330)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtOverlap)
        Me.Controls.Add(Me.lblBlockLng)
        Me.Controls.Add(Me.txtBlockLng)
        Me.Controls.Add(Me.chkBlockLngAsMinOverlap)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGetBlockLngQ"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Specify block length and minimum overlap for uniqueness test"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents chkBlockLngAsMinOverlap As System.Windows.Forms.CheckBox
    Friend WithEvents txtBlockLng As System.Windows.Forms.TextBox
    Friend WithEvents lblBlockLng As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtOverlap As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
