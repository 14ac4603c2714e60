<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemoveNonZeroRing
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemoveNonZeroRing))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtRingNumber = New System.Windows.Forms.TextBox
        Me.rdAddToYounger = New System.Windows.Forms.RadioButton
        Me.rdAddToOlder = New System.Windows.Forms.RadioButton
        Me.rdRemoveWidth = New System.Windows.Forms.RadioButton
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.txtComment = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdClearComment = New System.Windows.Forms.Button
        Me.cmdInfo = New System.Windows.Forms.Button
        Me.rdNoChange = New System.Windows.Forms.RadioButton
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdDown = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(452, 157)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseCompatibleTextRendering = True
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(356, 157)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseCompatibleTextRendering = True
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Remove ring at ring number:"
        '
        'txtRingNumber
        '
        Me.txtRingNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRingNumber.Location = New System.Drawing.Point(158, 12)
        Me.txtRingNumber.Name = "txtRingNumber"
        Me.txtRingNumber.Size = New System.Drawing.Size(47, 26)
        Me.txtRingNumber.TabIndex = 7
        Me.txtRingNumber.Text = "n"
        Me.txtRingNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rdAddToYounger
        '
        Me.rdAddToYounger.AutoSize = True
        Me.rdAddToYounger.Checked = True
        Me.rdAddToYounger.Location = New System.Drawing.Point(258, 10)
        Me.rdAddToYounger.Name = "rdAddToYounger"
        Me.rdAddToYounger.Size = New System.Drawing.Size(208, 17)
        Me.rdAddToYounger.TabIndex = 8
        Me.rdAddToYounger.TabStop = True
        Me.rdAddToYounger.Text = "Add width to its younger neighbour ring"
        Me.rdAddToYounger.UseVisualStyleBackColor = True
        '
        'rdAddToOlder
        '
        Me.rdAddToOlder.AutoSize = True
        Me.rdAddToOlder.Location = New System.Drawing.Point(258, 33)
        Me.rdAddToOlder.Name = "rdAddToOlder"
        Me.rdAddToOlder.Size = New System.Drawing.Size(193, 17)
        Me.rdAddToOlder.TabIndex = 9
        Me.rdAddToOlder.Text = "Add width to its older neighbour ring"
        Me.rdAddToOlder.UseVisualStyleBackColor = True
        '
        'rdRemoveWidth
        '
        Me.rdRemoveWidth.AutoSize = True
        Me.rdRemoveWidth.Location = New System.Drawing.Point(258, 56)
        Me.rdRemoveWidth.Name = "rdRemoveWidth"
        Me.rdRemoveWidth.Size = New System.Drawing.Size(152, 17)
        Me.rdRemoveWidth.TabIndex = 10
        Me.rdRemoveWidth.Text = "Just remove the width data"
        Me.rdRemoveWidth.UseVisualStyleBackColor = True
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpdate.Location = New System.Drawing.Point(122, 157)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpdate.Size = New System.Drawing.Size(104, 25)
        Me.cmdUpdate.TabIndex = 11
        Me.cmdUpdate.Text = "Update curves"
        Me.cmdUpdate.UseCompatibleTextRendering = True
        Me.cmdUpdate.UseVisualStyleBackColor = False
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(13, 101)
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComment.Size = New System.Drawing.Size(520, 41)
        Me.txtComment.TabIndex = 12
        Me.txtComment.Text = "Ring n (width=xxx) was removed."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Comment:"
        '
        'cmdClearComment
        '
        Me.cmdClearComment.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClearComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClearComment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClearComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearComment.Location = New System.Drawing.Point(12, 157)
        Me.cmdClearComment.Name = "cmdClearComment"
        Me.cmdClearComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClearComment.Size = New System.Drawing.Size(104, 25)
        Me.cmdClearComment.TabIndex = 14
        Me.cmdClearComment.Text = "Clear comment"
        Me.cmdClearComment.UseCompatibleTextRendering = True
        Me.cmdClearComment.UseVisualStyleBackColor = False
        '
        'cmdInfo
        '
        Me.cmdInfo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInfo.Location = New System.Drawing.Point(483, 9)
        Me.cmdInfo.Name = "cmdInfo"
        Me.cmdInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInfo.Size = New System.Drawing.Size(50, 25)
        Me.cmdInfo.TabIndex = 15
        Me.cmdInfo.Text = "Info"
        Me.cmdInfo.UseCompatibleTextRendering = True
        Me.cmdInfo.UseVisualStyleBackColor = False
        '
        'rdNoChange
        '
        Me.rdNoChange.AutoSize = True
        Me.rdNoChange.Location = New System.Drawing.Point(258, 79)
        Me.rdNoChange.Name = "rdNoChange"
        Me.rdNoChange.Size = New System.Drawing.Size(78, 17)
        Me.rdNoChange.TabIndex = 16
        Me.rdNoChange.Text = "No change"
        Me.rdNoChange.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        Me.cmdUp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.Location = New System.Drawing.Point(206, 11)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUp.Size = New System.Drawing.Size(33, 14)
        Me.cmdUp.TabIndex = 30
        Me.cmdUp.TabStop = False
        Me.cmdUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdUp.UseVisualStyleBackColor = False
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(206, 25)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDown.Size = New System.Drawing.Size(33, 14)
        Me.cmdDown.TabIndex = 31
        Me.cmdDown.TabStop = False
        Me.cmdDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdDown.UseVisualStyleBackColor = False
        '
        'frmRemoveNonZeroRing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(543, 192)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdUp)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.rdNoChange)
        Me.Controls.Add(Me.cmdInfo)
        Me.Controls.Add(Me.cmdClearComment)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.rdRemoveWidth)
        Me.Controls.Add(Me.rdAddToOlder)
        Me.Controls.Add(Me.rdAddToYounger)
        Me.Controls.Add(Me.txtRingNumber)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRemoveNonZeroRing"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Remove a non-zero ring"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRingNumber As System.Windows.Forms.TextBox
    Friend WithEvents rdAddToYounger As System.Windows.Forms.RadioButton
    Friend WithEvents rdAddToOlder As System.Windows.Forms.RadioButton
    Friend WithEvents rdRemoveWidth As System.Windows.Forms.RadioButton
    Public WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmdClearComment As System.Windows.Forms.Button
    Public WithEvents cmdInfo As System.Windows.Forms.Button
    Friend WithEvents rdNoChange As System.Windows.Forms.RadioButton
    Public WithEvents cmdUp As System.Windows.Forms.Button
    Public WithEvents cmdDown As System.Windows.Forms.Button
End Class
