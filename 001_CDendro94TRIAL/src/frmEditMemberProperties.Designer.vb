<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditMemberProperties
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdDoEditPropertyNames = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.grpNameList = New System.Windows.Forms.GroupBox()
        Me.cmdAddSampleNames = New System.Windows.Forms.Button()
        Me.cmdSetCurrentNames = New System.Windows.Forms.Button()
        Me.cmdSaveNames = New System.Windows.Forms.Button()
        Me.cmdCloseNames = New System.Windows.Forms.Button()
        Me.cmdSortNames = New System.Windows.Forms.Button()
        Me.cmdSetDefaultNames = New System.Windows.Forms.Button()
        Me.txtEditNames = New System.Windows.Forms.TextBox()
        Me.cmdShowContent = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdPaste = New System.Windows.Forms.Button()
        Me.grpNameList.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.AutoSize = True
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(660, 331)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(59, 23)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "Ok"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdDoEditPropertyNames
        '
        Me.cmdDoEditPropertyNames.AutoSize = True
        Me.cmdDoEditPropertyNames.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDoEditPropertyNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDoEditPropertyNames.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDoEditPropertyNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDoEditPropertyNames.Location = New System.Drawing.Point(286, 332)
        Me.cmdDoEditPropertyNames.Name = "cmdDoEditPropertyNames"
        Me.cmdDoEditPropertyNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDoEditPropertyNames.Size = New System.Drawing.Size(117, 23)
        Me.cmdDoEditPropertyNames.TabIndex = 6
        Me.cmdDoEditPropertyNames.Text = "Edit property names"
        Me.ToolTip1.SetToolTip(Me.cmdDoEditPropertyNames, "Organize property names in the order you like")
        Me.cmdDoEditPropertyNames.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.AutoSize = True
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(725, 331)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(59, 24)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdCancel, "...or click ESC to cancel")
        Me.cmdCancel.UseCompatibleTextRendering = True
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'grpNameList
        '
        Me.grpNameList.Controls.Add(Me.cmdAddSampleNames)
        Me.grpNameList.Controls.Add(Me.cmdSetCurrentNames)
        Me.grpNameList.Controls.Add(Me.cmdSaveNames)
        Me.grpNameList.Controls.Add(Me.cmdCloseNames)
        Me.grpNameList.Controls.Add(Me.cmdSortNames)
        Me.grpNameList.Controls.Add(Me.cmdSetDefaultNames)
        Me.grpNameList.Controls.Add(Me.txtEditNames)
        Me.grpNameList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpNameList.Location = New System.Drawing.Point(12, 12)
        Me.grpNameList.Name = "grpNameList"
        Me.grpNameList.Size = New System.Drawing.Size(248, 342)
        Me.grpNameList.TabIndex = 14
        Me.grpNameList.TabStop = False
        Me.grpNameList.Text = "Edit the list of property names:"
        '
        'cmdAddSampleNames
        '
        Me.cmdAddSampleNames.AutoSize = True
        Me.cmdAddSampleNames.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddSampleNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddSampleNames.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAddSampleNames.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddSampleNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddSampleNames.Location = New System.Drawing.Point(130, 47)
        Me.cmdAddSampleNames.Name = "cmdAddSampleNames"
        Me.cmdAddSampleNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddSampleNames.Size = New System.Drawing.Size(110, 23)
        Me.cmdAddSampleNames.TabIndex = 20
        Me.cmdAddSampleNames.Text = "Add sample names"
        Me.ToolTip1.SetToolTip(Me.cmdAddSampleNames, "Will add key names of attributes not saved but anyhow used within current sample")
        Me.cmdAddSampleNames.UseVisualStyleBackColor = False
        '
        'cmdSetCurrentNames
        '
        Me.cmdSetCurrentNames.AutoSize = True
        Me.cmdSetCurrentNames.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCurrentNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetCurrentNames.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSetCurrentNames.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetCurrentNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCurrentNames.Location = New System.Drawing.Point(13, 47)
        Me.cmdSetCurrentNames.Name = "cmdSetCurrentNames"
        Me.cmdSetCurrentNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetCurrentNames.Size = New System.Drawing.Size(115, 23)
        Me.cmdSetCurrentNames.TabIndex = 19
        Me.cmdSetCurrentNames.Text = "Load current names"
        Me.ToolTip1.SetToolTip(Me.cmdSetCurrentNames, "Load currently saved names")
        Me.cmdSetCurrentNames.UseVisualStyleBackColor = False
        '
        'cmdSaveNames
        '
        Me.cmdSaveNames.AutoSize = True
        Me.cmdSaveNames.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveNames.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSaveNames.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveNames.Location = New System.Drawing.Point(13, 307)
        Me.cmdSaveNames.Name = "cmdSaveNames"
        Me.cmdSaveNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveNames.Size = New System.Drawing.Size(126, 23)
        Me.cmdSaveNames.TabIndex = 18
        Me.cmdSaveNames.Text = "Save names"
        Me.cmdSaveNames.UseVisualStyleBackColor = False
        '
        'cmdCloseNames
        '
        Me.cmdCloseNames.AutoSize = True
        Me.cmdCloseNames.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCloseNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCloseNames.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCloseNames.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCloseNames.Location = New System.Drawing.Point(145, 307)
        Me.cmdCloseNames.Name = "cmdCloseNames"
        Me.cmdCloseNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCloseNames.Size = New System.Drawing.Size(88, 23)
        Me.cmdCloseNames.TabIndex = 17
        Me.cmdCloseNames.Text = "Close names"
        Me.cmdCloseNames.UseVisualStyleBackColor = False
        '
        'cmdSortNames
        '
        Me.cmdSortNames.AutoSize = True
        Me.cmdSortNames.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSortNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSortNames.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSortNames.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSortNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSortNames.Location = New System.Drawing.Point(130, 20)
        Me.cmdSortNames.Name = "cmdSortNames"
        Me.cmdSortNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSortNames.Size = New System.Drawing.Size(106, 23)
        Me.cmdSortNames.TabIndex = 16
        Me.cmdSortNames.Text = "Sort names"
        Me.cmdSortNames.UseVisualStyleBackColor = False
        '
        'cmdSetDefaultNames
        '
        Me.cmdSetDefaultNames.AutoSize = True
        Me.cmdSetDefaultNames.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetDefaultNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetDefaultNames.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSetDefaultNames.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetDefaultNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetDefaultNames.Location = New System.Drawing.Point(14, 20)
        Me.cmdSetDefaultNames.Name = "cmdSetDefaultNames"
        Me.cmdSetDefaultNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetDefaultNames.Size = New System.Drawing.Size(114, 23)
        Me.cmdSetDefaultNames.TabIndex = 15
        Me.cmdSetDefaultNames.Text = "Load default names"
        Me.cmdSetDefaultNames.UseVisualStyleBackColor = False
        '
        'txtEditNames
        '
        Me.txtEditNames.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEditNames.Location = New System.Drawing.Point(13, 76)
        Me.txtEditNames.Multiline = True
        Me.txtEditNames.Name = "txtEditNames"
        Me.txtEditNames.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEditNames.Size = New System.Drawing.Size(219, 220)
        Me.txtEditNames.TabIndex = 14
        '
        'cmdShowContent
        '
        Me.cmdShowContent.AutoSize = True
        Me.cmdShowContent.BackColor = System.Drawing.SystemColors.Control
        Me.cmdShowContent.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdShowContent.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdShowContent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdShowContent.Location = New System.Drawing.Point(530, 332)
        Me.cmdShowContent.Name = "cmdShowContent"
        Me.cmdShowContent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdShowContent.Size = New System.Drawing.Size(124, 23)
        Me.cmdShowContent.TabIndex = 15
        Me.cmdShowContent.Text = "Show content"
        Me.ToolTip1.SetToolTip(Me.cmdShowContent, "Either Sort non-empty boxes towards top" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "or" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Restore normal" & _
                " order!")
        Me.cmdShowContent.UseVisualStyleBackColor = False
        '
        'cmdCopy
        '
        Me.cmdCopy.AutoSize = True
        Me.cmdCopy.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCopy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCopy.Location = New System.Drawing.Point(409, 332)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCopy.Size = New System.Drawing.Size(50, 23)
        Me.cmdCopy.TabIndex = 16
        Me.cmdCopy.Text = "Copy"
        Me.cmdCopy.UseVisualStyleBackColor = False
        '
        'cmdPaste
        '
        Me.cmdPaste.AutoSize = True
        Me.cmdPaste.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPaste.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPaste.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPaste.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPaste.Location = New System.Drawing.Point(464, 332)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPaste.Size = New System.Drawing.Size(50, 23)
        Me.cmdPaste.TabIndex = 17
        Me.cmdPaste.Text = "Paste"
        Me.cmdPaste.UseVisualStyleBackColor = False
        '
        'frmEditMemberProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(804, 363)
        Me.Controls.Add(Me.cmdPaste)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.cmdShowContent)
        Me.Controls.Add(Me.grpNameList)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdDoEditPropertyNames)
        Me.Controls.Add(Me.cmdOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditMemberProperties"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit sample properties"
        Me.grpNameList.ResumeLayout(False)
        Me.grpNameList.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdDoEditPropertyNames As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents grpNameList As System.Windows.Forms.GroupBox
    Public WithEvents cmdSaveNames As System.Windows.Forms.Button
    Public WithEvents cmdCloseNames As System.Windows.Forms.Button
    Public WithEvents cmdSortNames As System.Windows.Forms.Button
    Public WithEvents cmdSetDefaultNames As System.Windows.Forms.Button
    Friend WithEvents txtEditNames As System.Windows.Forms.TextBox
    Public WithEvents cmdSetCurrentNames As System.Windows.Forms.Button
    Public WithEvents cmdAddSampleNames As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdShowContent As System.Windows.Forms.Button
    Public WithEvents cmdCopy As System.Windows.Forms.Button
    Public WithEvents cmdPaste As System.Windows.Forms.Button
End Class
