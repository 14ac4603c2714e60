<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTechSettings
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
        Me.chkEnableDebugTools = New System.Windows.Forms.CheckBox
        Me.chkAvoidEmptyReports = New System.Windows.Forms.CheckBox
        Me.cmdDefault = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.chkEnableEnhancedReading = New System.Windows.Forms.CheckBox
        Me.txtNewsFileName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtWebServer = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'chkEnableDebugTools
        '
        Me.chkEnableDebugTools.AutoSize = True
        Me.chkEnableDebugTools.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnableDebugTools.Checked = True
        Me.chkEnableDebugTools.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnableDebugTools.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableDebugTools.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableDebugTools.Location = New System.Drawing.Point(12, 89)
        Me.chkEnableDebugTools.Name = "chkEnableDebugTools"
        Me.chkEnableDebugTools.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableDebugTools.Size = New System.Drawing.Size(173, 17)
        Me.chkEnableDebugTools.TabIndex = 20
        Me.chkEnableDebugTools.Text = "Enable debug tools (not saved)"
        Me.chkEnableDebugTools.UseVisualStyleBackColor = False
        '
        'chkAvoidEmptyReports
        '
        Me.chkAvoidEmptyReports.BackColor = System.Drawing.SystemColors.Control
        Me.chkAvoidEmptyReports.Checked = True
        Me.chkAvoidEmptyReports.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAvoidEmptyReports.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAvoidEmptyReports.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAvoidEmptyReports.Location = New System.Drawing.Point(12, 12)
        Me.chkAvoidEmptyReports.Name = "chkAvoidEmptyReports"
        Me.chkAvoidEmptyReports.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAvoidEmptyReports.Size = New System.Drawing.Size(250, 49)
        Me.chkAvoidEmptyReports.TabIndex = 19
        Me.chkAvoidEmptyReports.Text = "Try to avoid ""the empty report error"" for Collections when Internet Explorer 7 in" & _
            "stalled."
        Me.chkAvoidEmptyReports.UseVisualStyleBackColor = False
        '
        'cmdDefault
        '
        Me.cmdDefault.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefault.Location = New System.Drawing.Point(21, 205)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefault.Size = New System.Drawing.Size(97, 25)
        Me.cmdDefault.TabIndex = 23
        Me.cmdDefault.Text = "Reset to defaults"
        Me.cmdDefault.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(125, 205)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(65, 25)
        Me.cmdOK.TabIndex = 22
        Me.cmdOK.Text = "Ok"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(197, 205)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(65, 25)
        Me.cmdCancel.TabIndex = 21
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'chkEnableEnhancedReading
        '
        Me.chkEnableEnhancedReading.AutoSize = True
        Me.chkEnableEnhancedReading.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnableEnhancedReading.Checked = True
        Me.chkEnableEnhancedReading.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnableEnhancedReading.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableEnhancedReading.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableEnhancedReading.Location = New System.Drawing.Point(12, 57)
        Me.chkEnableEnhancedReading.Name = "chkEnableEnhancedReading"
        Me.chkEnableEnhancedReading.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableEnhancedReading.Size = New System.Drawing.Size(264, 17)
        Me.chkEnableEnhancedReading.TabIndex = 24
        Me.chkEnableEnhancedReading.Text = "Enable enhanced reading mechanisms for .rwl files"
        Me.chkEnableEnhancedReading.UseVisualStyleBackColor = False
        '
        'txtNewsFileName
        '
        Me.txtNewsFileName.Location = New System.Drawing.Point(15, 133)
        Me.txtNewsFileName.Name = "txtNewsFileName"
        Me.txtNewsFileName.Size = New System.Drawing.Size(247, 20)
        Me.txtNewsFileName.TabIndex = 26
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 117)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "NewsFile:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 155)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "WebServer:"
        '
        'txtWebServer
        '
        Me.txtWebServer.Location = New System.Drawing.Point(15, 171)
        Me.txtWebServer.Name = "txtWebServer"
        Me.txtWebServer.Size = New System.Drawing.Size(247, 20)
        Me.txtWebServer.TabIndex = 28
        '
        'frmTechSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(289, 239)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtWebServer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtNewsFileName)
        Me.Controls.Add(Me.chkEnableEnhancedReading)
        Me.Controls.Add(Me.cmdDefault)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.chkEnableDebugTools)
        Me.Controls.Add(Me.chkAvoidEmptyReports)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTechSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Technical settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkEnableDebugTools As System.Windows.Forms.CheckBox
    Public WithEvents chkAvoidEmptyReports As System.Windows.Forms.CheckBox
    Public WithEvents cmdDefault As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents chkEnableEnhancedReading As System.Windows.Forms.CheckBox
    Friend WithEvents txtNewsFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtWebServer As System.Windows.Forms.TextBox
End Class
