<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScaleSetup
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtMinValue = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkFloatingCurve = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rdLogarithmic = New System.Windows.Forms.RadioButton
        Me.rdProportional = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtLowPoint = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtHighPoint = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtMinValue)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.chkFloatingCurve)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 204)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(254, 84)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Floating curve information"
        '
        'txtMinValue
        '
        Me.txtMinValue.Enabled = False
        Me.txtMinValue.Location = New System.Drawing.Point(149, 47)
        Me.txtMinValue.Name = "txtMinValue"
        Me.txtMinValue.Size = New System.Drawing.Size(58, 20)
        Me.txtMinValue.TabIndex = 11
        Me.txtMinValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(37, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Minimum curve value:"
        '
        'chkFloatingCurve
        '
        Me.chkFloatingCurve.AutoSize = True
        Me.chkFloatingCurve.Location = New System.Drawing.Point(18, 24)
        Me.chkFloatingCurve.Name = "chkFloatingCurve"
        Me.chkFloatingCurve.Size = New System.Drawing.Size(101, 17)
        Me.chkFloatingCurve.TabIndex = 9
        Me.chkFloatingCurve.Text = "Curve is floating"
        Me.chkFloatingCurve.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdLogarithmic)
        Me.GroupBox2.Controls.Add(Me.rdProportional)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 117)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(254, 76)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Type of scale"
        '
        'rdLogarithmic
        '
        Me.rdLogarithmic.AutoSize = True
        Me.rdLogarithmic.Location = New System.Drawing.Point(17, 43)
        Me.rdLogarithmic.Name = "rdLogarithmic"
        Me.rdLogarithmic.Size = New System.Drawing.Size(79, 17)
        Me.rdLogarithmic.TabIndex = 7
        Me.rdLogarithmic.TabStop = True
        Me.rdLogarithmic.Text = "Logarithmic"
        Me.rdLogarithmic.UseVisualStyleBackColor = True
        '
        'rdProportional
        '
        Me.rdProportional.AutoSize = True
        Me.rdProportional.Checked = True
        Me.rdProportional.Location = New System.Drawing.Point(17, 20)
        Me.rdProportional.Name = "rdProportional"
        Me.rdProportional.Size = New System.Drawing.Size(115, 17)
        Me.rdProportional.TabIndex = 6
        Me.rdProportional.TabStop = True
        Me.rdProportional.Text = "Proportional (linear)"
        Me.rdProportional.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtLowPoint)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.txtHighPoint)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Location = New System.Drawing.Point(19, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(254, 99)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Values marked with double-point on the scale"
        '
        'txtLowPoint
        '
        Me.txtLowPoint.Location = New System.Drawing.Point(149, 63)
        Me.txtLowPoint.Name = "txtLowPoint"
        Me.txtLowPoint.Size = New System.Drawing.Size(58, 20)
        Me.txtLowPoint.TabIndex = 7
        Me.txtLowPoint.Text = "0.0"
        Me.txtLowPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Lower point scale value:"
        '
        'txtHighPoint
        '
        Me.txtHighPoint.Location = New System.Drawing.Point(149, 26)
        Me.txtHighPoint.Name = "txtHighPoint"
        Me.txtHighPoint.Size = New System.Drawing.Size(58, 20)
        Me.txtHighPoint.TabIndex = 5
        Me.txtHighPoint.Text = "2.0"
        Me.txtHighPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Upper point scale value:"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(200, 350)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(112, 350)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 21)
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtLabel
        '
        Me.txtLabel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtLabel.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabel.Location = New System.Drawing.Point(19, 305)
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.ReadOnly = True
        Me.txtLabel.Size = New System.Drawing.Size(254, 22)
        Me.txtLabel.TabIndex = 14
        Me.txtLabel.Text = "SCALE 0.0 2.0 PROP"
        Me.txtLabel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmScaleSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(287, 383)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScaleSetup"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Set up vertical scale for Curve data"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMinValue As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkFloatingCurve As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdLogarithmic As System.Windows.Forms.RadioButton
    Friend WithEvents rdProportional As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtLowPoint As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtHighPoint As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
End Class
