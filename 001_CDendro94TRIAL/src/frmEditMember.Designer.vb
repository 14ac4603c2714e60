<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmEditMember
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents txtOffset As System.Windows.Forms.TextBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents txtComment As System.Windows.Forms.TextBox
    Public WithEvents lblAuto As System.Windows.Forms.Label
    Public WithEvents lblOffset As System.Windows.Forms.Label
    Public WithEvents lblComment As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.txtNewId = New System.Windows.Forms.TextBox
        Me.cmdNewId = New System.Windows.Forms.Button
        Me.txtOffset = New System.Windows.Forms.TextBox
        Me.lblOffset = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtComment = New System.Windows.Forms.TextBox
        Me.lblAuto = New System.Windows.Forms.Label
        Me.lblComment = New System.Windows.Forms.Label
        Me.cmdEditProperties = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtNewId
        '
        Me.txtNewId.AcceptsReturn = True
        Me.txtNewId.BackColor = System.Drawing.SystemColors.Window
        Me.txtNewId.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNewId.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNewId.Location = New System.Drawing.Point(237, 8)
        Me.txtNewId.MaxLength = 0
        Me.txtNewId.Name = "txtNewId"
        Me.txtNewId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNewId.Size = New System.Drawing.Size(219, 20)
        Me.txtNewId.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.txtNewId, "A new member identity can only be saved" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in a decadal type file (.rwl or .fh)")
        '
        'cmdNewId
        '
        Me.cmdNewId.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNewId.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNewId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNewId.Location = New System.Drawing.Point(140, 8)
        Me.cmdNewId.Name = "cmdNewId"
        Me.cmdNewId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNewId.Size = New System.Drawing.Size(96, 20)
        Me.cmdNewId.TabIndex = 13
        Me.cmdNewId.Text = "New member id:"
        Me.ToolTip1.SetToolTip(Me.cmdNewId, "Click to copy old member id to text field")
        Me.cmdNewId.UseVisualStyleBackColor = False
        '
        'txtOffset
        '
        Me.txtOffset.AcceptsReturn = True
        Me.txtOffset.BackColor = System.Drawing.SystemColors.Window
        Me.txtOffset.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOffset.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOffset.Location = New System.Drawing.Point(50, 8)
        Me.txtOffset.MaxLength = 0
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOffset.Size = New System.Drawing.Size(65, 20)
        Me.txtOffset.TabIndex = 1
        Me.txtOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtOffset, "New offset for this member." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To specify a year numb" & _
                "er, put a ""y"" in front of the number!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "E.g. ""y1870"".")
        '
        'lblOffset
        '
        Me.lblOffset.AutoSize = True
        Me.lblOffset.BackColor = System.Drawing.SystemColors.Control
        Me.lblOffset.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOffset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOffset.Location = New System.Drawing.Point(8, 11)
        Me.lblOffset.Name = "lblOffset"
        Me.lblOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOffset.Size = New System.Drawing.Size(38, 13)
        Me.lblOffset.TabIndex = 7
        Me.lblOffset.Text = "Offset:"
        Me.ToolTip1.SetToolTip(Me.lblOffset, "New offset for this member." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To specify a year numb" & _
                "er, put a ""y"" in front of the number!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "E.g. ""y1870"".")
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(292, 144)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 20)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "Ok"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(378, 144)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 20)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtComment
        '
        Me.txtComment.AcceptsReturn = True
        Me.txtComment.BackColor = System.Drawing.SystemColors.Window
        Me.txtComment.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtComment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtComment.Location = New System.Drawing.Point(8, 56)
        Me.txtComment.MaxLength = 0
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.ReadOnly = True
        Me.txtComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComment.Size = New System.Drawing.Size(449, 81)
        Me.txtComment.TabIndex = 2
        Me.txtComment.Text = "Comment on this sample"
        '
        'lblAuto
        '
        Me.lblAuto.AutoSize = True
        Me.lblAuto.BackColor = System.Drawing.SystemColors.Control
        Me.lblAuto.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAuto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAuto.Location = New System.Drawing.Point(93, 35)
        Me.lblAuto.Name = "lblAuto"
        Me.lblAuto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAuto.Size = New System.Drawing.Size(39, 13)
        Me.lblAuto.TabIndex = 9
        Me.lblAuto.Text = "lblAuto"
        Me.lblAuto.Visible = False
        '
        'lblComment
        '
        Me.lblComment.BackColor = System.Drawing.SystemColors.Control
        Me.lblComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComment.Location = New System.Drawing.Point(8, 40)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblComment.Size = New System.Drawing.Size(57, 17)
        Me.lblComment.TabIndex = 6
        Me.lblComment.Text = "Comment:"
        '
        'cmdEditProperties
        '
        Me.cmdEditProperties.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditProperties.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEditProperties.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdEditProperties.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEditProperties.Location = New System.Drawing.Point(346, 31)
        Me.cmdEditProperties.Name = "cmdEditProperties"
        Me.cmdEditProperties.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEditProperties.Size = New System.Drawing.Size(110, 20)
        Me.cmdEditProperties.TabIndex = 10
        Me.cmdEditProperties.Text = "Edit properties"
        Me.cmdEditProperties.UseCompatibleTextRendering = True
        Me.cmdEditProperties.UseVisualStyleBackColor = False
        '
        'frmEditMember
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(463, 172)
        Me.Controls.Add(Me.cmdNewId)
        Me.Controls.Add(Me.txtNewId)
        Me.Controls.Add(Me.cmdEditProperties)
        Me.Controls.Add(Me.txtOffset)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.lblAuto)
        Me.Controls.Add(Me.lblOffset)
        Me.Controls.Add(Me.lblComment)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditMember"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit the data of a collection member ..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdEditProperties As System.Windows.Forms.Button
    Public WithEvents txtNewId As System.Windows.Forms.TextBox
    Public WithEvents cmdNewId As System.Windows.Forms.Button
End Class
