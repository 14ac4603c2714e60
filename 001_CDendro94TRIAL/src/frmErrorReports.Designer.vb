<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErrorReports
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtErrors = New System.Windows.Forms.TextBox
        Me.btnHide = New System.Windows.Forms.Button
        Me.btnClearAndHide = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(37, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 18)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Reported errors:"
        '
        'txtErrors
        '
        Me.txtErrors.Location = New System.Drawing.Point(33, 87)
        Me.txtErrors.Multiline = True
        Me.txtErrors.Name = "txtErrors"
        Me.txtErrors.ReadOnly = True
        Me.txtErrors.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtErrors.Size = New System.Drawing.Size(1012, 475)
        Me.txtErrors.TabIndex = 4
        '
        'btnHide
        '
        Me.btnHide.Location = New System.Drawing.Point(931, 579)
        Me.btnHide.Name = "btnHide"
        Me.btnHide.Size = New System.Drawing.Size(114, 29)
        Me.btnHide.TabIndex = 5
        Me.btnHide.Text = "Hide Error report"
        Me.btnHide.UseVisualStyleBackColor = True
        '
        'btnClearAndHide
        '
        Me.btnClearAndHide.Location = New System.Drawing.Point(800, 579)
        Me.btnClearAndHide.Name = "btnClearAndHide"
        Me.btnClearAndHide.Size = New System.Drawing.Size(114, 29)
        Me.btnClearAndHide.TabIndex = 6
        Me.btnClearAndHide.Text = "Clear and Hide"
        Me.btnClearAndHide.UseVisualStyleBackColor = True
        '
        'frmErrorReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1111, 649)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClearAndHide)
        Me.Controls.Add(Me.btnHide)
        Me.Controls.Add(Me.txtErrors)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmErrorReports"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtErrors As System.Windows.Forms.TextBox
    Friend WithEvents btnHide As System.Windows.Forms.Button
    Friend WithEvents btnClearAndHide As System.Windows.Forms.Button
End Class
