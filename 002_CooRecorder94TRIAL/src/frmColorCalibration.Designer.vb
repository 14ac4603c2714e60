<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColorCalibration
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
        Me.chkShowUnCalibrated = New System.Windows.Forms.CheckBox
        Me.pBox = New System.Windows.Forms.PictureBox
        Me.gbSelectColor = New System.Windows.Forms.GroupBox
        Me.rdGray = New System.Windows.Forms.RadioButton
        Me.rdGreen = New System.Windows.Forms.RadioButton
        Me.rdRed = New System.Windows.Forms.RadioButton
        Me.rdBlue = New System.Windows.Forms.RadioButton
        Me.chkShowCalibrationCurve = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuCalibrationPOINTS = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoadCalibrationPointsFromFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEmptyCalibrationPoints = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCalibrationCURVES = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenCalibrationCurve = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveCalibrationCurve = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuShortHelpForTypeXRayCalibration = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCreateLadderBasedCalibrationCurve = New System.Windows.Forms.ToolStripMenuItem
        Me.gbCalibrationONOFF = New System.Windows.Forms.GroupBox
        Me.rdTurnCalibrationOFF = New System.Windows.Forms.RadioButton
        Me.rdTurnCalibrationON = New System.Windows.Forms.RadioButton
        Me.scrPolynomialOrder_ = New System.Windows.Forms.VScrollBar
        Me.txtPolynomialOrder_ = New System.Windows.Forms.TextBox
        Me.chkAddEndPoints = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.gbFactor = New System.Windows.Forms.GroupBox
        Me.trbFactor = New System.Windows.Forms.TrackBar
        Me.lblFactor = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblInfo = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.gbCurveFitting = New System.Windows.Forms.GroupBox
        CType(Me.pBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSelectColor.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.gbCalibrationONOFF.SuspendLayout()
        Me.gbFactor.SuspendLayout()
        CType(Me.trbFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbCurveFitting.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkShowUnCalibrated
        '
        Me.chkShowUnCalibrated.AutoSize = True
        Me.chkShowUnCalibrated.Checked = True
        Me.chkShowUnCalibrated.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowUnCalibrated.Location = New System.Drawing.Point(12, 419)
        Me.chkShowUnCalibrated.Name = "chkShowUnCalibrated"
        Me.chkShowUnCalibrated.Size = New System.Drawing.Size(114, 17)
        Me.chkShowUnCalibrated.TabIndex = 5
        Me.chkShowUnCalibrated.Text = "Show uncalibrated" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.chkShowUnCalibrated.UseVisualStyleBackColor = True
        '
        'pBox
        '
        Me.pBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pBox.Location = New System.Drawing.Point(12, 30)
        Me.pBox.Name = "pBox"
        Me.pBox.Size = New System.Drawing.Size(445, 367)
        Me.pBox.TabIndex = 3
        Me.pBox.TabStop = False
        '
        'gbSelectColor
        '
        Me.gbSelectColor.Controls.Add(Me.rdGray)
        Me.gbSelectColor.Controls.Add(Me.rdGreen)
        Me.gbSelectColor.Controls.Add(Me.rdRed)
        Me.gbSelectColor.Controls.Add(Me.rdBlue)
        Me.gbSelectColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSelectColor.Location = New System.Drawing.Point(473, 30)
        Me.gbSelectColor.Name = "gbSelectColor"
        Me.gbSelectColor.Size = New System.Drawing.Size(80, 94)
        Me.gbSelectColor.TabIndex = 114
        Me.gbSelectColor.TabStop = False
        '
        'rdGray
        '
        Me.rdGray.AutoSize = True
        Me.rdGray.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdGray.Location = New System.Drawing.Point(6, 70)
        Me.rdGray.Name = "rdGray"
        Me.rdGray.Size = New System.Drawing.Size(47, 17)
        Me.rdGray.TabIndex = 60
        Me.rdGray.Tag = "K (Gray)"
        Me.rdGray.Text = "Gray"
        Me.rdGray.UseVisualStyleBackColor = True
        '
        'rdGreen
        '
        Me.rdGreen.AutoSize = True
        Me.rdGreen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdGreen.Location = New System.Drawing.Point(6, 30)
        Me.rdGreen.Name = "rdGreen"
        Me.rdGreen.Size = New System.Drawing.Size(54, 17)
        Me.rdGreen.TabIndex = 59
        Me.rdGreen.Tag = "Green"
        Me.rdGreen.Text = "Green"
        Me.rdGreen.UseVisualStyleBackColor = True
        '
        'rdRed
        '
        Me.rdRed.AutoSize = True
        Me.rdRed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdRed.Location = New System.Drawing.Point(6, 10)
        Me.rdRed.Name = "rdRed"
        Me.rdRed.Size = New System.Drawing.Size(45, 17)
        Me.rdRed.TabIndex = 58
        Me.rdRed.Tag = "Red"
        Me.rdRed.Text = "Red"
        Me.rdRed.UseVisualStyleBackColor = True
        '
        'rdBlue
        '
        Me.rdBlue.AutoSize = True
        Me.rdBlue.Checked = True
        Me.rdBlue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdBlue.Location = New System.Drawing.Point(6, 50)
        Me.rdBlue.Name = "rdBlue"
        Me.rdBlue.Size = New System.Drawing.Size(46, 17)
        Me.rdBlue.TabIndex = 57
        Me.rdBlue.TabStop = True
        Me.rdBlue.Tag = "Blue"
        Me.rdBlue.Text = "Blue"
        Me.rdBlue.UseVisualStyleBackColor = True
        '
        'chkShowCalibrationCurve
        '
        Me.chkShowCalibrationCurve.AutoSize = True
        Me.chkShowCalibrationCurve.Checked = True
        Me.chkShowCalibrationCurve.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowCalibrationCurve.Location = New System.Drawing.Point(12, 438)
        Me.chkShowCalibrationCurve.Name = "chkShowCalibrationCurve"
        Me.chkShowCalibrationCurve.Size = New System.Drawing.Size(134, 17)
        Me.chkShowCalibrationCurve.TabIndex = 116
        Me.chkShowCalibrationCurve.Text = "Show calibration curve"
        Me.chkShowCalibrationCurve.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkShowCalibrationCurve.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(487, 403)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(66, 20)
        Me.btnCancel.TabIndex = 119
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCalibrationPOINTS, Me.mnuCalibrationCURVES})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(578, 24)
        Me.MenuStrip1.TabIndex = 124
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuCalibrationPOINTS
        '
        Me.mnuCalibrationPOINTS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLoadCalibrationPointsFromFile, Me.mnuEmptyCalibrationPoints})
        Me.mnuCalibrationPOINTS.Name = "mnuCalibrationPOINTS"
        Me.mnuCalibrationPOINTS.Size = New System.Drawing.Size(110, 20)
        Me.mnuCalibrationPOINTS.Text = "Calibration POINTS"
        '
        'mnuLoadCalibrationPointsFromFile
        '
        Me.mnuLoadCalibrationPointsFromFile.Name = "mnuLoadCalibrationPointsFromFile"
        Me.mnuLoadCalibrationPointsFromFile.Size = New System.Drawing.Size(234, 22)
        Me.mnuLoadCalibrationPointsFromFile.Text = "Load calibration points from file"
        '
        'mnuEmptyCalibrationPoints
        '
        Me.mnuEmptyCalibrationPoints.Name = "mnuEmptyCalibrationPoints"
        Me.mnuEmptyCalibrationPoints.Size = New System.Drawing.Size(234, 22)
        Me.mnuEmptyCalibrationPoints.Text = "Empty calibration points"
        '
        'mnuCalibrationCURVES
        '
        Me.mnuCalibrationCURVES.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenCalibrationCurve, Me.mnuSaveCalibrationCurve, Me.ToolStripSeparator1, Me.mnuShortHelpForTypeXRayCalibration, Me.mnuCreateLadderBasedCalibrationCurve})
        Me.mnuCalibrationCURVES.Name = "mnuCalibrationCURVES"
        Me.mnuCalibrationCURVES.Size = New System.Drawing.Size(112, 20)
        Me.mnuCalibrationCURVES.Text = "Calibration CURVES"
        '
        'mnuOpenCalibrationCurve
        '
        Me.mnuOpenCalibrationCurve.Name = "mnuOpenCalibrationCurve"
        Me.mnuOpenCalibrationCurve.Size = New System.Drawing.Size(370, 22)
        Me.mnuOpenCalibrationCurve.Text = "Load calibration curve(s)"
        '
        'mnuSaveCalibrationCurve
        '
        Me.mnuSaveCalibrationCurve.Name = "mnuSaveCalibrationCurve"
        Me.mnuSaveCalibrationCurve.Size = New System.Drawing.Size(370, 22)
        Me.mnuSaveCalibrationCurve.Text = "Save calibration curve(s)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(367, 6)
        '
        'mnuShortHelpForTypeXRayCalibration
        '
        Me.mnuShortHelpForTypeXRayCalibration.Name = "mnuShortHelpForTypeXRayCalibration"
        Me.mnuShortHelpForTypeXRayCalibration.Size = New System.Drawing.Size(370, 22)
        Me.mnuShortHelpForTypeXRayCalibration.Text = "Short help for type X-Ray calibration"
        '
        'mnuCreateLadderBasedCalibrationCurve
        '
        Me.mnuCreateLadderBasedCalibrationCurve.Name = "mnuCreateLadderBasedCalibrationCurve"
        Me.mnuCreateLadderBasedCalibrationCurve.Size = New System.Drawing.Size(370, 22)
        Me.mnuCreateLadderBasedCalibrationCurve.Text = "Create (X-Ray) calibration curve from ladder image .pos file"
        '
        'gbCalibrationONOFF
        '
        Me.gbCalibrationONOFF.Controls.Add(Me.rdTurnCalibrationOFF)
        Me.gbCalibrationONOFF.Controls.Add(Me.rdTurnCalibrationON)
        Me.gbCalibrationONOFF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbCalibrationONOFF.Location = New System.Drawing.Point(473, 333)
        Me.gbCalibrationONOFF.Name = "gbCalibrationONOFF"
        Me.gbCalibrationONOFF.Size = New System.Drawing.Size(80, 64)
        Me.gbCalibrationONOFF.TabIndex = 126
        Me.gbCalibrationONOFF.TabStop = False
        Me.gbCalibrationONOFF.Text = "Calibration"
        '
        'rdTurnCalibrationOFF
        '
        Me.rdTurnCalibrationOFF.AutoSize = True
        Me.rdTurnCalibrationOFF.Checked = True
        Me.rdTurnCalibrationOFF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdTurnCalibrationOFF.Location = New System.Drawing.Point(6, 37)
        Me.rdTurnCalibrationOFF.Name = "rdTurnCalibrationOFF"
        Me.rdTurnCalibrationOFF.Size = New System.Drawing.Size(45, 17)
        Me.rdTurnCalibrationOFF.TabIndex = 59
        Me.rdTurnCalibrationOFF.TabStop = True
        Me.rdTurnCalibrationOFF.Tag = "Green"
        Me.rdTurnCalibrationOFF.Text = "OFF"
        Me.rdTurnCalibrationOFF.UseVisualStyleBackColor = True
        '
        'rdTurnCalibrationON
        '
        Me.rdTurnCalibrationON.AutoSize = True
        Me.rdTurnCalibrationON.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdTurnCalibrationON.Location = New System.Drawing.Point(6, 17)
        Me.rdTurnCalibrationON.Name = "rdTurnCalibrationON"
        Me.rdTurnCalibrationON.Size = New System.Drawing.Size(41, 17)
        Me.rdTurnCalibrationON.TabIndex = 58
        Me.rdTurnCalibrationON.Tag = "Red"
        Me.rdTurnCalibrationON.Text = "ON"
        Me.rdTurnCalibrationON.UseVisualStyleBackColor = True
        '
        'scrPolynomialOrder_
        '
        Me.scrPolynomialOrder_.LargeChange = 1
        Me.scrPolynomialOrder_.Location = New System.Drawing.Point(48, 50)
        Me.scrPolynomialOrder_.Maximum = 5
        Me.scrPolynomialOrder_.Minimum = 1
        Me.scrPolynomialOrder_.Name = "scrPolynomialOrder_"
        Me.scrPolynomialOrder_.Size = New System.Drawing.Size(25, 22)
        Me.scrPolynomialOrder_.TabIndex = 138
        Me.scrPolynomialOrder_.Value = 4
        '
        'txtPolynomialOrder_
        '
        Me.txtPolynomialOrder_.BackColor = System.Drawing.SystemColors.Window
        Me.txtPolynomialOrder_.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPolynomialOrder_.Location = New System.Drawing.Point(7, 51)
        Me.txtPolynomialOrder_.Name = "txtPolynomialOrder_"
        Me.txtPolynomialOrder_.ReadOnly = True
        Me.txtPolynomialOrder_.Size = New System.Drawing.Size(41, 22)
        Me.txtPolynomialOrder_.TabIndex = 137
        Me.txtPolynomialOrder_.Text = "2"
        Me.txtPolynomialOrder_.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkAddEndPoints
        '
        Me.chkAddEndPoints.Checked = True
        Me.chkAddEndPoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddEndPoints.Location = New System.Drawing.Point(6, 79)
        Me.chkAddEndPoints.Name = "chkAddEndPoints"
        Me.chkAddEndPoints.Size = New System.Drawing.Size(70, 34)
        Me.chkAddEndPoints.TabIndex = 126
        Me.chkAddEndPoints.Text = "Add end points"
        Me.chkAddEndPoints.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAddEndPoints.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(487, 420)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(66, 29)
        Me.btnOK.TabIndex = 128
        Me.btnOK.Text = "Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'gbFactor
        '
        Me.gbFactor.Controls.Add(Me.trbFactor)
        Me.gbFactor.Controls.Add(Me.lblFactor)
        Me.gbFactor.Location = New System.Drawing.Point(167, 410)
        Me.gbFactor.Name = "gbFactor"
        Me.gbFactor.Size = New System.Drawing.Size(235, 45)
        Me.gbFactor.TabIndex = 132
        Me.gbFactor.TabStop = False
        Me.gbFactor.Text = "Calibration factor (Sample thickness)"
        Me.ToolTip1.SetToolTip(Me.gbFactor, "Click for help!")
        '
        'trbFactor
        '
        Me.trbFactor.AutoSize = False
        Me.trbFactor.Location = New System.Drawing.Point(5, 19)
        Me.trbFactor.Maximum = 250
        Me.trbFactor.Minimum = 50
        Me.trbFactor.Name = "trbFactor"
        Me.trbFactor.Size = New System.Drawing.Size(224, 22)
        Me.trbFactor.TabIndex = 133
        Me.trbFactor.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trbFactor.Value = 100
        '
        'lblFactor
        '
        Me.lblFactor.AutoSize = True
        Me.lblFactor.Location = New System.Drawing.Point(191, 8)
        Me.lblFactor.Name = "lblFactor"
        Me.lblFactor.Size = New System.Drawing.Size(28, 13)
        Me.lblFactor.TabIndex = 132
        Me.lblFactor.Text = "1.00"
        Me.ToolTip1.SetToolTip(Me.lblFactor, "Click to reset!")
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(238, 4)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(13, 13)
        Me.lblInfo.TabIndex = 133
        Me.lblInfo.Text = "_"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 43)
        Me.Label1.TabIndex = 139
        Me.Label1.Text = "Select polynomial order:"
        '
        'gbCurveFitting
        '
        Me.gbCurveFitting.Controls.Add(Me.scrPolynomialOrder_)
        Me.gbCurveFitting.Controls.Add(Me.chkAddEndPoints)
        Me.gbCurveFitting.Controls.Add(Me.txtPolynomialOrder_)
        Me.gbCurveFitting.Controls.Add(Me.Label1)
        Me.gbCurveFitting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbCurveFitting.Location = New System.Drawing.Point(473, 130)
        Me.gbCurveFitting.Name = "gbCurveFitting"
        Me.gbCurveFitting.Size = New System.Drawing.Size(80, 121)
        Me.gbCurveFitting.TabIndex = 127
        Me.gbCurveFitting.TabStop = False
        '
        'frmColorCalibration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(578, 461)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.gbFactor)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gbCurveFitting)
        Me.Controls.Add(Me.gbCalibrationONOFF)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.chkShowCalibrationCurve)
        Me.Controls.Add(Me.gbSelectColor)
        Me.Controls.Add(Me.chkShowUnCalibrated)
        Me.Controls.Add(Me.pBox)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColorCalibration"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "CI calibration curve"
        CType(Me.pBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSelectColor.ResumeLayout(False)
        Me.gbSelectColor.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.gbCalibrationONOFF.ResumeLayout(False)
        Me.gbCalibrationONOFF.PerformLayout()
        Me.gbFactor.ResumeLayout(False)
        Me.gbFactor.PerformLayout()
        CType(Me.trbFactor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbCurveFitting.ResumeLayout(False)
        Me.gbCurveFitting.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkShowUnCalibrated As System.Windows.Forms.CheckBox
    Friend WithEvents pBox As System.Windows.Forms.PictureBox
    Friend WithEvents gbSelectColor As System.Windows.Forms.GroupBox
    Friend WithEvents rdGray As System.Windows.Forms.RadioButton
    Friend WithEvents rdGreen As System.Windows.Forms.RadioButton
    Friend WithEvents rdRed As System.Windows.Forms.RadioButton
    Friend WithEvents rdBlue As System.Windows.Forms.RadioButton
    Friend WithEvents chkShowCalibrationCurve As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuCalibrationPOINTS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCalibrationCURVES As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gbCalibrationONOFF As System.Windows.Forms.GroupBox
    Friend WithEvents rdTurnCalibrationOFF As System.Windows.Forms.RadioButton
    Friend WithEvents rdTurnCalibrationON As System.Windows.Forms.RadioButton
    Friend WithEvents mnuLoadCalibrationPointsFromFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEmptyCalibrationPoints As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkAddEndPoints As System.Windows.Forms.CheckBox
    Friend WithEvents mnuOpenCalibrationCurve As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveCalibrationCurve As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents mnuCreateLadderBasedCalibrationCurve As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShortHelpForTypeXRayCalibration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gbFactor As System.Windows.Forms.GroupBox
    Friend WithEvents trbFactor As System.Windows.Forms.TrackBar
    Friend WithEvents lblFactor As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents scrPolynomialOrder_ As System.Windows.Forms.VScrollBar
    Friend WithEvents txtPolynomialOrder_ As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gbCurveFitting As System.Windows.Forms.GroupBox
End Class
