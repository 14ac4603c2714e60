<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectSet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectSet))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.grpNormalizedSelect = New System.Windows.Forms.GroupBox()
        Me.btnDoMinimize = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(173, 216)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(70, 21)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'grpNormalizedSelect
        '
        Me.grpNormalizedSelect.Location = New System.Drawing.Point(9, 9)
        Me.grpNormalizedSelect.Name = "grpNormalizedSelect"
        Me.grpNormalizedSelect.Size = New System.Drawing.Size(231, 198)
        Me.grpNormalizedSelect.TabIndex = 9
        Me.grpNormalizedSelect.TabStop = False
        Me.grpNormalizedSelect.Text = "Select type of normalization curve"
        '
        'btnDoMinimize
        '
        Me.btnDoMinimize.AutoSize = True
        Me.btnDoMinimize.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDoMinimize.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDoMinimize.Location = New System.Drawing.Point(9, 213)
        Me.btnDoMinimize.Name = "btnDoMinimize"
        Me.btnDoMinimize.Size = New System.Drawing.Size(31, 22)
        Me.btnDoMinimize.TabIndex = 10
        Me.btnDoMinimize.Text = "Esc"
        Me.btnDoMinimize.UseVisualStyleBackColor = True
        '
        'frmSelectSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnDoMinimize
        Me.ClientSize = New System.Drawing.Size(251, 245)
        Me.Controls.Add(Me.btnDoMinimize)
        Me.Controls.Add(Me.grpNormalizedSelect)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSelectSet"
        Me.ShowInTaskbar = False
        Me.Text = "Normalization view"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents grpNormalizedSelect As System.Windows.Forms.GroupBox
    Friend WithEvents btnDoMinimize As System.Windows.Forms.Button
End Class
