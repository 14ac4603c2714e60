<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmYearsToPith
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
        Me.lblDistanceToPith = New System.Windows.Forms.Label
        Me.grpAll = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.trackBarYears = New System.Windows.Forms.TrackBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtMean = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCount = New System.Windows.Forms.TextBox
        Me.txtYearsToPithMax = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtYearsToPith = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.chkRadiusCanBeCalculated = New System.Windows.Forms.CheckBox
        Me.grpAll.SuspendLayout()
        CType(Me.trackBarYears, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDistanceToPith
        '
        Me.lblDistanceToPith.AutoSize = True
        Me.lblDistanceToPith.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDistanceToPith.Location = New System.Drawing.Point(13, 9)
        Me.lblDistanceToPith.Name = "lblDistanceToPith"
        Me.lblDistanceToPith.Size = New System.Drawing.Size(238, 16)
        Me.lblDistanceToPith.TabIndex = 0
        Me.lblDistanceToPith.Text = "DistanceToPith = xx .x millimetres"
        '
        'grpAll
        '
        Me.grpAll.Controls.Add(Me.Label5)
        Me.grpAll.Controls.Add(Me.trackBarYears)
        Me.grpAll.Controls.Add(Me.Label3)
        Me.grpAll.Controls.Add(Me.txtMean)
        Me.grpAll.Controls.Add(Me.Label4)
        Me.grpAll.Controls.Add(Me.Label2)
        Me.grpAll.Controls.Add(Me.txtCount)
        Me.grpAll.Controls.Add(Me.txtYearsToPithMax)
        Me.grpAll.Controls.Add(Me.Label1)
        Me.grpAll.Location = New System.Drawing.Point(16, 41)
        Me.grpAll.Name = "grpAll"
        Me.grpAll.Size = New System.Drawing.Size(433, 152)
        Me.grpAll.TabIndex = 1
        Me.grpAll.TabStop = False
        Me.grpAll.Text = "Select number of years to pith"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(135, 90)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(178, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Adjust years to pith in diagram"
        '
        'trackBarYears
        '
        Me.trackBarYears.LargeChange = 1
        Me.trackBarYears.Location = New System.Drawing.Point(127, 106)
        Me.trackBarYears.Maximum = 20
        Me.trackBarYears.Minimum = 1
        Me.trackBarYears.Name = "trackBarYears"
        Me.trackBarYears.Size = New System.Drawing.Size(273, 42)
        Me.trackBarYears.TabIndex = 20
        Me.trackBarYears.Value = 20
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(399, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "mm"
        '
        'txtMean
        '
        Me.txtMean.Location = New System.Drawing.Point(345, 32)
        Me.txtMean.Name = "txtMean"
        Me.txtMean.ReadOnly = True
        Me.txtMean.Size = New System.Drawing.Size(48, 20)
        Me.txtMean.TabIndex = 18
        Me.txtMean.Text = "5"
        Me.txtMean.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(132, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(213, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Number of years to pith if that value is used:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(227, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(118, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "innermost existing rings:"
        '
        'txtCount
        '
        Me.txtCount.Location = New System.Drawing.Point(173, 32)
        Me.txtCount.Name = "txtCount"
        Me.txtCount.Size = New System.Drawing.Size(48, 20)
        Me.txtCount.TabIndex = 15
        Me.txtCount.Text = "5"
        Me.txtCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtYearsToPithMax
        '
        Me.txtYearsToPithMax.Location = New System.Drawing.Point(345, 58)
        Me.txtYearsToPithMax.Name = "txtYearsToPithMax"
        Me.txtYearsToPithMax.ReadOnly = True
        Me.txtYearsToPithMax.Size = New System.Drawing.Size(48, 20)
        Me.txtYearsToPithMax.TabIndex = 16
        Me.txtYearsToPithMax.Text = "5"
        Me.txtYearsToPithMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Mean value for the width of the"
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Location = New System.Drawing.Point(21, 262)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(68, 26)
        Me.cmdUpdate.TabIndex = 2
        Me.cmdUpdate.Text = "Update"
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(29, 206)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(234, 16)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Your estimation of Years To Pith:"
        Me.ToolTip1.SetToolTip(Me.Label8, "Adjust the slider or set an appropriate number of years and click OK!")
        '
        'txtYearsToPith
        '
        Me.txtYearsToPith.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYearsToPith.Location = New System.Drawing.Point(269, 203)
        Me.txtYearsToPith.Name = "txtYearsToPith"
        Me.txtYearsToPith.Size = New System.Drawing.Size(56, 22)
        Me.txtYearsToPith.TabIndex = 9
        Me.txtYearsToPith.Text = "25"
        Me.txtYearsToPith.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(365, 263)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseCompatibleTextRendering = True
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(269, 263)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseCompatibleTextRendering = True
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'chkRadiusCanBeCalculated
        '
        Me.chkRadiusCanBeCalculated.AutoSize = True
        Me.chkRadiusCanBeCalculated.Checked = True
        Me.chkRadiusCanBeCalculated.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRadiusCanBeCalculated.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRadiusCanBeCalculated.Location = New System.Drawing.Point(32, 235)
        Me.chkRadiusCanBeCalculated.Name = "chkRadiusCanBeCalculated"
        Me.chkRadiusCanBeCalculated.Size = New System.Drawing.Size(171, 17)
        Me.chkRadiusCanBeCalculated.TabIndex = 12
        Me.chkRadiusCanBeCalculated.Text = "Radius can be calculated"
        Me.ToolTip1.SetToolTip(Me.chkRadiusCanBeCalculated, "Only when core is in one long piece!")
        Me.chkRadiusCanBeCalculated.UseVisualStyleBackColor = True
        '
        'frmYearsToPith
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(465, 297)
        Me.Controls.Add(Me.chkRadiusCanBeCalculated)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtYearsToPith)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.grpAll)
        Me.Controls.Add(Me.lblDistanceToPith)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmYearsToPith"
        Me.ShowIcon = False
        Me.Text = "Estimating Years to Pith"
        Me.grpAll.ResumeLayout(False)
        Me.grpAll.PerformLayout()
        CType(Me.trackBarYears, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDistanceToPith As System.Windows.Forms.Label
    Friend WithEvents grpAll As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtYearsToPith As System.Windows.Forms.TextBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents txtYearsToPithMax As System.Windows.Forms.TextBox
    Friend WithEvents txtCount As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents trackBarYears As System.Windows.Forms.TrackBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMean As System.Windows.Forms.TextBox
    Friend WithEvents chkRadiusCanBeCalculated As System.Windows.Forms.CheckBox
End Class
