<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSkeletonSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSkeletonSettings))
        Me.btnDefault = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtOfTheRings = New System.Windows.Forms.TextBox
        Me.txtWereAtLeast = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSkeletonCriticalLevelPercentWide = New System.Windows.Forms.TextBox
        Me.txtSkeletonCriticalLevelPercentNarrow = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtSkeletonNeighboursFrameWidth = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtSkeletonFilterFrameWidth = New System.Windows.Forms.TextBox
        Me.grpPointerYears = New System.Windows.Forms.GroupBox
        Me.lblNarrowerOrWider = New System.Windows.Forms.Label
        Me.lblWereAtLeast = New System.Windows.Forms.Label
        Me.lblOfTheRings = New System.Windows.Forms.Label
        Me.lblDefinedAs = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkShowSkeletonParameters = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.fraSkeleton = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.grpPointerYears.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.fraSkeleton.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDefault
        '
        Me.btnDefault.BackColor = System.Drawing.SystemColors.Control
        Me.btnDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDefault.Location = New System.Drawing.Point(212, 344)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDefault.Size = New System.Drawing.Size(97, 25)
        Me.btnDefault.TabIndex = 6
        Me.btnDefault.Text = "Reset to defaults"
        Me.btnDefault.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(316, 344)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(65, 25)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "Ok"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(388, 344)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(65, 25)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 20000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'txtOfTheRings
        '
        Me.txtOfTheRings.Location = New System.Drawing.Point(272, 18)
        Me.txtOfTheRings.Name = "txtOfTheRings"
        Me.txtOfTheRings.Size = New System.Drawing.Size(33, 20)
        Me.txtOfTheRings.TabIndex = 4
        Me.txtOfTheRings.Text = "75"
        Me.txtOfTheRings.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtOfTheRings, "Limit of local StdDev for a narrow ring")
        '
        'txtWereAtLeast
        '
        Me.txtWereAtLeast.Location = New System.Drawing.Point(82, 41)
        Me.txtWereAtLeast.Name = "txtWereAtLeast"
        Me.txtWereAtLeast.Size = New System.Drawing.Size(33, 20)
        Me.txtWereAtLeast.TabIndex = 5
        Me.txtWereAtLeast.Text = "30"
        Me.txtWereAtLeast.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtWereAtLeast, "Limit of local StdDev for a narrow ring")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(222, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 26)
        Me.Label3.TabIndex = 48
        Me.Label3.Text = "Wide" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "rings"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label3, "The width of the frame with neighbour rings" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to compare with aroun" & _
                "d the current ring." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Should be an uneven (=odd) number!")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(159, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 26)
        Me.Label2.TabIndex = 47
        Me.Label2.Text = "Narrow" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "rings"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label2, "The width of the frame with neighbour rings" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to compare with aroun" & _
                "d the current ring." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Should be an uneven (=odd) number!")
        '
        'txtSkeletonCriticalLevelPercentWide
        '
        Me.txtSkeletonCriticalLevelPercentWide.Location = New System.Drawing.Point(218, 93)
        Me.txtSkeletonCriticalLevelPercentWide.Name = "txtSkeletonCriticalLevelPercentWide"
        Me.txtSkeletonCriticalLevelPercentWide.Size = New System.Drawing.Size(45, 20)
        Me.txtSkeletonCriticalLevelPercentWide.TabIndex = 4
        Me.txtSkeletonCriticalLevelPercentWide.Text = "50"
        Me.txtSkeletonCriticalLevelPercentWide.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSkeletonCriticalLevelPercentWide, "Limit of local StdDev for a wide ring")
        '
        'txtSkeletonCriticalLevelPercentNarrow
        '
        Me.txtSkeletonCriticalLevelPercentNarrow.Location = New System.Drawing.Point(159, 93)
        Me.txtSkeletonCriticalLevelPercentNarrow.Name = "txtSkeletonCriticalLevelPercentNarrow"
        Me.txtSkeletonCriticalLevelPercentNarrow.Size = New System.Drawing.Size(45, 20)
        Me.txtSkeletonCriticalLevelPercentNarrow.TabIndex = 3
        Me.txtSkeletonCriticalLevelPercentNarrow.Text = "50"
        Me.txtSkeletonCriticalLevelPercentNarrow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSkeletonCriticalLevelPercentNarrow, "Limit of local StdDev for a narrow ring")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(36, 39)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(121, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Neighbours frame width:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label9, "The width of the frame with neighbour rings" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to compare with aroun" & _
                "d the current ring." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Should be an uneven (=odd) number!")
        '
        'txtSkeletonNeighboursFrameWidth
        '
        Me.txtSkeletonNeighboursFrameWidth.Location = New System.Drawing.Point(160, 36)
        Me.txtSkeletonNeighboursFrameWidth.Name = "txtSkeletonNeighboursFrameWidth"
        Me.txtSkeletonNeighboursFrameWidth.Size = New System.Drawing.Size(45, 20)
        Me.txtSkeletonNeighboursFrameWidth.TabIndex = 2
        Me.txtSkeletonNeighboursFrameWidth.Text = "5"
        Me.txtSkeletonNeighboursFrameWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSkeletonNeighboursFrameWidth, resources.GetString("txtSkeletonNeighboursFrameWidth.ToolTip"))
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(149, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Frame width of high pass filter:"
        Me.ToolTip1.SetToolTip(Me.Label7, "For high pass filtering of growth curve" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "before skeleton plotti" & _
                "ng." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Set to zero to disable ring width transforma" & _
                "tion" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "before skeleton plotting!")
        '
        'txtSkeletonFilterFrameWidth
        '
        Me.txtSkeletonFilterFrameWidth.Location = New System.Drawing.Point(160, 15)
        Me.txtSkeletonFilterFrameWidth.Name = "txtSkeletonFilterFrameWidth"
        Me.txtSkeletonFilterFrameWidth.Size = New System.Drawing.Size(45, 20)
        Me.txtSkeletonFilterFrameWidth.TabIndex = 1
        Me.txtSkeletonFilterFrameWidth.Text = "21"
        Me.txtSkeletonFilterFrameWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSkeletonFilterFrameWidth, "For high pass filtering of growth curve" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "before skeleton plotti" & _
                "ng." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Set to zero to disable ring width transforma" & _
                "tion" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "before skeleton plotting!")
        '
        'grpPointerYears
        '
        Me.grpPointerYears.Controls.Add(Me.lblNarrowerOrWider)
        Me.grpPointerYears.Controls.Add(Me.lblWereAtLeast)
        Me.grpPointerYears.Controls.Add(Me.lblOfTheRings)
        Me.grpPointerYears.Controls.Add(Me.lblDefinedAs)
        Me.grpPointerYears.Controls.Add(Me.txtWereAtLeast)
        Me.grpPointerYears.Controls.Add(Me.txtOfTheRings)
        Me.grpPointerYears.Location = New System.Drawing.Point(22, 15)
        Me.grpPointerYears.Name = "grpPointerYears"
        Me.grpPointerYears.Size = New System.Drawing.Size(431, 71)
        Me.grpPointerYears.TabIndex = 109
        Me.grpPointerYears.TabStop = False
        Me.grpPointerYears.Text = "Conditions for calculating pointer years when creating mean value for a collection" & _
            ""
        Me.grpPointerYears.Visible = False
        '
        'lblNarrowerOrWider
        '
        Me.lblNarrowerOrWider.AutoSize = True
        Me.lblNarrowerOrWider.Location = New System.Drawing.Point(121, 44)
        Me.lblNarrowerOrWider.Name = "lblNarrowerOrWider"
        Me.lblNarrowerOrWider.Size = New System.Drawing.Size(213, 13)
        Me.lblNarrowerOrWider.TabIndex = 9
        Me.lblNarrowerOrWider.Text = "% narrower or wider than the previous  year."
        '
        'lblWereAtLeast
        '
        Me.lblWereAtLeast.AutoSize = True
        Me.lblWereAtLeast.Location = New System.Drawing.Point(9, 44)
        Me.lblWereAtLeast.Name = "lblWereAtLeast"
        Me.lblWereAtLeast.Size = New System.Drawing.Size(67, 13)
        Me.lblWereAtLeast.TabIndex = 8
        Me.lblWereAtLeast.Text = "were at least"
        '
        'lblOfTheRings
        '
        Me.lblOfTheRings.AutoSize = True
        Me.lblOfTheRings.Location = New System.Drawing.Point(311, 22)
        Me.lblOfTheRings.Name = "lblOfTheRings"
        Me.lblOfTheRings.Size = New System.Drawing.Size(70, 13)
        Me.lblOfTheRings.TabIndex = 7
        Me.lblOfTheRings.Text = "% of the rings"
        '
        'lblDefinedAs
        '
        Me.lblDefinedAs.AutoSize = True
        Me.lblDefinedAs.Location = New System.Drawing.Point(9, 22)
        Me.lblDefinedAs.Name = "lblDefinedAs"
        Me.lblDefinedAs.Size = New System.Drawing.Size(256, 13)
        Me.lblDefinedAs.TabIndex = 6
        Me.lblDefinedAs.Text = "A pointer year is here defined as a year when at least"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkShowSkeletonParameters)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.fraSkeleton)
        Me.GroupBox1.Location = New System.Drawing.Point(22, 103)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(431, 226)
        Me.GroupBox1.TabIndex = 110
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Skeleton plot default settings"
        '
        'chkShowSkeletonParameters
        '
        Me.chkShowSkeletonParameters.AutoSize = True
        Me.chkShowSkeletonParameters.Checked = True
        Me.chkShowSkeletonParameters.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowSkeletonParameters.Location = New System.Drawing.Point(15, 200)
        Me.chkShowSkeletonParameters.Name = "chkShowSkeletonParameters"
        Me.chkShowSkeletonParameters.Size = New System.Drawing.Size(217, 17)
        Me.chkShowSkeletonParameters.TabIndex = 109
        Me.chkShowSkeletonParameters.Text = "Show skeleton parameters when plotting"
        Me.chkShowSkeletonParameters.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(358, 13)
        Me.Label1.TabIndex = 111
        Me.Label1.Text = "Settings to be used as your own default settings when a sample is opened:"
        '
        'fraSkeleton
        '
        Me.fraSkeleton.Controls.Add(Me.Label3)
        Me.fraSkeleton.Controls.Add(Me.Label2)
        Me.fraSkeleton.Controls.Add(Me.txtSkeletonCriticalLevelPercentWide)
        Me.fraSkeleton.Controls.Add(Me.Label10)
        Me.fraSkeleton.Controls.Add(Me.txtSkeletonCriticalLevelPercentNarrow)
        Me.fraSkeleton.Controls.Add(Me.Label9)
        Me.fraSkeleton.Controls.Add(Me.txtSkeletonNeighboursFrameWidth)
        Me.fraSkeleton.Controls.Add(Me.Label7)
        Me.fraSkeleton.Controls.Add(Me.txtSkeletonFilterFrameWidth)
        Me.fraSkeleton.Location = New System.Drawing.Point(15, 57)
        Me.fraSkeleton.Name = "fraSkeleton"
        Me.fraSkeleton.Size = New System.Drawing.Size(273, 125)
        Me.fraSkeleton.TabIndex = 110
        Me.fraSkeleton.TabStop = False
        Me.fraSkeleton.Text = "Skeleton plot parameters"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(2, 96)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(154, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Critical level, % of local stdDev:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmSkeletonSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(477, 381)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpPointerYears)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSkeletonSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Skeleton plot default settings"
        Me.grpPointerYears.ResumeLayout(False)
        Me.grpPointerYears.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.fraSkeleton.ResumeLayout(False)
        Me.fraSkeleton.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnDefault As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents grpPointerYears As System.Windows.Forms.GroupBox
    Friend WithEvents lblNarrowerOrWider As System.Windows.Forms.Label
    Friend WithEvents lblWereAtLeast As System.Windows.Forms.Label
    Friend WithEvents lblOfTheRings As System.Windows.Forms.Label
    Friend WithEvents lblDefinedAs As System.Windows.Forms.Label
    Friend WithEvents txtWereAtLeast As System.Windows.Forms.TextBox
    Friend WithEvents txtOfTheRings As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkShowSkeletonParameters As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents fraSkeleton As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSkeletonCriticalLevelPercentWide As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSkeletonCriticalLevelPercentNarrow As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSkeletonNeighboursFrameWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSkeletonFilterFrameWidth As System.Windows.Forms.TextBox
End Class
