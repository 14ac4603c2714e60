<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectByStemData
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectByStemData))
        Me.rdSelectAll = New System.Windows.Forms.RadioButton
        Me.rdSelectMultiRadiiOnly = New System.Windows.Forms.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rdSelectAll
        '
        Me.rdSelectAll.AutoSize = True
        Me.rdSelectAll.Checked = True
        Me.rdSelectAll.Location = New System.Drawing.Point(12, 20)
        Me.rdSelectAll.Name = "rdSelectAll"
        Me.rdSelectAll.Size = New System.Drawing.Size(374, 17)
        Me.rdSelectAll.TabIndex = 0
        Me.rdSelectAll.TabStop = True
        Me.rdSelectAll.Text = "Calculate a ring width mean value curve for each stem. (All data included.)"
        Me.rdSelectAll.UseVisualStyleBackColor = True
        '
        'rdSelectMultiRadiiOnly
        '
        Me.rdSelectMultiRadiiOnly.AutoSize = True
        Me.rdSelectMultiRadiiOnly.Location = New System.Drawing.Point(12, 43)
        Me.rdSelectMultiRadiiOnly.Name = "rdSelectMultiRadiiOnly"
        Me.rdSelectMultiRadiiOnly.Size = New System.Drawing.Size(468, 43)
        Me.rdSelectMultiRadiiOnly.TabIndex = 1
        Me.rdSelectMultiRadiiOnly.Text = resources.GetString("rdSelectMultiRadi" & _
                "iOnly.Text")
        Me.rdSelectMultiRadiiOnly.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(417, 105)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(63, 25)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(332, 104)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(63, 25)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'frmSelectByStemData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(498, 137)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.rdSelectMultiRadiiOnly)
        Me.Controls.Add(Me.rdSelectAll)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectByStemData"
        Me.ShowIcon = False
        Me.Text = "What data to include?"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rdSelectAll As System.Windows.Forms.RadioButton
    Friend WithEvents rdSelectMultiRadiiOnly As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
