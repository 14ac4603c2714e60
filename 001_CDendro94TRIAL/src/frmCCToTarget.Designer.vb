<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCCToTarget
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
    Public WithEvents chkShowTTest As System.Windows.Forms.CheckBox
    Public WithEvents chkShowBNDiff As System.Windows.Forms.CheckBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents chkShowOverlap As System.Windows.Forms.CheckBox
    Public WithEvents chkShowCorr As System.Windows.Forms.CheckBox
    Public WithEvents chkShowOffset As System.Windows.Forms.CheckBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.lblMediumTLevel = New System.Windows.Forms.Label
        Me.lblLowTLevel = New System.Windows.Forms.Label
        Me.txtLowTLevel = New System.Windows.Forms.TextBox
        Me.txtMediumTLevel = New System.Windows.Forms.TextBox
        Me.chkExcludeLowTMaxMembers = New System.Windows.Forms.CheckBox
        Me.rdShowCorr_of_BestOffset = New System.Windows.Forms.RadioButton
        Me.chkUncheckLowTmaxTgMembers = New System.Windows.Forms.CheckBox
        Me.chkUncheckExcludedMembers = New System.Windows.Forms.CheckBox
        Me.chkIncludeCountReport = New System.Windows.Forms.CheckBox
        Me.chkShowTTest = New System.Windows.Forms.CheckBox
        Me.chkShowBNDiff = New System.Windows.Forms.CheckBox
        Me.chkShowOverlap = New System.Windows.Forms.CheckBox
        Me.chkShowCorr = New System.Windows.Forms.CheckBox
        Me.chkShowOffset = New System.Windows.Forms.CheckBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.rdShowCorr_of_CurrentOffset = New System.Windows.Forms.RadioButton
        Me.chkFramedMatrix = New System.Windows.Forms.CheckBox
        Me.grpSort = New System.Windows.Forms.GroupBox
        Me.rdSortColumnsByBestCorrCValue = New System.Windows.Forms.RadioButton
        Me.rdSortColumnsByBestTValue = New System.Windows.Forms.RadioButton
        Me.rdSortByCurrentOrder = New System.Windows.Forms.RadioButton
        Me.lblMinOverlap = New System.Windows.Forms.Label
        Me.txtMinOverlap = New System.Windows.Forms.TextBox
        Me.chkUseChocolateColor = New System.Windows.Forms.CheckBox
        Me.chkShowYear = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblEndYearInterval = New System.Windows.Forms.Label
        Me.txtLowEndYear = New System.Windows.Forms.TextBox
        Me.txtHighEndYear = New System.Windows.Forms.TextBox
        Me.lblToEndYear = New System.Windows.Forms.Label
        Me.chkSetYearsToLimit = New System.Windows.Forms.CheckBox
        Me.grpYearLimits = New System.Windows.Forms.GroupBox
        Me.grpDataToPrint = New System.Windows.Forms.GroupBox
        Me.grpTLevels = New System.Windows.Forms.GroupBox
        Me.cmdDefaults = New System.Windows.Forms.Button
        Me.grpSort.SuspendLayout()
        Me.grpYearLimits.SuspendLayout()
        Me.grpDataToPrint.SuspendLayout()
        Me.grpTLevels.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMediumTLevel
        '
        Me.lblMediumTLevel.AutoSize = True
        Me.lblMediumTLevel.Location = New System.Drawing.Point(16, 24)
        Me.lblMediumTLevel.Name = "lblMediumTLevel"
        Me.lblMediumTLevel.Size = New System.Drawing.Size(100, 13)
        Me.lblMediumTLevel.TabIndex = 51
        Me.lblMediumTLevel.Text = "Medium TTest level"
        Me.ToolTip1.SetToolTip(Me.lblMediumTLevel, "Single T-values above this level are always reported.")
        '
        'lblLowTLevel
        '
        Me.lblLowTLevel.AutoSize = True
        Me.lblLowTLevel.Location = New System.Drawing.Point(17, 49)
        Me.lblLowTLevel.Name = "lblLowTLevel"
        Me.lblLowTLevel.Size = New System.Drawing.Size(83, 13)
        Me.lblLowTLevel.TabIndex = 52
        Me.lblLowTLevel.Text = "Low TTest level"
        Me.ToolTip1.SetToolTip(Me.lblLowTLevel, "Multiple T-values above this level are reported." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Columns with lower T-values may be excluded.")
        '
        'txtLowTLevel
        '
        Me.txtLowTLevel.Location = New System.Drawing.Point(120, 46)
        Me.txtLowTLevel.Name = "txtLowTLevel"
        Me.txtLowTLevel.Size = New System.Drawing.Size(79, 20)
        Me.txtLowTLevel.TabIndex = 53
        Me.txtLowTLevel.Text = "4.0"
        Me.txtLowTLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtLowTLevel, "Multiple T-values above this level are reported." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Columns with lower T-values may be excluded.")
        '
        'txtMediumTLevel
        '
        Me.txtMediumTLevel.Location = New System.Drawing.Point(120, 21)
        Me.txtMediumTLevel.Name = "txtMediumTLevel"
        Me.txtMediumTLevel.Size = New System.Drawing.Size(79, 20)
        Me.txtMediumTLevel.TabIndex = 54
        Me.txtMediumTLevel.Text = "5.5"
        Me.txtMediumTLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtMediumTLevel, "Single T-values above this level are always reported.")
        '
        'chkExcludeLowTMaxMembers
        '
        Me.chkExcludeLowTMaxMembers.AutoSize = True
        Me.chkExcludeLowTMaxMembers.BackColor = System.Drawing.SystemColors.Control
        Me.chkExcludeLowTMaxMembers.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExcludeLowTMaxMembers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcludeLowTMaxMembers.Location = New System.Drawing.Point(19, 73)
        Me.chkExcludeLowTMaxMembers.Name = "chkExcludeLowTMaxMembers"
        Me.chkExcludeLowTMaxMembers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExcludeLowTMaxMembers.Size = New System.Drawing.Size(180, 17)
        Me.chkExcludeLowTMaxMembers.TabIndex = 50
        Me.chkExcludeLowTMaxMembers.Text = "Exclude members with low TMax"
        Me.ToolTip1.SetToolTip(Me.chkExcludeLowTMaxMembers, "Exclude every column with a TMax value below" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the Low TTest level.")
        Me.chkExcludeLowTMaxMembers.UseVisualStyleBackColor = False
        '
        'rdShowCorr_of_BestOffset
        '
        Me.rdShowCorr_of_BestOffset.AutoSize = True
        Me.rdShowCorr_of_BestOffset.Checked = True
        Me.rdShowCorr_of_BestOffset.Location = New System.Drawing.Point(12, 61)
        Me.rdShowCorr_of_BestOffset.Name = "rdShowCorr_of_BestOffset"
        Me.rdShowCorr_of_BestOffset.Size = New System.Drawing.Size(230, 17)
        Me.rdShowCorr_of_BestOffset.TabIndex = 8
        Me.rdShowCorr_of_BestOffset.TabStop = True
        Me.rdShowCorr_of_BestOffset.Text = "Show corr-values of BEST matching offsets"
        Me.ToolTip1.SetToolTip(Me.rdShowCorr_of_BestOffset, "Will include count report on hits per year")
        Me.rdShowCorr_of_BestOffset.UseVisualStyleBackColor = True
        '
        'chkUncheckLowTmaxTgMembers
        '
        Me.chkUncheckLowTmaxTgMembers.AutoSize = True
        Me.chkUncheckLowTmaxTgMembers.BackColor = System.Drawing.SystemColors.Control
        Me.chkUncheckLowTmaxTgMembers.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUncheckLowTmaxTgMembers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUncheckLowTmaxTgMembers.Location = New System.Drawing.Point(19, 119)
        Me.chkUncheckLowTmaxTgMembers.Name = "chkUncheckLowTmaxTgMembers"
        Me.chkUncheckLowTmaxTgMembers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUncheckLowTmaxTgMembers.Size = New System.Drawing.Size(166, 30)
        Me.chkUncheckLowTmaxTgMembers.TabIndex = 58
        Me.chkUncheckLowTmaxTgMembers.Text = "Also uncheck target members" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(references) with low TMax"
        Me.ToolTip1.SetToolTip(Me.chkUncheckLowTmaxTgMembers, "Exclude every column with a TMax value below" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the Low TTest level.")
        Me.chkUncheckLowTmaxTgMembers.UseVisualStyleBackColor = False
        '
        'chkUncheckExcludedMembers
        '
        Me.chkUncheckExcludedMembers.AutoSize = True
        Me.chkUncheckExcludedMembers.BackColor = System.Drawing.SystemColors.Control
        Me.chkUncheckExcludedMembers.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUncheckExcludedMembers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUncheckExcludedMembers.Location = New System.Drawing.Point(19, 98)
        Me.chkUncheckExcludedMembers.Name = "chkUncheckExcludedMembers"
        Me.chkUncheckExcludedMembers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUncheckExcludedMembers.Size = New System.Drawing.Size(165, 17)
        Me.chkUncheckExcludedMembers.TabIndex = 59
        Me.chkUncheckExcludedMembers.Text = "Also uncheck these members"
        Me.ToolTip1.SetToolTip(Me.chkUncheckExcludedMembers, "Exclude every column with a TMax value below" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the Low TTest level.")
        Me.chkUncheckExcludedMembers.UseVisualStyleBackColor = False
        '
        'chkIncludeCountReport
        '
        Me.chkIncludeCountReport.AutoSize = True
        Me.chkIncludeCountReport.BackColor = System.Drawing.SystemColors.Control
        Me.chkIncludeCountReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIncludeCountReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncludeCountReport.Location = New System.Drawing.Point(264, 289)
        Me.chkIncludeCountReport.Name = "chkIncludeCountReport"
        Me.chkIncludeCountReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIncludeCountReport.Size = New System.Drawing.Size(132, 17)
        Me.chkIncludeCountReport.TabIndex = 60
        Me.chkIncludeCountReport.Text = "Include ""Count-report"""
        Me.ToolTip1.SetToolTip(Me.chkIncludeCountReport, "Only meaningfull when most members of your target" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "collection (left column) are already synchronized.")
        Me.chkIncludeCountReport.UseVisualStyleBackColor = False
        '
        'chkShowTTest
        '
        Me.chkShowTTest.AutoSize = True
        Me.chkShowTTest.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowTTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowTTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowTTest.Location = New System.Drawing.Point(16, 60)
        Me.chkShowTTest.Name = "chkShowTTest"
        Me.chkShowTTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowTTest.Size = New System.Drawing.Size(112, 17)
        Me.chkShowTTest.TabIndex = 6
        Me.chkShowTTest.Text = "Print TTest values"
        Me.chkShowTTest.UseVisualStyleBackColor = False
        '
        'chkShowBNDiff
        '
        Me.chkShowBNDiff.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowBNDiff.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowBNDiff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowBNDiff.Location = New System.Drawing.Point(16, 100)
        Me.chkShowBNDiff.Name = "chkShowBNDiff"
        Me.chkShowBNDiff.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowBNDiff.Size = New System.Drawing.Size(193, 30)
        Me.chkShowBNDiff.TabIndex = 5
        Me.chkShowBNDiff.Text = "Print difference between best and next best correlation values"
        Me.chkShowBNDiff.UseVisualStyleBackColor = False
        '
        'chkShowOverlap
        '
        Me.chkShowOverlap.AutoSize = True
        Me.chkShowOverlap.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowOverlap.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowOverlap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowOverlap.Location = New System.Drawing.Point(16, 80)
        Me.chkShowOverlap.Name = "chkShowOverlap"
        Me.chkShowOverlap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowOverlap.Size = New System.Drawing.Size(85, 17)
        Me.chkShowOverlap.TabIndex = 4
        Me.chkShowOverlap.Text = "Print overlap"
        Me.chkShowOverlap.UseVisualStyleBackColor = False
        '
        'chkShowCorr
        '
        Me.chkShowCorr.AutoSize = True
        Me.chkShowCorr.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowCorr.Checked = True
        Me.chkShowCorr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowCorr.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowCorr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowCorr.Location = New System.Drawing.Point(16, 40)
        Me.chkShowCorr.Name = "chkShowCorr"
        Me.chkShowCorr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowCorr.Size = New System.Drawing.Size(185, 17)
        Me.chkShowCorr.TabIndex = 3
        Me.chkShowCorr.Text = "Print correlation coefficient values"
        Me.chkShowCorr.UseVisualStyleBackColor = False
        '
        'chkShowOffset
        '
        Me.chkShowOffset.AutoSize = True
        Me.chkShowOffset.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowOffset.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowOffset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowOffset.Location = New System.Drawing.Point(16, 20)
        Me.chkShowOffset.Name = "chkShowOffset"
        Me.chkShowOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowOffset.Size = New System.Drawing.Size(76, 17)
        Me.chkShowOffset.TabIndex = 2
        Me.chkShowOffset.Text = "Print offset"
        Me.chkShowOffset.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(421, 485)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(57, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(349, 485)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(57, 25)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "Ok"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'rdShowCorr_of_CurrentOffset
        '
        Me.rdShowCorr_of_CurrentOffset.AutoSize = True
        Me.rdShowCorr_of_CurrentOffset.Location = New System.Drawing.Point(12, 38)
        Me.rdShowCorr_of_CurrentOffset.Name = "rdShowCorr_of_CurrentOffset"
        Me.rdShowCorr_of_CurrentOffset.Size = New System.Drawing.Size(209, 17)
        Me.rdShowCorr_of_CurrentOffset.TabIndex = 7
        Me.rdShowCorr_of_CurrentOffset.Text = "Show corr-values of CURRENT offsets"
        Me.rdShowCorr_of_CurrentOffset.UseVisualStyleBackColor = True
        '
        'chkFramedMatrix
        '
        Me.chkFramedMatrix.AutoSize = True
        Me.chkFramedMatrix.BackColor = System.Drawing.SystemColors.Control
        Me.chkFramedMatrix.Checked = True
        Me.chkFramedMatrix.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFramedMatrix.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFramedMatrix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFramedMatrix.Location = New System.Drawing.Point(17, 243)
        Me.chkFramedMatrix.Name = "chkFramedMatrix"
        Me.chkFramedMatrix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFramedMatrix.Size = New System.Drawing.Size(118, 17)
        Me.chkFramedMatrix.TabIndex = 34
        Me.chkFramedMatrix.Text = "Make matrix framed"
        Me.chkFramedMatrix.UseVisualStyleBackColor = False
        '
        'grpSort
        '
        Me.grpSort.Controls.Add(Me.rdSortColumnsByBestCorrCValue)
        Me.grpSort.Controls.Add(Me.rdSortColumnsByBestTValue)
        Me.grpSort.Controls.Add(Me.rdSortByCurrentOrder)
        Me.grpSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSort.Location = New System.Drawing.Point(12, 116)
        Me.grpSort.Name = "grpSort"
        Me.grpSort.Size = New System.Drawing.Size(344, 93)
        Me.grpSort.TabIndex = 35
        Me.grpSort.TabStop = False
        Me.grpSort.Text = "Sort matrix ..."
        '
        'rdSortColumnsByBestCorrCValue
        '
        Me.rdSortColumnsByBestCorrCValue.AutoSize = True
        Me.rdSortColumnsByBestCorrCValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdSortColumnsByBestCorrCValue.Location = New System.Drawing.Point(15, 65)
        Me.rdSortColumnsByBestCorrCValue.Name = "rdSortColumnsByBestCorrCValue"
        Me.rdSortColumnsByBestCorrCValue.Size = New System.Drawing.Size(257, 17)
        Me.rdSortColumnsByBestCorrCValue.TabIndex = 37
        Me.rdSortColumnsByBestCorrCValue.Text = "Sort matrix columns by columnwise best corrCoeff"
        Me.rdSortColumnsByBestCorrCValue.UseVisualStyleBackColor = True
        '
        'rdSortColumnsByBestTValue
        '
        Me.rdSortColumnsByBestTValue.AutoSize = True
        Me.rdSortColumnsByBestTValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdSortColumnsByBestTValue.Location = New System.Drawing.Point(15, 42)
        Me.rdSortColumnsByBestTValue.Name = "rdSortColumnsByBestTValue"
        Me.rdSortColumnsByBestTValue.Size = New System.Drawing.Size(250, 17)
        Me.rdSortColumnsByBestTValue.TabIndex = 9
        Me.rdSortColumnsByBestTValue.Text = "Sort matrix columns by columnwise best T-value"
        Me.rdSortColumnsByBestTValue.UseVisualStyleBackColor = True
        '
        'rdSortByCurrentOrder
        '
        Me.rdSortByCurrentOrder.AutoSize = True
        Me.rdSortByCurrentOrder.Checked = True
        Me.rdSortByCurrentOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdSortByCurrentOrder.Location = New System.Drawing.Point(15, 19)
        Me.rdSortByCurrentOrder.Name = "rdSortByCurrentOrder"
        Me.rdSortByCurrentOrder.Size = New System.Drawing.Size(289, 17)
        Me.rdSortByCurrentOrder.TabIndex = 8
        Me.rdSortByCurrentOrder.TabStop = True
        Me.rdSortByCurrentOrder.Text = "Sort matrix columns by your collections current sort order" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rdSortByCurrentOrder.UseVisualStyleBackColor = True
        '
        'lblMinOverlap
        '
        Me.lblMinOverlap.AutoSize = True
        Me.lblMinOverlap.Location = New System.Drawing.Point(15, 216)
        Me.lblMinOverlap.Name = "lblMinOverlap"
        Me.lblMinOverlap.Size = New System.Drawing.Size(243, 13)
        Me.lblMinOverlap.TabIndex = 36
        Me.lblMinOverlap.Text = "Show matrix cell data only when overlap is at least"
        '
        'txtMinOverlap
        '
        Me.txtMinOverlap.Location = New System.Drawing.Point(264, 214)
        Me.txtMinOverlap.Name = "txtMinOverlap"
        Me.txtMinOverlap.Size = New System.Drawing.Size(45, 20)
        Me.txtMinOverlap.TabIndex = 37
        Me.txtMinOverlap.Text = "20"
        Me.txtMinOverlap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkUseChocolateColor
        '
        Me.chkUseChocolateColor.AutoSize = True
        Me.chkUseChocolateColor.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseChocolateColor.Checked = True
        Me.chkUseChocolateColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseChocolateColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseChocolateColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseChocolateColor.Location = New System.Drawing.Point(36, 262)
        Me.chkUseChocolateColor.Name = "chkUseChocolateColor"
        Me.chkUseChocolateColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseChocolateColor.Size = New System.Drawing.Size(320, 17)
        Me.chkUseChocolateColor.TabIndex = 39
        Me.chkUseChocolateColor.Text = "Use dark chocolate color for matrix cells with high TTest levels"
        Me.chkUseChocolateColor.UseVisualStyleBackColor = False
        '
        'chkShowYear
        '
        Me.chkShowYear.AutoSize = True
        Me.chkShowYear.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowYear.Location = New System.Drawing.Point(16, 132)
        Me.chkShowYear.Name = "chkShowYear"
        Me.chkShowYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowYear.Size = New System.Drawing.Size(113, 17)
        Me.chkShowYear.TabIndex = 40
        Me.chkShowYear.Text = "Print year numbers"
        Me.chkShowYear.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(506, 13)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Your TARGET collection is supposed to contain your dated REFERENCES as members. "
        '
        'lblEndYearInterval
        '
        Me.lblEndYearInterval.AutoSize = True
        Me.lblEndYearInterval.Location = New System.Drawing.Point(9, 12)
        Me.lblEndYearInterval.Name = "lblEndYearInterval"
        Me.lblEndYearInterval.Size = New System.Drawing.Size(88, 13)
        Me.lblEndYearInterval.TabIndex = 43
        Me.lblEndYearInterval.Text = "EndYear interval:"
        '
        'txtLowEndYear
        '
        Me.txtLowEndYear.Location = New System.Drawing.Point(103, 9)
        Me.txtLowEndYear.Name = "txtLowEndYear"
        Me.txtLowEndYear.Size = New System.Drawing.Size(54, 20)
        Me.txtLowEndYear.TabIndex = 44
        Me.txtLowEndYear.Text = "-9999"
        Me.txtLowEndYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtHighEndYear
        '
        Me.txtHighEndYear.Location = New System.Drawing.Point(185, 9)
        Me.txtHighEndYear.Name = "txtHighEndYear"
        Me.txtHighEndYear.Size = New System.Drawing.Size(54, 20)
        Me.txtHighEndYear.TabIndex = 45
        Me.txtHighEndYear.Text = "2017"
        Me.txtHighEndYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblToEndYear
        '
        Me.lblToEndYear.AutoSize = True
        Me.lblToEndYear.Location = New System.Drawing.Point(164, 12)
        Me.lblToEndYear.Name = "lblToEndYear"
        Me.lblToEndYear.Size = New System.Drawing.Size(16, 13)
        Me.lblToEndYear.TabIndex = 46
        Me.lblToEndYear.Text = "to"
        '
        'chkSetYearsToLimit
        '
        Me.chkSetYearsToLimit.AutoSize = True
        Me.chkSetYearsToLimit.BackColor = System.Drawing.SystemColors.Control
        Me.chkSetYearsToLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSetYearsToLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSetYearsToLimit.Location = New System.Drawing.Point(12, 89)
        Me.chkSetYearsToLimit.Name = "chkSetYearsToLimit"
        Me.chkSetYearsToLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSetYearsToLimit.Size = New System.Drawing.Size(140, 17)
        Me.chkSetYearsToLimit.TabIndex = 47
        Me.chkSetYearsToLimit.Text = "Set years to limit search:"
        Me.chkSetYearsToLimit.UseVisualStyleBackColor = False
        '
        'grpYearLimits
        '
        Me.grpYearLimits.Controls.Add(Me.txtLowEndYear)
        Me.grpYearLimits.Controls.Add(Me.lblEndYearInterval)
        Me.grpYearLimits.Controls.Add(Me.lblToEndYear)
        Me.grpYearLimits.Controls.Add(Me.txtHighEndYear)
        Me.grpYearLimits.Enabled = False
        Me.grpYearLimits.Location = New System.Drawing.Point(153, 77)
        Me.grpYearLimits.Name = "grpYearLimits"
        Me.grpYearLimits.Size = New System.Drawing.Size(252, 35)
        Me.grpYearLimits.TabIndex = 48
        Me.grpYearLimits.TabStop = False
        '
        'grpDataToPrint
        '
        Me.grpDataToPrint.Controls.Add(Me.chkShowCorr)
        Me.grpDataToPrint.Controls.Add(Me.chkShowOffset)
        Me.grpDataToPrint.Controls.Add(Me.chkShowOverlap)
        Me.grpDataToPrint.Controls.Add(Me.chkShowBNDiff)
        Me.grpDataToPrint.Controls.Add(Me.chkShowYear)
        Me.grpDataToPrint.Controls.Add(Me.chkShowTTest)
        Me.grpDataToPrint.Location = New System.Drawing.Point(18, 292)
        Me.grpDataToPrint.Name = "grpDataToPrint"
        Me.grpDataToPrint.Size = New System.Drawing.Size(219, 157)
        Me.grpDataToPrint.TabIndex = 49
        Me.grpDataToPrint.TabStop = False
        Me.grpDataToPrint.Text = "Data to print"
        '
        'grpTLevels
        '
        Me.grpTLevels.Controls.Add(Me.chkUncheckExcludedMembers)
        Me.grpTLevels.Controls.Add(Me.chkUncheckLowTmaxTgMembers)
        Me.grpTLevels.Controls.Add(Me.lblMediumTLevel)
        Me.grpTLevels.Controls.Add(Me.txtMediumTLevel)
        Me.grpTLevels.Controls.Add(Me.chkExcludeLowTMaxMembers)
        Me.grpTLevels.Controls.Add(Me.txtLowTLevel)
        Me.grpTLevels.Controls.Add(Me.lblLowTLevel)
        Me.grpTLevels.Location = New System.Drawing.Point(264, 316)
        Me.grpTLevels.Name = "grpTLevels"
        Me.grpTLevels.Size = New System.Drawing.Size(217, 157)
        Me.grpTLevels.TabIndex = 55
        Me.grpTLevels.TabStop = False
        Me.grpTLevels.Text = "TTest levels"
        '
        'cmdDefaults
        '
        Me.cmdDefaults.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefaults.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefaults.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDefaults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefaults.Location = New System.Drawing.Point(269, 485)
        Me.cmdDefaults.Name = "cmdDefaults"
        Me.cmdDefaults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefaults.Size = New System.Drawing.Size(57, 25)
        Me.cmdDefaults.TabIndex = 56
        Me.cmdDefaults.Text = "Defaults"
        Me.cmdDefaults.UseVisualStyleBackColor = False
        '
        'frmCCToTarget
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(486, 528)
        Me.Controls.Add(Me.chkIncludeCountReport)
        Me.Controls.Add(Me.cmdDefaults)
        Me.Controls.Add(Me.grpTLevels)
        Me.Controls.Add(Me.grpDataToPrint)
        Me.Controls.Add(Me.grpYearLimits)
        Me.Controls.Add(Me.chkSetYearsToLimit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkUseChocolateColor)
        Me.Controls.Add(Me.txtMinOverlap)
        Me.Controls.Add(Me.lblMinOverlap)
        Me.Controls.Add(Me.grpSort)
        Me.Controls.Add(Me.chkFramedMatrix)
        Me.Controls.Add(Me.rdShowCorr_of_BestOffset)
        Me.Controls.Add(Me.rdShowCorr_of_CurrentOffset)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCCToTarget"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Options for printing matrix of correlation data towards Target  collection membe" & _
            "rs"
        Me.grpSort.ResumeLayout(False)
        Me.grpSort.PerformLayout()
        Me.grpYearLimits.ResumeLayout(False)
        Me.grpYearLimits.PerformLayout()
        Me.grpDataToPrint.ResumeLayout(False)
        Me.grpDataToPrint.PerformLayout()
        Me.grpTLevels.ResumeLayout(False)
        Me.grpTLevels.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdShowCorr_of_CurrentOffset As System.Windows.Forms.RadioButton
    Friend WithEvents rdShowCorr_of_BestOffset As System.Windows.Forms.RadioButton
    Public WithEvents chkFramedMatrix As System.Windows.Forms.CheckBox
    Friend WithEvents grpSort As System.Windows.Forms.GroupBox
    Friend WithEvents rdSortByCurrentOrder As System.Windows.Forms.RadioButton
    Friend WithEvents rdSortColumnsByBestTValue As System.Windows.Forms.RadioButton
    Friend WithEvents lblMinOverlap As System.Windows.Forms.Label
    Friend WithEvents txtMinOverlap As System.Windows.Forms.TextBox
    Public WithEvents chkUseChocolateColor As System.Windows.Forms.CheckBox
    Public WithEvents chkShowYear As System.Windows.Forms.CheckBox
    Friend WithEvents rdSortColumnsByBestCorrCValue As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblEndYearInterval As System.Windows.Forms.Label
    Friend WithEvents txtLowEndYear As System.Windows.Forms.TextBox
    Friend WithEvents txtHighEndYear As System.Windows.Forms.TextBox
    Friend WithEvents lblToEndYear As System.Windows.Forms.Label
    Public WithEvents chkSetYearsToLimit As System.Windows.Forms.CheckBox
    Friend WithEvents grpYearLimits As System.Windows.Forms.GroupBox
    Friend WithEvents grpDataToPrint As System.Windows.Forms.GroupBox
    Public WithEvents chkExcludeLowTMaxMembers As System.Windows.Forms.CheckBox
    Friend WithEvents lblMediumTLevel As System.Windows.Forms.Label
    Friend WithEvents lblLowTLevel As System.Windows.Forms.Label
    Friend WithEvents txtLowTLevel As System.Windows.Forms.TextBox
    Friend WithEvents txtMediumTLevel As System.Windows.Forms.TextBox
    Friend WithEvents grpTLevels As System.Windows.Forms.GroupBox
    Public WithEvents cmdDefaults As System.Windows.Forms.Button
    Public WithEvents chkUncheckLowTmaxTgMembers As System.Windows.Forms.CheckBox
    Public WithEvents chkUncheckExcludedMembers As System.Windows.Forms.CheckBox
    Public WithEvents chkIncludeCountReport As System.Windows.Forms.CheckBox
#End Region
End Class
