<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDistToPith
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDistToPith))
        Me.lblCurrentDistance = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtInfo = New System.Windows.Forms.TextBox()
        Me.chkNeverRemindAgain = New System.Windows.Forms.CheckBox()
        Me.cmdSetDistanceToPithToZero = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'lblCurrentDistance
        '
        Me.lblCurrentDistance.AutoSize = True
        Me.lblCurrentDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentDistance.Location = New System.Drawing.Point(16, 11)
        Me.lblCurrentDistance.Name = "lblCurrentDistance"
        Me.lblCurrentDistance.Size = New System.Drawing.Size(210, 16)
        Me.lblCurrentDistance.TabIndex = 0
        Me.lblCurrentDistance.Text = "Current distance to pith: 0 mm"
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(19, 165)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(149, 25)
        Me.btnRemove.TabIndex = 1
        Me.btnRemove.Text = "Remove distance to pith"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(339, 166)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(57, 25)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Click Cancel if you do not want to define the distance to pith!")
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(226, 166)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(96, 25)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK, define now!"
        Me.ToolTip1.SetToolTip(Me.btnOK, "Click to start defining the distance to the pith.")
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'txtInfo
        '
        Me.txtInfo.Location = New System.Drawing.Point(19, 41)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ReadOnly = True
        Me.txtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInfo.Size = New System.Drawing.Size(377, 78)
        Me.txtInfo.TabIndex = 9
        Me.txtInfo.Text = resources.GetString("txtInfo.Text")
        '
        'chkNeverRemindAgain
        '
        Me.chkNeverRemindAgain.AutoSize = True
        Me.chkNeverRemindAgain.Location = New System.Drawing.Point(225, 143)
        Me.chkNeverRemindAgain.Name = "chkNeverRemindAgain"
        Me.chkNeverRemindAgain.Size = New System.Drawing.Size(169, 17)
        Me.chkNeverRemindAgain.TabIndex = 10
        Me.chkNeverRemindAgain.Text = "Never remind me again on this"
        Me.ToolTip1.SetToolTip(Me.chkNeverRemindAgain, "This can be restored by a checkbox setting at" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Settings/Other settings/W" & _
                               "hen writing a coordinate file")
        Me.chkNeverRemindAgain.UseVisualStyleBackColor = True
        '
        'cmdSetDistanceToPithToZero
        '
        Me.cmdSetDistanceToPithToZero.Location = New System.Drawing.Point(19, 132)
        Me.cmdSetDistanceToPithToZero.Name = "cmdSetDistanceToPithToZero"
        Me.cmdSetDistanceToPithToZero.Size = New System.Drawing.Size(149, 25)
        Me.cmdSetDistanceToPithToZero.TabIndex = 11
        Me.cmdSetDistanceToPithToZero.Text = "Set distance to pith to Zero"
        Me.cmdSetDistanceToPithToZero.UseVisualStyleBackColor = True
        '
        'frmDistToPith
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(406, 204)
        Me.Controls.Add(Me.cmdSetDistanceToPithToZero)
        Me.Controls.Add(Me.chkNeverRemindAgain)
        Me.Controls.Add(Me.txtInfo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.lblCurrentDistance)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDistToPith"
        Me.ShowInTaskbar = False
        Me.Text = "Set distance to pith"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCurrentDistance As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents chkNeverRemindAgain As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSetDistanceToPithToZero As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
