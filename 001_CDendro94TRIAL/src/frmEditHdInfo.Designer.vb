<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmEditHdInfo
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtComment As System.Windows.Forms.TextBox
	Public WithEvents txtInvestigator As System.Windows.Forms.TextBox
	Public WithEvents txtSiteId As System.Windows.Forms.TextBox
	Public WithEvents txtLatLong As System.Windows.Forms.TextBox
	Public WithEvents txtElevation As System.Windows.Forms.TextBox
	Public WithEvents txtCountry As System.Windows.Forms.TextBox
	Public WithEvents txtSpeciesName As System.Windows.Forms.TextBox
	Public WithEvents txtSpeciesCode As System.Windows.Forms.TextBox
	Public WithEvents txtSiteName As System.Windows.Forms.TextBox
	Public WithEvents lblYears As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Label13 = New System.Windows.Forms.Label()
		Me.txtCollectionName = New System.Windows.Forms.TextBox()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.txtComment = New System.Windows.Forms.TextBox()
		Me.txtInvestigator = New System.Windows.Forms.TextBox()
		Me.txtSiteId = New System.Windows.Forms.TextBox()
		Me.txtLatLong = New System.Windows.Forms.TextBox()
		Me.txtElevation = New System.Windows.Forms.TextBox()
		Me.txtCountry = New System.Windows.Forms.TextBox()
		Me.txtSpeciesName = New System.Windows.Forms.TextBox()
		Me.txtSpeciesCode = New System.Windows.Forms.TextBox()
		Me.txtSiteName = New System.Windows.Forms.TextBox()
		Me.lblYears = New System.Windows.Forms.Label()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.cmdClearAll = New System.Windows.Forms.Button()
		Me.cmdEditProperties = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'Label13
		'
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(17, 15)
		Me.Label13.Name = "Label13"
		Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label13.Size = New System.Drawing.Size(117, 17)
		Me.Label13.TabIndex = 27
		Me.Label13.Text = "Collection name:"
		Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.ToolTip1.SetToolTip(Me.Label13, "The name displayed on the top of the collection window.")
		'
		'txtCollectionName
		'
		Me.txtCollectionName.AcceptsReturn = True
		Me.txtCollectionName.BackColor = System.Drawing.SystemColors.Window
		Me.txtCollectionName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCollectionName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCollectionName.Location = New System.Drawing.Point(134, 12)
		Me.txtCollectionName.MaxLength = 0
		Me.txtCollectionName.Name = "txtCollectionName"
		Me.txtCollectionName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCollectionName.Size = New System.Drawing.Size(433, 20)
		Me.txtCollectionName.TabIndex = 26
		Me.ToolTip1.SetToolTip(Me.txtCollectionName, "The name displayed on the top of the collection window.")
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(672, 390)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(73, 20)
		Me.cmdCancel.TabIndex = 0
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(584, 390)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(73, 20)
		Me.cmdOK.TabIndex = 11
		Me.cmdOK.Text = "Ok"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'txtComment
		'
		Me.txtComment.AcceptsReturn = True
		Me.txtComment.BackColor = System.Drawing.SystemColors.Window
		Me.txtComment.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtComment.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtComment.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtComment.Location = New System.Drawing.Point(135, 310)
		Me.txtComment.MaxLength = 0
		Me.txtComment.Multiline = True
		Me.txtComment.Name = "txtComment"
		Me.txtComment.ReadOnly = True
		Me.txtComment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtComment.Size = New System.Drawing.Size(609, 66)
		Me.txtComment.TabIndex = 10
		'
		'txtInvestigator
		'
		Me.txtInvestigator.AcceptsReturn = True
		Me.txtInvestigator.BackColor = System.Drawing.SystemColors.Window
		Me.txtInvestigator.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtInvestigator.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtInvestigator.Location = New System.Drawing.Point(135, 246)
		Me.txtInvestigator.MaxLength = 0
		Me.txtInvestigator.Name = "txtInvestigator"
		Me.txtInvestigator.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtInvestigator.Size = New System.Drawing.Size(409, 20)
		Me.txtInvestigator.TabIndex = 9
		'
		'txtSiteId
		'
		Me.txtSiteId.AcceptsReturn = True
		Me.txtSiteId.BackColor = System.Drawing.SystemColors.Window
		Me.txtSiteId.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSiteId.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSiteId.Location = New System.Drawing.Point(135, 54)
		Me.txtSiteId.MaxLength = 0
		Me.txtSiteId.Name = "txtSiteId"
		Me.txtSiteId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSiteId.Size = New System.Drawing.Size(60, 20)
		Me.txtSiteId.TabIndex = 2
		'
		'txtLatLong
		'
		Me.txtLatLong.AcceptsReturn = True
		Me.txtLatLong.BackColor = System.Drawing.SystemColors.Window
		Me.txtLatLong.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLatLong.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLatLong.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLatLong.Location = New System.Drawing.Point(135, 126)
		Me.txtLatLong.MaxLength = 0
		Me.txtLatLong.Name = "txtLatLong"
		Me.txtLatLong.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLatLong.Size = New System.Drawing.Size(95, 20)
		Me.txtLatLong.TabIndex = 5
		'
		'txtElevation
		'
		Me.txtElevation.AcceptsReturn = True
		Me.txtElevation.BackColor = System.Drawing.SystemColors.Window
		Me.txtElevation.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtElevation.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtElevation.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtElevation.Location = New System.Drawing.Point(135, 156)
		Me.txtElevation.MaxLength = 0
		Me.txtElevation.Name = "txtElevation"
		Me.txtElevation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtElevation.Size = New System.Drawing.Size(44, 20)
		Me.txtElevation.TabIndex = 6
		'
		'txtCountry
		'
		Me.txtCountry.AcceptsReturn = True
		Me.txtCountry.BackColor = System.Drawing.SystemColors.Window
		Me.txtCountry.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCountry.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCountry.Location = New System.Drawing.Point(135, 102)
		Me.txtCountry.MaxLength = 0
		Me.txtCountry.Name = "txtCountry"
		Me.txtCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCountry.Size = New System.Drawing.Size(113, 20)
		Me.txtCountry.TabIndex = 4
		Me.txtCountry.Text = "XXXXXXXXXXXXX"
		'
		'txtSpeciesName
		'
		Me.txtSpeciesName.AcceptsReturn = True
		Me.txtSpeciesName.BackColor = System.Drawing.SystemColors.Window
		Me.txtSpeciesName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSpeciesName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSpeciesName.Location = New System.Drawing.Point(135, 214)
		Me.txtSpeciesName.MaxLength = 0
		Me.txtSpeciesName.Name = "txtSpeciesName"
		Me.txtSpeciesName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSpeciesName.Size = New System.Drawing.Size(153, 20)
		Me.txtSpeciesName.TabIndex = 8
		'
		'txtSpeciesCode
		'
		Me.txtSpeciesCode.AcceptsReturn = True
		Me.txtSpeciesCode.BackColor = System.Drawing.SystemColors.Window
		Me.txtSpeciesCode.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSpeciesCode.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSpeciesCode.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSpeciesCode.Location = New System.Drawing.Point(135, 182)
		Me.txtSpeciesCode.MaxLength = 0
		Me.txtSpeciesCode.Name = "txtSpeciesCode"
		Me.txtSpeciesCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSpeciesCode.Size = New System.Drawing.Size(37, 20)
		Me.txtSpeciesCode.TabIndex = 7
		'
		'txtSiteName
		'
		Me.txtSiteName.AcceptsReturn = True
		Me.txtSiteName.BackColor = System.Drawing.SystemColors.Window
		Me.txtSiteName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSiteName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSiteName.Location = New System.Drawing.Point(135, 78)
		Me.txtSiteName.MaxLength = 0
		Me.txtSiteName.Name = "txtSiteName"
		Me.txtSiteName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSiteName.Size = New System.Drawing.Size(385, 20)
		Me.txtSiteName.TabIndex = 3
		'
		'lblYears
		'
		Me.lblYears.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
		Me.lblYears.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblYears.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblYears.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblYears.Location = New System.Drawing.Point(135, 274)
		Me.lblYears.Name = "lblYears"
		Me.lblYears.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblYears.Size = New System.Drawing.Size(113, 19)
		Me.lblYears.TabIndex = 23
		Me.lblYears.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label12
		'
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(200, 158)
		Me.Label12.Name = "Label12"
		Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label12.Size = New System.Drawing.Size(73, 17)
		Me.Label12.TabIndex = 22
		Me.Label12.Text = "E.g. 1200M"
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(233, 130)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(293, 13)
		Me.Label11.TabIndex = 21
		Me.Label11.Text = "E.g. 5912N1842E (in degrees and minutes, ddmm or dddmm)"
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(4, 185)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(130, 17)
		Me.Label10.TabIndex = 20
		Me.Label10.Text = "Species code (4): "
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(4, 81)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(130, 17)
		Me.Label9.TabIndex = 19
		Me.Label9.Text = "Site name (52):"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(4, 313)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(130, 17)
		Me.Label2.TabIndex = 18
		Me.Label2.Text = "Comment:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(4, 275)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(130, 17)
		Me.Label8.TabIndex = 17
		Me.Label8.Text = "Years (no edit):"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(4, 246)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(130, 17)
		Me.Label7.TabIndex = 16
		Me.Label7.Text = "Lead investigator (63):"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(4, 129)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(130, 17)
		Me.Label6.TabIndex = 15
		Me.Label6.Text = "Latitude Longitude (11):"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(4, 159)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(130, 17)
		Me.Label5.TabIndex = 14
		Me.Label5.Text = "Elevation (5):"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(4, 104)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(130, 13)
		Me.Label4.TabIndex = 13
		Me.Label4.Text = "Country (13):"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(4, 217)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(130, 17)
		Me.Label3.TabIndex = 12
		Me.Label3.Text = "Species name (18):"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(4, 57)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(130, 13)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "Site id (max 6 chars):"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cmdClearAll
		'
		Me.cmdClearAll.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClearAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClearAll.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdClearAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClearAll.Location = New System.Drawing.Point(134, 390)
		Me.cmdClearAll.Name = "cmdClearAll"
		Me.cmdClearAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClearAll.Size = New System.Drawing.Size(73, 20)
		Me.cmdClearAll.TabIndex = 24
		Me.cmdClearAll.Text = "Clear all"
		Me.cmdClearAll.UseVisualStyleBackColor = False
		'
		'cmdEditProperties
		'
		Me.cmdEditProperties.BackColor = System.Drawing.SystemColors.Control
		Me.cmdEditProperties.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdEditProperties.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdEditProperties.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdEditProperties.Location = New System.Drawing.Point(213, 390)
		Me.cmdEditProperties.Name = "cmdEditProperties"
		Me.cmdEditProperties.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdEditProperties.Size = New System.Drawing.Size(110, 20)
		Me.cmdEditProperties.TabIndex = 25
		Me.cmdEditProperties.Text = "Edit properties"
		Me.cmdEditProperties.UseCompatibleTextRendering = True
		Me.cmdEditProperties.UseVisualStyleBackColor = False
		'
		'frmEditHdInfo
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Menu
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(754, 416)
		Me.Controls.Add(Me.txtCollectionName)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.cmdEditProperties)
		Me.Controls.Add(Me.cmdClearAll)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.txtComment)
		Me.Controls.Add(Me.txtInvestigator)
		Me.Controls.Add(Me.txtSiteId)
		Me.Controls.Add(Me.txtLatLong)
		Me.Controls.Add(Me.txtElevation)
		Me.Controls.Add(Me.txtCountry)
		Me.Controls.Add(Me.txtSpeciesName)
		Me.Controls.Add(Me.txtSpeciesCode)
		Me.Controls.Add(Me.txtSiteName)
		Me.Controls.Add(Me.lblYears)
		Me.Controls.Add(Me.Label12)
		Me.Controls.Add(Me.Label11)
		Me.Controls.Add(Me.Label10)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Location = New System.Drawing.Point(4, 23)
		Me.MinimizeBox = False
		Me.Name = "frmEditHdInfo"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "Edit .rwl file header information of ..."
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents cmdClearAll As System.Windows.Forms.Button
	Public WithEvents cmdEditProperties As System.Windows.Forms.Button
	Public WithEvents txtCollectionName As System.Windows.Forms.TextBox
	Public WithEvents Label13 As System.Windows.Forms.Label
#End Region
End Class
