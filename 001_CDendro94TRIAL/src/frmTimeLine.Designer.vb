<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimeLine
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTimeLine))
        Me.btnPlot = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.lblLineWidth = New System.Windows.Forms.Label
        Me.lblLineSpacing = New System.Windows.Forms.Label
        Me.txtLineSpacing = New System.Windows.Forms.TextBox
        Me.txtLineWidth = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtYearLength = New System.Windows.Forms.TextBox
        Me.rdSortByEndYear = New System.Windows.Forms.RadioButton
        Me.rdSortByStartYear = New System.Windows.Forms.RadioButton
        Me.rdSortByName = New System.Windows.Forms.RadioButton
        Me.chkDescendingSort = New System.Windows.Forms.CheckBox
        Me.grpNameSelect = New System.Windows.Forms.GroupBox
        Me.rdNamesAlternately = New System.Windows.Forms.RadioButton
        Me.rdNamesAtRight = New System.Windows.Forms.RadioButton
        Me.rdNamesAtLeft = New System.Windows.Forms.RadioButton
        Me.rdNoNames = New System.Windows.Forms.RadioButton
        Me.panPBox = New System.Windows.Forms.Panel
        Me.pBox = New System.Windows.Forms.PictureBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.chkShowSampleDepth = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtHeightPerSample = New System.Windows.Forms.TextBox
        Me.lblHeightPerSample = New System.Windows.Forms.Label
        Me.chkDottedCenturyLines = New System.Windows.Forms.CheckBox
        Me.btnCopyToClipboard = New System.Windows.Forms.Button
        Me.btnDistributeSettings = New System.Windows.Forms.Button
        Me.chkShowTimeLines = New System.Windows.Forms.CheckBox
        Me.lblHeightPerSprout = New System.Windows.Forms.Label
        Me.txtHeightPerSprout = New System.Windows.Forms.TextBox
        Me.chkShowSproutDistribution = New System.Windows.Forms.CheckBox
        Me.cmdDefault = New System.Windows.Forms.Button
        Me.lblBinWidthForSprouts = New System.Windows.Forms.Label
        Me.txtBinWidthForSprouts = New System.Windows.Forms.TextBox
        Me.chkShowEndYears = New System.Windows.Forms.CheckBox
        Me.lblInputError = New System.Windows.Forms.Label
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.grpNameSelect.SuspendLayout()
        Me.panPBox.SuspendLayout()
        CType(Me.pBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPlot
        '
        Me.btnPlot.Location = New System.Drawing.Point(774, 51)
        Me.btnPlot.Name = "btnPlot"
        Me.btnPlot.Size = New System.Drawing.Size(100, 23)
        Me.btnPlot.TabIndex = 0
        Me.btnPlot.Text = "Redraw plot"
        Me.btnPlot.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(879, 78)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(51, 23)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "Save"
        Me.ToolTip1.SetToolTip(Me.btnSave, "Save diagram image to a file.")
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(879, 51)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(51, 23)
        Me.btnClear.TabIndex = 4
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'lblLineWidth
        '
        Me.lblLineWidth.AutoSize = True
        Me.lblLineWidth.Location = New System.Drawing.Point(13, 46)
        Me.lblLineWidth.Name = "lblLineWidth"
        Me.lblLineWidth.Size = New System.Drawing.Size(79, 13)
        Me.lblLineWidth.TabIndex = 6
        Me.lblLineWidth.Text = "LineThickness:"
        Me.ToolTip1.SetToolTip(Me.lblLineWidth, "How thick the horizontal sample lines are in pixels.")
        '
        'lblLineSpacing
        '
        Me.lblLineSpacing.AutoSize = True
        Me.lblLineSpacing.Location = New System.Drawing.Point(13, 69)
        Me.lblLineSpacing.Name = "lblLineSpacing"
        Me.lblLineSpacing.Size = New System.Drawing.Size(69, 13)
        Me.lblLineSpacing.TabIndex = 8
        Me.lblLineSpacing.Text = "LineSpacing:"
        Me.ToolTip1.SetToolTip(Me.lblLineSpacing, "Number of pixels between the horizontal sample lines.")
        '
        'txtLineSpacing
        '
        Me.txtLineSpacing.Location = New System.Drawing.Point(94, 66)
        Me.txtLineSpacing.Name = "txtLineSpacing"
        Me.txtLineSpacing.Size = New System.Drawing.Size(47, 20)
        Me.txtLineSpacing.TabIndex = 7
        Me.txtLineSpacing.Text = "3"
        Me.txtLineSpacing.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtLineSpacing, "Number of pixels between the horizontal sample lines.")
        '
        'txtLineWidth
        '
        Me.txtLineWidth.Location = New System.Drawing.Point(94, 43)
        Me.txtLineWidth.Name = "txtLineWidth"
        Me.txtLineWidth.Size = New System.Drawing.Size(47, 20)
        Me.txtLineWidth.TabIndex = 5
        Me.txtLineWidth.Text = "3"
        Me.txtLineWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtLineWidth, "How thick the horizontal sample lines are in pixels.")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "YearLength:"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'txtYearLength
        '
        Me.txtYearLength.Location = New System.Drawing.Point(81, 13)
        Me.txtYearLength.Name = "txtYearLength"
        Me.txtYearLength.Size = New System.Drawing.Size(47, 20)
        Me.txtYearLength.TabIndex = 9
        Me.txtYearLength.Text = "0.5"
        Me.txtYearLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtYearLength, resources.GetString("txtYearLength.ToolTip"))
        '
        'rdSortByEndYear
        '
        Me.rdSortByEndYear.AutoSize = True
        Me.rdSortByEndYear.Checked = True
        Me.rdSortByEndYear.Location = New System.Drawing.Point(155, 11)
        Me.rdSortByEndYear.Name = "rdSortByEndYear"
        Me.rdSortByEndYear.Size = New System.Drawing.Size(102, 17)
        Me.rdSortByEndYear.TabIndex = 11
        Me.rdSortByEndYear.TabStop = True
        Me.rdSortByEndYear.Text = "Sort by EndYear"
        Me.rdSortByEndYear.UseVisualStyleBackColor = True
        '
        'rdSortByStartYear
        '
        Me.rdSortByStartYear.AutoSize = True
        Me.rdSortByStartYear.Location = New System.Drawing.Point(155, 31)
        Me.rdSortByStartYear.Name = "rdSortByStartYear"
        Me.rdSortByStartYear.Size = New System.Drawing.Size(105, 17)
        Me.rdSortByStartYear.TabIndex = 12
        Me.rdSortByStartYear.Text = "Sort by StartYear"
        Me.rdSortByStartYear.UseVisualStyleBackColor = True
        '
        'rdSortByName
        '
        Me.rdSortByName.AutoSize = True
        Me.rdSortByName.Location = New System.Drawing.Point(155, 51)
        Me.rdSortByName.Name = "rdSortByName"
        Me.rdSortByName.Size = New System.Drawing.Size(89, 17)
        Me.rdSortByName.TabIndex = 13
        Me.rdSortByName.Text = "Sort by Name"
        Me.rdSortByName.UseVisualStyleBackColor = True
        '
        'chkDescendingSort
        '
        Me.chkDescendingSort.AutoSize = True
        Me.chkDescendingSort.Location = New System.Drawing.Point(155, 70)
        Me.chkDescendingSort.Name = "chkDescendingSort"
        Me.chkDescendingSort.Size = New System.Drawing.Size(83, 17)
        Me.chkDescendingSort.TabIndex = 14
        Me.chkDescendingSort.Text = "Descending"
        Me.chkDescendingSort.UseVisualStyleBackColor = True
        '
        'grpNameSelect
        '
        Me.grpNameSelect.Controls.Add(Me.rdNamesAlternately)
        Me.grpNameSelect.Controls.Add(Me.rdNamesAtRight)
        Me.grpNameSelect.Controls.Add(Me.rdNamesAtLeft)
        Me.grpNameSelect.Controls.Add(Me.rdNoNames)
        Me.grpNameSelect.Location = New System.Drawing.Point(268, 7)
        Me.grpNameSelect.Name = "grpNameSelect"
        Me.grpNameSelect.Size = New System.Drawing.Size(173, 78)
        Me.grpNameSelect.TabIndex = 18
        Me.grpNameSelect.TabStop = False
        Me.grpNameSelect.Text = "Show sample Names"
        '
        'rdNamesAlternately
        '
        Me.rdNamesAlternately.AutoSize = True
        Me.rdNamesAlternately.Location = New System.Drawing.Point(11, 58)
        Me.rdNamesAlternately.Name = "rdNamesAlternately"
        Me.rdNamesAlternately.Size = New System.Drawing.Size(139, 17)
        Me.rdNamesAlternately.TabIndex = 21
        Me.rdNamesAlternately.Text = "Show Names alternately"
        Me.rdNamesAlternately.UseVisualStyleBackColor = True
        '
        'rdNamesAtRight
        '
        Me.rdNamesAtRight.AutoSize = True
        Me.rdNamesAtRight.Location = New System.Drawing.Point(11, 43)
        Me.rdNamesAtRight.Name = "rdNamesAtRight"
        Me.rdNamesAtRight.Size = New System.Drawing.Size(150, 17)
        Me.rdNamesAtRight.TabIndex = 20
        Me.rdNamesAtRight.Text = "Show Names at Right side"
        Me.rdNamesAtRight.UseVisualStyleBackColor = True
        '
        'rdNamesAtLeft
        '
        Me.rdNamesAtLeft.AutoSize = True
        Me.rdNamesAtLeft.Location = New System.Drawing.Point(11, 28)
        Me.rdNamesAtLeft.Name = "rdNamesAtLeft"
        Me.rdNamesAtLeft.Size = New System.Drawing.Size(143, 17)
        Me.rdNamesAtLeft.TabIndex = 19
        Me.rdNamesAtLeft.Text = "Show Names at Left side"
        Me.rdNamesAtLeft.UseVisualStyleBackColor = True
        '
        'rdNoNames
        '
        Me.rdNoNames.AutoSize = True
        Me.rdNoNames.Checked = True
        Me.rdNoNames.Location = New System.Drawing.Point(11, 13)
        Me.rdNoNames.Name = "rdNoNames"
        Me.rdNoNames.Size = New System.Drawing.Size(75, 17)
        Me.rdNoNames.TabIndex = 18
        Me.rdNoNames.TabStop = True
        Me.rdNoNames.Text = "No Names"
        Me.rdNoNames.UseVisualStyleBackColor = True
        '
        'panPBox
        '
        Me.panPBox.AutoScroll = True
        Me.panPBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panPBox.Controls.Add(Me.pBox)
        Me.panPBox.Location = New System.Drawing.Point(19, 144)
        Me.panPBox.Name = "panPBox"
        Me.panPBox.Size = New System.Drawing.Size(941, 268)
        Me.panPBox.TabIndex = 19
        '
        'pBox
        '
        Me.pBox.Location = New System.Drawing.Point(1, 1)
        Me.pBox.Name = "pBox"
        Me.pBox.Size = New System.Drawing.Size(683, 199)
        Me.pBox.TabIndex = 0
        Me.pBox.TabStop = False
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(774, 106)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(156, 23)
        Me.cmdClose.TabIndex = 20
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'chkShowSampleDepth
        '
        Me.chkShowSampleDepth.AutoSize = True
        Me.chkShowSampleDepth.Checked = True
        Me.chkShowSampleDepth.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowSampleDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowSampleDepth.Location = New System.Drawing.Point(7, 11)
        Me.chkShowSampleDepth.Name = "chkShowSampleDepth"
        Me.chkShowSampleDepth.Size = New System.Drawing.Size(136, 17)
        Me.chkShowSampleDepth.TabIndex = 21
        Me.chkShowSampleDepth.Text = "Show sample depth"
        Me.ToolTip1.SetToolTip(Me.chkShowSampleDepth, resources.GetString("chkShowSampleDepth.ToolTip"))
        Me.chkShowSampleDepth.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 20000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'txtHeightPerSample
        '
        Me.txtHeightPerSample.Location = New System.Drawing.Point(246, 11)
        Me.txtHeightPerSample.Name = "txtHeightPerSample"
        Me.txtHeightPerSample.Size = New System.Drawing.Size(40, 20)
        Me.txtHeightPerSample.TabIndex = 22
        Me.txtHeightPerSample.Text = "0.5"
        Me.txtHeightPerSample.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtHeightPerSample, "Height in pixels/sample when the Sample Depth diagram is drawn.")
        '
        'lblHeightPerSample
        '
        Me.lblHeightPerSample.AutoSize = True
        Me.lblHeightPerSample.Location = New System.Drawing.Point(148, 13)
        Me.lblHeightPerSample.Name = "lblHeightPerSample"
        Me.lblHeightPerSample.Size = New System.Drawing.Size(95, 13)
        Me.lblHeightPerSample.TabIndex = 23
        Me.lblHeightPerSample.Text = "Height per sample:"
        Me.ToolTip1.SetToolTip(Me.lblHeightPerSample, "Height in pixels/sample when the Sample Depth diagram is drawn.")
        '
        'chkDottedCenturyLines
        '
        Me.chkDottedCenturyLines.AutoSize = True
        Me.chkDottedCenturyLines.Checked = True
        Me.chkDottedCenturyLines.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDottedCenturyLines.Location = New System.Drawing.Point(136, 15)
        Me.chkDottedCenturyLines.Name = "chkDottedCenturyLines"
        Me.chkDottedCenturyLines.Size = New System.Drawing.Size(120, 17)
        Me.chkDottedCenturyLines.TabIndex = 25
        Me.chkDottedCenturyLines.Text = "Dotted century lines"
        Me.ToolTip1.SetToolTip(Me.chkDottedCenturyLines, "When later printing the diagram image on paper, it might" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "look best " & _
                "to have the vertical century-lines dotted!")
        Me.chkDottedCenturyLines.UseVisualStyleBackColor = True
        '
        'btnCopyToClipboard
        '
        Me.btnCopyToClipboard.Location = New System.Drawing.Point(774, 78)
        Me.btnCopyToClipboard.Name = "btnCopyToClipboard"
        Me.btnCopyToClipboard.Size = New System.Drawing.Size(100, 23)
        Me.btnCopyToClipboard.TabIndex = 26
        Me.btnCopyToClipboard.Text = "Copy to clipboard"
        Me.ToolTip1.SetToolTip(Me.btnCopyToClipboard, "Copy to clipboard: To later retrieve the image" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "click Ctrl-V within you" & _
                "r image or text editor or" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "even within your email program w" & _
                "hen writing" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "an email.")
        Me.btnCopyToClipboard.UseVisualStyleBackColor = True
        '
        'btnDistributeSettings
        '
        Me.btnDistributeSettings.Location = New System.Drawing.Point(774, 11)
        Me.btnDistributeSettings.Name = "btnDistributeSettings"
        Me.btnDistributeSettings.Size = New System.Drawing.Size(100, 35)
        Me.btnDistributeSettings.TabIndex = 28
        Me.btnDistributeSettings.Text = "Distribute these settings"
        Me.ToolTip1.SetToolTip(Me.btnDistributeSettings, "Will distribute these settings to all other currently open collections. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This " & _
                "means that e.g. the YearLength will have the same scale for all diagrams.")
        Me.btnDistributeSettings.UseVisualStyleBackColor = True
        '
        'chkShowTimeLines
        '
        Me.chkShowTimeLines.AutoSize = True
        Me.chkShowTimeLines.Checked = True
        Me.chkShowTimeLines.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowTimeLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowTimeLines.Location = New System.Drawing.Point(6, 8)
        Me.chkShowTimeLines.Name = "chkShowTimeLines"
        Me.chkShowTimeLines.Size = New System.Drawing.Size(114, 17)
        Me.chkShowTimeLines.TabIndex = 28
        Me.chkShowTimeLines.Text = "Show time lines"
        Me.ToolTip1.SetToolTip(Me.chkShowTimeLines, resources.GetString("chkShowTimeLines.ToolTip"))
        Me.chkShowTimeLines.UseVisualStyleBackColor = True
        '
        'lblHeightPerSprout
        '
        Me.lblHeightPerSprout.AutoSize = True
        Me.lblHeightPerSprout.Location = New System.Drawing.Point(10, 34)
        Me.lblHeightPerSprout.Name = "lblHeightPerSprout"
        Me.lblHeightPerSprout.Size = New System.Drawing.Size(91, 13)
        Me.lblHeightPerSprout.TabIndex = 30
        Me.lblHeightPerSprout.Text = "Height per sprout:"
        Me.ToolTip1.SetToolTip(Me.lblHeightPerSprout, "Height in pixels per sample when the Sprout distribution diagram is drawn.")
        '
        'txtHeightPerSprout
        '
        Me.txtHeightPerSprout.Location = New System.Drawing.Point(104, 32)
        Me.txtHeightPerSprout.Name = "txtHeightPerSprout"
        Me.txtHeightPerSprout.Size = New System.Drawing.Size(40, 20)
        Me.txtHeightPerSprout.TabIndex = 29
        Me.txtHeightPerSprout.Text = "2"
        Me.txtHeightPerSprout.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtHeightPerSprout, "Height in pixels/sample when the Sprout distribution diagram is drawn." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'chkShowSproutDistribution
        '
        Me.chkShowSproutDistribution.AutoSize = True
        Me.chkShowSproutDistribution.Checked = True
        Me.chkShowSproutDistribution.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowSproutDistribution.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowSproutDistribution.Location = New System.Drawing.Point(11, 10)
        Me.chkShowSproutDistribution.Name = "chkShowSproutDistribution"
        Me.chkShowSproutDistribution.Size = New System.Drawing.Size(227, 17)
        Me.chkShowSproutDistribution.TabIndex = 28
        Me.chkShowSproutDistribution.Text = "Show sprout distribution (inner ring)"
        Me.ToolTip1.SetToolTip(Me.chkShowSproutDistribution, "Sprout distribution based on ""Inner ring""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "A diagram showing how many trees" & _
                " that started to grow in any given year interval.")
        Me.chkShowSproutDistribution.UseVisualStyleBackColor = True
        '
        'cmdDefault
        '
        Me.cmdDefault.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdDefault.Location = New System.Drawing.Point(879, 11)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.Size = New System.Drawing.Size(51, 34)
        Me.cmdDefault.TabIndex = 29
        Me.cmdDefault.Text = "Default"
        Me.ToolTip1.SetToolTip(Me.cmdDefault, "Will setup default parameter values")
        Me.cmdDefault.UseVisualStyleBackColor = True
        '
        'lblBinWidthForSprouts
        '
        Me.lblBinWidthForSprouts.AutoSize = True
        Me.lblBinWidthForSprouts.Location = New System.Drawing.Point(155, 34)
        Me.lblBinWidthForSprouts.Name = "lblBinWidthForSprouts"
        Me.lblBinWidthForSprouts.Size = New System.Drawing.Size(87, 13)
        Me.lblBinWidthForSprouts.TabIndex = 27
        Me.lblBinWidthForSprouts.Text = "Bin width (years):"
        Me.ToolTip1.SetToolTip(Me.lblBinWidthForSprouts, "Length of the year interval for a bin")
        '
        'txtBinWidthForSprouts
        '
        Me.txtBinWidthForSprouts.Location = New System.Drawing.Point(246, 31)
        Me.txtBinWidthForSprouts.Name = "txtBinWidthForSprouts"
        Me.txtBinWidthForSprouts.Size = New System.Drawing.Size(40, 20)
        Me.txtBinWidthForSprouts.TabIndex = 26
        Me.txtBinWidthForSprouts.Text = "10"
        Me.txtBinWidthForSprouts.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtBinWidthForSprouts, "Length of the year interval for a bin")
        '
        'chkShowEndYears
        '
        Me.chkShowEndYears.AutoSize = True
        Me.chkShowEndYears.Checked = True
        Me.chkShowEndYears.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowEndYears.Location = New System.Drawing.Point(15, 26)
        Me.chkShowEndYears.Name = "chkShowEndYears"
        Me.chkShowEndYears.Size = New System.Drawing.Size(97, 17)
        Me.chkShowEndYears.TabIndex = 27
        Me.chkShowEndYears.Text = "With EndYears"
        Me.chkShowEndYears.UseVisualStyleBackColor = True
        '
        'lblInputError
        '
        Me.lblInputError.AutoSize = True
        Me.lblInputError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInputError.ForeColor = System.Drawing.Color.Red
        Me.lblInputError.Location = New System.Drawing.Point(262, 18)
        Me.lblInputError.Name = "lblInputError"
        Me.lblInputError.Size = New System.Drawing.Size(217, 13)
        Me.lblInputError.TabIndex = 24
        Me.lblInputError.Text = "Input Error! Try to click 'Redraw plot'"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.GroupBox10)
        Me.GroupBox7.Controls.Add(Me.GroupBox9)
        Me.GroupBox7.Controls.Add(Me.cmdClose)
        Me.GroupBox7.Controls.Add(Me.btnCopyToClipboard)
        Me.GroupBox7.Controls.Add(Me.cmdDefault)
        Me.GroupBox7.Controls.Add(Me.btnSave)
        Me.GroupBox7.Controls.Add(Me.GroupBox8)
        Me.GroupBox7.Controls.Add(Me.btnDistributeSettings)
        Me.GroupBox7.Controls.Add(Me.btnClear)
        Me.GroupBox7.Controls.Add(Me.txtYearLength)
        Me.GroupBox7.Controls.Add(Me.Label1)
        Me.GroupBox7.Controls.Add(Me.btnPlot)
        Me.GroupBox7.Controls.Add(Me.chkDottedCenturyLines)
        Me.GroupBox7.Controls.Add(Me.lblInputError)
        Me.GroupBox7.Location = New System.Drawing.Point(19, 0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(942, 135)
        Me.GroupBox7.TabIndex = 45
        Me.GroupBox7.TabStop = False
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.lblHeightPerSprout)
        Me.GroupBox10.Controls.Add(Me.txtHeightPerSprout)
        Me.GroupBox10.Controls.Add(Me.chkShowSproutDistribution)
        Me.GroupBox10.Controls.Add(Me.lblBinWidthForSprouts)
        Me.GroupBox10.Controls.Add(Me.txtBinWidthForSprouts)
        Me.GroupBox10.Location = New System.Drawing.Point(466, 69)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(294, 57)
        Me.GroupBox10.TabIndex = 28
        Me.GroupBox10.TabStop = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.chkShowSampleDepth)
        Me.GroupBox9.Controls.Add(Me.txtHeightPerSample)
        Me.GroupBox9.Controls.Add(Me.lblHeightPerSample)
        Me.GroupBox9.Location = New System.Drawing.Point(466, 34)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(295, 38)
        Me.GroupBox9.TabIndex = 27
        Me.GroupBox9.TabStop = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chkShowTimeLines)
        Me.GroupBox8.Controls.Add(Me.txtLineSpacing)
        Me.GroupBox8.Controls.Add(Me.txtLineWidth)
        Me.GroupBox8.Controls.Add(Me.lblLineWidth)
        Me.GroupBox8.Controls.Add(Me.lblLineSpacing)
        Me.GroupBox8.Controls.Add(Me.chkShowEndYears)
        Me.GroupBox8.Controls.Add(Me.rdSortByStartYear)
        Me.GroupBox8.Controls.Add(Me.rdSortByEndYear)
        Me.GroupBox8.Controls.Add(Me.rdSortByName)
        Me.GroupBox8.Controls.Add(Me.chkDescendingSort)
        Me.GroupBox8.Controls.Add(Me.grpNameSelect)
        Me.GroupBox8.Location = New System.Drawing.Point(12, 34)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(446, 92)
        Me.GroupBox8.TabIndex = 26
        Me.GroupBox8.TabStop = False
        '
        'frmTimeLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(972, 424)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.panPBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTimeLine"
        Me.Text = "CDendro TimeLines diagram with Sample Depth"
        Me.grpNameSelect.ResumeLayout(False)
        Me.grpNameSelect.PerformLayout()
        Me.panPBox.ResumeLayout(False)
        CType(Me.pBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnPlot As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents lblLineWidth As System.Windows.Forms.Label
    Friend WithEvents lblLineSpacing As System.Windows.Forms.Label
    Friend WithEvents txtLineSpacing As System.Windows.Forms.TextBox
    Friend WithEvents txtLineWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtYearLength As System.Windows.Forms.TextBox
    Friend WithEvents rdSortByEndYear As System.Windows.Forms.RadioButton
    Friend WithEvents rdSortByStartYear As System.Windows.Forms.RadioButton
    Friend WithEvents rdSortByName As System.Windows.Forms.RadioButton
    Friend WithEvents chkDescendingSort As System.Windows.Forms.CheckBox
    Friend WithEvents grpNameSelect As System.Windows.Forms.GroupBox
    Friend WithEvents rdNamesAtRight As System.Windows.Forms.RadioButton
    Friend WithEvents rdNamesAtLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rdNoNames As System.Windows.Forms.RadioButton
    Friend WithEvents panPBox As System.Windows.Forms.Panel
    Friend WithEvents pBox As System.Windows.Forms.PictureBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents rdNamesAlternately As System.Windows.Forms.RadioButton
    Friend WithEvents chkShowSampleDepth As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblHeightPerSample As System.Windows.Forms.Label
    Friend WithEvents txtHeightPerSample As System.Windows.Forms.TextBox
    Friend WithEvents lblInputError As System.Windows.Forms.Label
    Friend WithEvents chkDottedCenturyLines As System.Windows.Forms.CheckBox
    Friend WithEvents btnCopyToClipboard As System.Windows.Forms.Button
    Friend WithEvents chkShowEndYears As System.Windows.Forms.CheckBox
    Friend WithEvents btnDistributeSettings As System.Windows.Forms.Button
    Friend WithEvents cmdDefault As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents chkShowTimeLines As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents lblHeightPerSprout As System.Windows.Forms.Label
    Friend WithEvents txtHeightPerSprout As System.Windows.Forms.TextBox
    Friend WithEvents chkShowSproutDistribution As System.Windows.Forms.CheckBox
    Friend WithEvents lblBinWidthForSprouts As System.Windows.Forms.Label
    Friend WithEvents txtBinWidthForSprouts As System.Windows.Forms.TextBox
End Class
