<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeTrend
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDeTrend))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblDetrendForRW = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkShowDetrendingCurve = New System.Windows.Forms.CheckBox
        Me.grpSetOrder = New System.Windows.Forms.GroupBox
        Me.btnDefaultOrder = New System.Windows.Forms.Button
        Me.chkUseOriginalMethod = New System.Windows.Forms.CheckBox
        Me.chkSaveInParent = New System.Windows.Forms.CheckBox
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdDown = New System.Windows.Forms.Button
        Me.lblOrder = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdForNormalization = New System.Windows.Forms.RadioButton
        Me.rdForRWDisplay = New System.Windows.Forms.RadioButton
        Me.lblDetrendForNorm = New System.Windows.Forms.Label
        Me.chkUseForNormalization = New System.Windows.Forms.CheckBox
        Me.btnApplyToRef = New System.Windows.Forms.Button
        Me.lblDeTrendForNorm2 = New System.Windows.Forms.Label
        Me.cmdSetHeavyDetrendParameters = New System.Windows.Forms.Button
        Me.grpSetOrder.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(504, 214)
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
        Me.cmdOK.Location = New System.Drawing.Point(413, 214)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseCompatibleTextRendering = True
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblDetrendForRW
        '
        Me.lblDetrendForRW.AutoSize = True
        Me.lblDetrendForRW.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetrendForRW.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblDetrendForRW.Location = New System.Drawing.Point(235, 10)
        Me.lblDetrendForRW.Name = "lblDetrendForRW"
        Me.lblDetrendForRW.Size = New System.Drawing.Size(180, 20)
        Me.lblDetrendForRW.TabIndex = 35
        Me.lblDetrendForRW.Text = "for Ring width display"
        Me.lblDetrendForRW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(231, 16)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Select detrending method to use"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkShowDetrendingCurve
        '
        Me.chkShowDetrendingCurve.AutoSize = True
        Me.chkShowDetrendingCurve.Location = New System.Drawing.Point(11, 110)
        Me.chkShowDetrendingCurve.Name = "chkShowDetrendingCurve"
        Me.chkShowDetrendingCurve.Size = New System.Drawing.Size(306, 17)
        Me.chkShowDetrendingCurve.TabIndex = 36
        Me.chkShowDetrendingCurve.Text = "Show detrending curve drawn over original ring width curve"
        Me.chkShowDetrendingCurve.UseVisualStyleBackColor = True
        '
        'grpSetOrder
        '
        Me.grpSetOrder.Controls.Add(Me.btnDefaultOrder)
        Me.grpSetOrder.Controls.Add(Me.chkUseOriginalMethod)
        Me.grpSetOrder.Controls.Add(Me.chkSaveInParent)
        Me.grpSetOrder.Controls.Add(Me.cmdUp)
        Me.grpSetOrder.Controls.Add(Me.cmdDown)
        Me.grpSetOrder.Controls.Add(Me.lblOrder)
        Me.grpSetOrder.Location = New System.Drawing.Point(366, 37)
        Me.grpSetOrder.Name = "grpSetOrder"
        Me.grpSetOrder.Size = New System.Drawing.Size(219, 157)
        Me.grpSetOrder.TabIndex = 39
        Me.grpSetOrder.TabStop = False
        Me.grpSetOrder.Text = "Select polynomial order"
        '
        'btnDefaultOrder
        '
        Me.btnDefaultOrder.BackColor = System.Drawing.SystemColors.Control
        Me.btnDefaultOrder.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDefaultOrder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDefaultOrder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDefaultOrder.Location = New System.Drawing.Point(14, 112)
        Me.btnDefaultOrder.Name = "btnDefaultOrder"
        Me.btnDefaultOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDefaultOrder.Size = New System.Drawing.Size(123, 33)
        Me.btnDefaultOrder.TabIndex = 44
        Me.btnDefaultOrder.Text = "Use default setting"
        Me.btnDefaultOrder.UseCompatibleTextRendering = True
        Me.btnDefaultOrder.UseVisualStyleBackColor = False
        '
        'chkUseOriginalMethod
        '
        Me.chkUseOriginalMethod.AutoSize = True
        Me.chkUseOriginalMethod.Location = New System.Drawing.Point(13, 89)
        Me.chkUseOriginalMethod.Name = "chkUseOriginalMethod"
        Me.chkUseOriginalMethod.Size = New System.Drawing.Size(119, 17)
        Me.chkUseOriginalMethod.TabIndex = 43
        Me.chkUseOriginalMethod.Text = "Use original method"
        Me.chkUseOriginalMethod.UseVisualStyleBackColor = True
        '
        'chkSaveInParent
        '
        Me.chkSaveInParent.AutoSize = True
        Me.chkSaveInParent.Location = New System.Drawing.Point(13, 66)
        Me.chkSaveInParent.Name = "chkSaveInParent"
        Me.chkSaveInParent.Size = New System.Drawing.Size(193, 17)
        Me.chkSaveInParent.TabIndex = 42
        Me.chkSaveInParent.Text = "Save new order in parent collection"
        Me.chkSaveInParent.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        Me.cmdUp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.Location = New System.Drawing.Point(13, 25)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUp.Size = New System.Drawing.Size(33, 17)
        Me.cmdUp.TabIndex = 40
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
        Me.cmdDown.Location = New System.Drawing.Point(13, 41)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDown.Size = New System.Drawing.Size(33, 17)
        Me.cmdDown.TabIndex = 41
        Me.cmdDown.TabStop = False
        Me.cmdDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdDown.UseVisualStyleBackColor = False
        '
        'lblOrder
        '
        Me.lblOrder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrder.Location = New System.Drawing.Point(47, 26)
        Me.lblOrder.Name = "lblOrder"
        Me.lblOrder.Size = New System.Drawing.Size(33, 33)
        Me.lblOrder.TabIndex = 39
        Me.lblOrder.Text = "3"
        Me.lblOrder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdForNormalization)
        Me.GroupBox1.Controls.Add(Me.rdForRWDisplay)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(280, 64)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select for RWDisplay or for Normalization"
        '
        'rdForNormalization
        '
        Me.rdForNormalization.AutoSize = True
        Me.rdForNormalization.Location = New System.Drawing.Point(9, 18)
        Me.rdForNormalization.Name = "rdForNormalization"
        Me.rdForNormalization.Size = New System.Drawing.Size(265, 17)
        Me.rdForNormalization.TabIndex = 1
        Me.rdForNormalization.Text = "Select detrend to use before normalization calculus"
        Me.rdForNormalization.UseVisualStyleBackColor = True
        '
        'rdForRWDisplay
        '
        Me.rdForRWDisplay.AutoSize = True
        Me.rdForRWDisplay.Checked = True
        Me.rdForRWDisplay.Location = New System.Drawing.Point(9, 39)
        Me.rdForRWDisplay.Name = "rdForRWDisplay"
        Me.rdForRWDisplay.Size = New System.Drawing.Size(166, 17)
        Me.rdForRWDisplay.TabIndex = 0
        Me.rdForRWDisplay.TabStop = True
        Me.rdForRWDisplay.Text = "Select detrend for RW display"
        Me.rdForRWDisplay.UseVisualStyleBackColor = True
        '
        'lblDetrendForNorm
        '
        Me.lblDetrendForNorm.AutoSize = True
        Me.lblDetrendForNorm.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetrendForNorm.ForeColor = System.Drawing.Color.Crimson
        Me.lblDetrendForNorm.Location = New System.Drawing.Point(235, -8)
        Me.lblDetrendForNorm.Name = "lblDetrendForNorm"
        Me.lblDetrendForNorm.Size = New System.Drawing.Size(228, 20)
        Me.lblDetrendForNorm.TabIndex = 47
        Me.lblDetrendForNorm.Text = "as a base for Normalization"
        Me.lblDetrendForNorm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkUseForNormalization
        '
        Me.chkUseForNormalization.AutoSize = True
        Me.chkUseForNormalization.Location = New System.Drawing.Point(11, 200)
        Me.chkUseForNormalization.Name = "chkUseForNormalization"
        Me.chkUseForNormalization.Size = New System.Drawing.Size(399, 17)
        Me.chkUseForNormalization.TabIndex = 48
        Me.chkUseForNormalization.Text = "Also use the detrending method above as a base for the normalization calculus!"
        Me.chkUseForNormalization.UseVisualStyleBackColor = True
        '
        'btnApplyToRef
        '
        Me.btnApplyToRef.BackColor = System.Drawing.SystemColors.Control
        Me.btnApplyToRef.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnApplyToRef.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApplyToRef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnApplyToRef.Location = New System.Drawing.Point(279, 133)
        Me.btnApplyToRef.Name = "btnApplyToRef"
        Me.btnApplyToRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnApplyToRef.Size = New System.Drawing.Size(81, 34)
        Me.btnApplyToRef.TabIndex = 49
        Me.btnApplyToRef.Text = "Apply to reference"
        Me.btnApplyToRef.UseCompatibleTextRendering = True
        Me.btnApplyToRef.UseVisualStyleBackColor = False
        '
        'lblDeTrendForNorm2
        '
        Me.lblDeTrendForNorm2.AutoSize = True
        Me.lblDeTrendForNorm2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeTrendForNorm2.ForeColor = System.Drawing.Color.Crimson
        Me.lblDeTrendForNorm2.Location = New System.Drawing.Point(413, 10)
        Me.lblDeTrendForNorm2.Name = "lblDeTrendForNorm2"
        Me.lblDeTrendForNorm2.Size = New System.Drawing.Size(153, 20)
        Me.lblDeTrendForNorm2.TabIndex = 50
        Me.lblDeTrendForNorm2.Text = "and Normalization"
        Me.lblDeTrendForNorm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDeTrendForNorm2.Visible = False
        '
        'cmdSetHeavyDetrendParameters
        '
        Me.cmdSetHeavyDetrendParameters.AutoSize = True
        Me.cmdSetHeavyDetrendParameters.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSetHeavyDetrendParameters.Location = New System.Drawing.Point(129, 237)
        Me.cmdSetHeavyDetrendParameters.Name = "Button1"
        Me.cmdSetHeavyDetrendParameters.Size = New System.Drawing.Size(163, 22)
        Me.cmdSetHeavyDetrendParameters.TabIndex = 51
        Me.cmdSetHeavyDetrendParameters.Text = "Set heavy detrend parameters"
        Me.cmdSetHeavyDetrendParameters.UseVisualStyleBackColor = True
        '
        'frmDeTrend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(602, 281)
        Me.Controls.Add(Me.cmdSetHeavyDetrendParameters)
        Me.Controls.Add(Me.lblDeTrendForNorm2)
        Me.Controls.Add(Me.btnApplyToRef)
        Me.Controls.Add(Me.chkUseForNormalization)
        Me.Controls.Add(Me.lblDetrendForNorm)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpSetOrder)
        Me.Controls.Add(Me.chkShowDetrendingCurve)
        Me.Controls.Add(Me.lblDetrendForRW)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDeTrend"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Select detrending method for..."
        Me.grpSetOrder.ResumeLayout(False)
        Me.grpSetOrder.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblDetrendForRW As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkShowDetrendingCurve As System.Windows.Forms.CheckBox
    Friend WithEvents grpSetOrder As System.Windows.Forms.GroupBox
    Friend WithEvents chkSaveInParent As System.Windows.Forms.CheckBox
    Public WithEvents cmdUp As System.Windows.Forms.Button
    Public WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents lblOrder As System.Windows.Forms.Label
    Public WithEvents btnDefaultOrder As System.Windows.Forms.Button
    Friend WithEvents chkUseOriginalMethod As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdForNormalization As System.Windows.Forms.RadioButton
    Friend WithEvents rdForRWDisplay As System.Windows.Forms.RadioButton
    Friend WithEvents lblDetrendForNorm As System.Windows.Forms.Label
    Friend WithEvents chkUseForNormalization As System.Windows.Forms.CheckBox
    Public WithEvents btnApplyToRef As System.Windows.Forms.Button
    Friend WithEvents lblDeTrendForNorm2 As System.Windows.Forms.Label
    Friend WithEvents cmdSetHeavyDetrendParameters As System.Windows.Forms.Button
End Class
