#Region "Imports"
Imports System.ComponentModel
#End Region

Partial Friend Class frmCollection
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCollection))
        Me.panMain = New System.Windows.Forms.Panel
        Me.lblMoreInfo = New System.Windows.Forms.Label
        Me.cmdUncheckMembers = New System.Windows.Forms.Button
        Me.cmdOpenMembers = New System.Windows.Forms.Button
        Me.chkOnlySummaryReport = New System.Windows.Forms.CheckBox
        Me.btnCancelOrCloseReport = New System.Windows.Forms.Button
        Me.btnClearOrOpenReport = New System.Windows.Forms.Button
        Me.cmdShowCorrToTargetMembers = New System.Windows.Forms.Button
        Me.chkCalcPointerYears = New System.Windows.Forms.CheckBox
        Me.cmdTimeLinesDiagram = New System.Windows.Forms.Button
        Me.cmdTowUndatedRef = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdPolynomDetrend = New System.Windows.Forms.RadioButton
        Me.rdIndivMeanDetrend = New System.Windows.Forms.RadioButton
        Me.rdHeavyDetrend = New System.Windows.Forms.RadioButton
        Me.rdNegExpDetrend = New System.Windows.Forms.RadioButton
        Me.rdNoDetrend = New System.Windows.Forms.RadioButton
        Me.splitCont = New System.Windows.Forms.SplitContainer
        Me.panBtnOpenInBrowser = New System.Windows.Forms.Panel
        Me.btnAddNote = New System.Windows.Forms.Button
        Me.btnOpenInBrowser = New System.Windows.Forms.Button
        Me.panSelectBestMembers = New System.Windows.Forms.Panel
        Me.cmdHide1 = New System.Windows.Forms.Button
        Me.txtMinTTest = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSelectNow = New System.Windows.Forms.Button
        Me.txtYear = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtMinCorr = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtMinOverlap = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.chkTellBadDating = New System.Windows.Forms.CheckBox
        Me.prgBar = New System.Windows.Forms.ProgressBar
        Me.lblMembers = New System.Windows.Forms.Label
        Me.cmdNormalize = New System.Windows.Forms.Button
        Me.panDetrend = New System.Windows.Forms.Panel
        Me.cmdSetTarget = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblTimeLeft = New System.Windows.Forms.Label
        Me.btnSelectMembers = New System.Windows.Forms.Button
        Me.cmdTimeLines = New System.Windows.Forms.Button
        Me.chkBlockCheck = New System.Windows.Forms.CheckBox
        Me.cmdTowRef = New System.Windows.Forms.Button
        Me.cmdShowCrossCorr = New System.Windows.Forms.Button
        Me.LstVSamples = New System.Windows.Forms.ListView
        Me._LstVSamples_ColHd_MemberId = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_X = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_Offset = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_EndYear = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHdStartYear = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_Length = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_Filename = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_ZeroV = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_CC = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_TT = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_OVL = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_BestYear = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_DTP = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_Comment = New System.Windows.Forms.ColumnHeader
        Me._LstVSamples_ColHd_Path = New System.Windows.Forms.ColumnHeader
        Me.mnuLstVSamplesHeadersMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsMenuSortOnlyCheckedMembers = New System.Windows.Forms.ToolStripMenuItem
        Me.ScrollToShowTopItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tmnuOpenNewTargetWith1Member = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuCancel = New System.Windows.Forms.ToolStripMenuItem
        Me.lblInfo2 = New System.Windows.Forms.Label
        Me.cmdDelMember = New System.Windows.Forms.Button
        Me.cmdPlotParallel = New System.Windows.Forms.Button
        Me.cmdCheckAll = New System.Windows.Forms.Button
        Me.cmdDate = New System.Windows.Forms.Button
        Me.chkWithCondensedReport = New System.Windows.Forms.CheckBox
        Me.web = New System.Windows.Forms.WebBrowser
        Me.lblLicenseInfo = New System.Windows.Forms.Label
        Me.txtDecHeader = New System.Windows.Forms.TextBox
        Me.lblAutoSizeC8 = New System.Windows.Forms.Label
        Me.lblInfo1 = New System.Windows.Forms.Label
        Me.cmdUncheckAll = New System.Windows.Forms.Button
        Me.cmdTryAddMembers = New System.Windows.Forms.Button
        Me.lblAutoSize = New System.Windows.Forms.Label
        Me.cmdTowRest = New System.Windows.Forms.Button
        Me.cmdInvertCheck = New System.Windows.Forms.Button
        Me.chkSumByStem = New System.Windows.Forms.CheckBox
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblMaximizedCaption = New System.Windows.Forms.Label
        Me.panMain.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.splitCont.Panel2.SuspendLayout()
        Me.splitCont.SuspendLayout()
        Me.panBtnOpenInBrowser.SuspendLayout()
        Me.panSelectBestMembers.SuspendLayout()
        Me.mnuLstVSamplesHeadersMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'panMain
        '
        Me.panMain.BackColor = System.Drawing.SystemColors.Control
        Me.panMain.Controls.Add(Me.lblMoreInfo)
        Me.panMain.Controls.Add(Me.cmdUncheckMembers)
        Me.panMain.Controls.Add(Me.cmdOpenMembers)
        Me.panMain.Controls.Add(Me.chkOnlySummaryReport)
        Me.panMain.Controls.Add(Me.btnCancelOrCloseReport)
        Me.panMain.Controls.Add(Me.btnClearOrOpenReport)
        Me.panMain.Controls.Add(Me.cmdShowCorrToTargetMembers)
        Me.panMain.Controls.Add(Me.chkCalcPointerYears)
        Me.panMain.Controls.Add(Me.cmdTimeLinesDiagram)
        Me.panMain.Controls.Add(Me.cmdTowUndatedRef)
        Me.panMain.Controls.Add(Me.GroupBox1)
        Me.panMain.Controls.Add(Me.splitCont)
        Me.panMain.Controls.Add(Me.panSelectBestMembers)
        Me.panMain.Controls.Add(Me.chkTellBadDating)
        Me.panMain.Controls.Add(Me.prgBar)
        Me.panMain.Controls.Add(Me.lblMembers)
        Me.panMain.Controls.Add(Me.cmdNormalize)
        Me.panMain.Controls.Add(Me.panDetrend)
        Me.panMain.Controls.Add(Me.cmdSetTarget)
        Me.panMain.Controls.Add(Me.Label1)
        Me.panMain.Controls.Add(Me.lblTimeLeft)
        Me.panMain.Controls.Add(Me.btnSelectMembers)
        Me.panMain.Controls.Add(Me.cmdTimeLines)
        Me.panMain.Controls.Add(Me.chkBlockCheck)
        Me.panMain.Controls.Add(Me.cmdTowRef)
        Me.panMain.Controls.Add(Me.cmdShowCrossCorr)
        Me.panMain.Controls.Add(Me.LstVSamples)
        Me.panMain.Controls.Add(Me.lblInfo2)
        Me.panMain.Controls.Add(Me.cmdDelMember)
        Me.panMain.Controls.Add(Me.cmdPlotParallel)
        Me.panMain.Controls.Add(Me.cmdCheckAll)
        Me.panMain.Controls.Add(Me.cmdDate)
        Me.panMain.Controls.Add(Me.chkWithCondensedReport)
        Me.panMain.Controls.Add(Me.web)
        Me.panMain.Controls.Add(Me.lblLicenseInfo)
        Me.panMain.Controls.Add(Me.txtDecHeader)
        Me.panMain.Controls.Add(Me.lblAutoSizeC8)
        Me.panMain.Controls.Add(Me.lblInfo1)
        Me.panMain.Controls.Add(Me.cmdUncheckAll)
        Me.panMain.Controls.Add(Me.cmdTryAddMembers)
        Me.panMain.Controls.Add(Me.lblAutoSize)
        Me.panMain.Controls.Add(Me.cmdTowRest)
        Me.panMain.Controls.Add(Me.cmdInvertCheck)
        Me.panMain.Controls.Add(Me.chkSumByStem)
        Me.panMain.Controls.Add(Me.cmdEdit)
        Me.panMain.Location = New System.Drawing.Point(1, 23)
        Me.panMain.Name = "panMain"
        Me.panMain.Size = New System.Drawing.Size(1034, 575)
        Me.panMain.TabIndex = 0
        '
        'lblMoreInfo
        '
        Me.lblMoreInfo.AutoSize = True
        Me.lblMoreInfo.Location = New System.Drawing.Point(457, 195)
        Me.lblMoreInfo.Name = "lblMoreInfo"
        Me.lblMoreInfo.Size = New System.Drawing.Size(51, 13)
        Me.lblMoreInfo.TabIndex = 155
        Me.lblMoreInfo.Text = "More info"
        Me.ToolTip1.SetToolTip(Me.lblMoreInfo, "Right-click any of the column-headers" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "below for another command menu!")
        '
        'cmdUncheckMembers
        '
        Me.cmdUncheckMembers.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUncheckMembers.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUncheckMembers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUncheckMembers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUncheckMembers.Location = New System.Drawing.Point(870, 7)
        Me.cmdUncheckMembers.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdUncheckMembers.Name = "cmdUncheckMembers"
        Me.cmdUncheckMembers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUncheckMembers.Size = New System.Drawing.Size(58, 49)
        Me.cmdUncheckMembers.TabIndex = 154
        Me.cmdUncheckMembers.Text = "Uncheck members ...."
        Me.ToolTip1.SetToolTip(Me.cmdUncheckMembers, "Uncheck members already in target collection")
        Me.cmdUncheckMembers.UseVisualStyleBackColor = False
        '
        'cmdOpenMembers
        '
        Me.cmdOpenMembers.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenMembers.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpenMembers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOpenMembers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpenMembers.Location = New System.Drawing.Point(405, 39)
        Me.cmdOpenMembers.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdOpenMembers.Name = "cmdOpenMembers"
        Me.cmdOpenMembers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpenMembers.Size = New System.Drawing.Size(82, 38)
        Me.cmdOpenMembers.TabIndex = 153
        Me.cmdOpenMembers.Text = "Open selected members"
        Me.ToolTip1.SetToolTip(Me.cmdOpenMembers, "Click to open selected members." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To best open a single member: double-" & _
                "click it!")
        Me.cmdOpenMembers.UseVisualStyleBackColor = False
        '
        'chkOnlySummaryReport
        '
        Me.chkOnlySummaryReport.AutoSize = True
        Me.chkOnlySummaryReport.BackColor = System.Drawing.SystemColors.Control
        Me.chkOnlySummaryReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlySummaryReport.Enabled = False
        Me.chkOnlySummaryReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlySummaryReport.Location = New System.Drawing.Point(714, 92)
        Me.chkOnlySummaryReport.Margin = New System.Windows.Forms.Padding(2)
        Me.chkOnlySummaryReport.Name = "chkOnlySummaryReport"
        Me.chkOnlySummaryReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlySummaryReport.Size = New System.Drawing.Size(121, 17)
        Me.chkOnlySummaryReport.TabIndex = 152
        Me.chkOnlySummaryReport.Text = "Only summary report"
        Me.ToolTip1.SetToolTip(Me.chkOnlySummaryReport, "Only show final statistics")
        Me.chkOnlySummaryReport.UseVisualStyleBackColor = False
        '
        'btnCancelOrCloseReport
        '
        Me.btnCancelOrCloseReport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancelOrCloseReport.Location = New System.Drawing.Point(15, 98)
        Me.btnCancelOrCloseReport.Name = "btnCancelOrCloseReport"
        Me.btnCancelOrCloseReport.Size = New System.Drawing.Size(77, 23)
        Me.btnCancelOrCloseReport.TabIndex = 151
        Me.btnCancelOrCloseReport.Text = closeReportTxt
        Me.btnCancelOrCloseReport.UseVisualStyleBackColor = True
        '
        'btnClearOrOpenReport
        '
        Me.btnClearOrOpenReport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClearOrOpenReport.Location = New System.Drawing.Point(14, 70)
        Me.btnClearOrOpenReport.Name = "btnClearOrOpenReport"
        Me.btnClearOrOpenReport.Size = New System.Drawing.Size(77, 23)
        Me.btnClearOrOpenReport.TabIndex = 150
        Me.btnClearOrOpenReport.Text = clearReportTxt
        Me.btnClearOrOpenReport.UseVisualStyleBackColor = True
        '
        'cmdShowCorrToTargetMembers
        '
        Me.cmdShowCorrToTargetMembers.BackColor = System.Drawing.SystemColors.Control
        Me.cmdShowCorrToTargetMembers.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdShowCorrToTargetMembers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdShowCorrToTargetMembers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdShowCorrToTargetMembers.Location = New System.Drawing.Point(489, 42)
        Me.cmdShowCorrToTargetMembers.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdShowCorrToTargetMembers.Name = "cmdShowCorrToTargetMembers"
        Me.cmdShowCorrToTargetMembers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdShowCorrToTargetMembers.Size = New System.Drawing.Size(95, 35)
        Me.cmdShowCorrToTargetMembers.TabIndex = 149
        Me.cmdShowCorrToTargetMembers.Text = "Corr to target members"
        Me.ToolTip1.SetToolTip(Me.cmdShowCorrToTargetMembers, "Find cross correlations between members of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "this collection and of the ta" & _
                "rget collection.")
        Me.cmdShowCorrToTargetMembers.UseCompatibleTextRendering = True
        Me.cmdShowCorrToTargetMembers.UseVisualStyleBackColor = False
        '
        'chkCalcPointerYears
        '
        Me.chkCalcPointerYears.AutoSize = True
        Me.chkCalcPointerYears.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalcPointerYears.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCalcPointerYears.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalcPointerYears.Location = New System.Drawing.Point(277, 92)
        Me.chkCalcPointerYears.Margin = New System.Windows.Forms.Padding(2)
        Me.chkCalcPointerYears.Name = "chkCalcPointerYears"
        Me.chkCalcPointerYears.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCalcPointerYears.Size = New System.Drawing.Size(166, 17)
        Me.chkCalcPointerYears.TabIndex = 148
        Me.chkCalcPointerYears.Text = "Calc pointer years DISABLED"
        Me.ToolTip1.SetToolTip(Me.chkCalcPointerYears, "Will be automatically reset after a Create mean value sample operation.")
        Me.chkCalcPointerYears.UseVisualStyleBackColor = False
        Me.chkCalcPointerYears.Visible = False
        '
        'cmdTimeLinesDiagram
        '
        Me.cmdTimeLinesDiagram.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTimeLinesDiagram.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTimeLinesDiagram.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdTimeLinesDiagram.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTimeLinesDiagram.Location = New System.Drawing.Point(931, 7)
        Me.cmdTimeLinesDiagram.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdTimeLinesDiagram.Name = "cmdTimeLinesDiagram"
        Me.cmdTimeLinesDiagram.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTimeLinesDiagram.Size = New System.Drawing.Size(58, 49)
        Me.cmdTimeLinesDiagram.TabIndex = 147
        Me.cmdTimeLinesDiagram.Text = "Time lines diagram"
        Me.ToolTip1.SetToolTip(Me.cmdTimeLinesDiagram, "Graphical time lines diagram with sample depth diagram.")
        Me.cmdTimeLinesDiagram.UseVisualStyleBackColor = False
        '
        'cmdTowUndatedRef
        '
        Me.cmdTowUndatedRef.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTowUndatedRef.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTowUndatedRef.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdTowUndatedRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTowUndatedRef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTowUndatedRef.Location = New System.Drawing.Point(586, 33)
        Me.cmdTowUndatedRef.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdTowUndatedRef.Name = "cmdTowUndatedRef"
        Me.cmdTowUndatedRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTowUndatedRef.Size = New System.Drawing.Size(98, 23)
        Me.cmdTowUndatedRef.TabIndex = 146
        Me.cmdTowUndatedRef.Text = "...undated ref."
        Me.ToolTip1.SetToolTip(Me.cmdTowUndatedRef, resources.GetString("cmdTowUndatedRef.ToolTip"))
        Me.cmdTowUndatedRef.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdPolynomDetrend)
        Me.GroupBox1.Controls.Add(Me.rdIndivMeanDetrend)
        Me.GroupBox1.Controls.Add(Me.rdHeavyDetrend)
        Me.GroupBox1.Controls.Add(Me.rdNegExpDetrend)
        Me.GroupBox1.Controls.Add(Me.rdNoDetrend)
        Me.GroupBox1.Location = New System.Drawing.Point(99, 60)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(175, 70)
        Me.GroupBox1.TabIndex = 144
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "DeTrending for ring width curve"
        '
        'rdPolynomDetrend
        '
        Me.rdPolynomDetrend.AutoSize = True
        Me.rdPolynomDetrend.Location = New System.Drawing.Point(108, 14)
        Me.rdPolynomDetrend.Name = "rdPolynomDetrend"
        Me.rdPolynomDetrend.Size = New System.Drawing.Size(65, 17)
        Me.rdPolynomDetrend.TabIndex = 48
        Me.rdPolynomDetrend.Text = "Polynom"
        Me.ToolTip1.SetToolTip(Me.rdPolynomDetrend, "A polynom of order 3 is matched to the ring width" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "curve and is then used as a det" & _
                "rend curve.")
        Me.rdPolynomDetrend.UseVisualStyleBackColor = True
        '
        'rdIndivMeanDetrend
        '
        Me.rdIndivMeanDetrend.AutoSize = True
        Me.rdIndivMeanDetrend.Location = New System.Drawing.Point(5, 50)
        Me.rdIndivMeanDetrend.Name = "rdIndivMeanDetrend"
        Me.rdIndivMeanDetrend.Size = New System.Drawing.Size(131, 17)
        Me.rdIndivMeanDetrend.TabIndex = 47
        Me.rdIndivMeanDetrend.Text = "Div by individual mean"
        Me.ToolTip1.SetToolTip(Me.rdIndivMeanDetrend, "Divide by the mean of all ring widths")
        Me.rdIndivMeanDetrend.UseVisualStyleBackColor = True
        '
        'rdHeavyDetrend
        '
        Me.rdHeavyDetrend.AutoSize = True
        Me.rdHeavyDetrend.Location = New System.Drawing.Point(5, 32)
        Me.rdHeavyDetrend.Name = "rdHeavyDetrend"
        Me.rdHeavyDetrend.Size = New System.Drawing.Size(163, 17)
        Me.rdHeavyDetrend.TabIndex = 46
        Me.rdHeavyDetrend.Text = "Heavy (div by mean of frame)"
        Me.ToolTip1.SetToolTip(Me.rdHeavyDetrend, "Divide by mean of a sliding frame." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The length of the frame can be set fr" & _
                "om" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Settings/Set Heavy Detrend parameters")
        Me.rdHeavyDetrend.UseVisualStyleBackColor = True
        '
        'rdNegExpDetrend
        '
        Me.rdNegExpDetrend.AutoSize = True
        Me.rdNegExpDetrend.Checked = True
        Me.rdNegExpDetrend.Location = New System.Drawing.Point(44, 14)
        Me.rdNegExpDetrend.Name = "rdNegExpDetrend"
        Me.rdNegExpDetrend.Size = New System.Drawing.Size(63, 17)
        Me.rdNegExpDetrend.TabIndex = 45
        Me.rdNegExpDetrend.TabStop = True
        Me.rdNegExpDetrend.Text = "NegExp"
        Me.ToolTip1.SetToolTip(Me.rdNegExpDetrend, resources.GetString("rdNegExpDetrend.ToolTip"))
        Me.rdNegExpDetrend.UseVisualStyleBackColor = True
        '
        'rdNoDetrend
        '
        Me.rdNoDetrend.AutoSize = True
        Me.rdNoDetrend.Location = New System.Drawing.Point(5, 14)
        Me.rdNoDetrend.Name = "rdNoDetrend"
        Me.rdNoDetrend.Size = New System.Drawing.Size(39, 17)
        Me.rdNoDetrend.TabIndex = 44
        Me.rdNoDetrend.Text = "No"
        Me.rdNoDetrend.UseVisualStyleBackColor = True
        '
        'splitCont
        '
        Me.splitCont.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.splitCont.Location = New System.Drawing.Point(709, 190)
        Me.splitCont.Name = "splitCont"
        Me.splitCont.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitCont.Panel2
        '
        Me.splitCont.Panel2.Controls.Add(Me.panBtnOpenInBrowser)
        Me.splitCont.Size = New System.Drawing.Size(226, 110)
        Me.splitCont.SplitterDistance = 47
        Me.splitCont.TabIndex = 143
        '
        'panBtnOpenInBrowser
        '
        Me.panBtnOpenInBrowser.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panBtnOpenInBrowser.Controls.Add(Me.btnAddNote)
        Me.panBtnOpenInBrowser.Controls.Add(Me.btnOpenInBrowser)
        Me.panBtnOpenInBrowser.Location = New System.Drawing.Point(113, 1)
        Me.panBtnOpenInBrowser.Name = "panBtnOpenInBrowser"
        Me.panBtnOpenInBrowser.Size = New System.Drawing.Size(109, 57)
        Me.panBtnOpenInBrowser.TabIndex = 129
        Me.ToolTip1.SetToolTip(Me.panBtnOpenInBrowser, "-")
        '
        'btnAddNote
        '
        Me.btnAddNote.Location = New System.Drawing.Point(10, 31)
        Me.btnAddNote.Name = "btnAddNote"
        Me.btnAddNote.Size = New System.Drawing.Size(94, 22)
        Me.btnAddNote.TabIndex = 130
        Me.btnAddNote.Text = "Add note"
        Me.btnAddNote.UseVisualStyleBackColor = True
        '
        'btnOpenInBrowser
        '
        Me.btnOpenInBrowser.BackColor = System.Drawing.SystemColors.Control
        Me.btnOpenInBrowser.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOpenInBrowser.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOpenInBrowser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOpenInBrowser.Location = New System.Drawing.Point(8, 0)
        Me.btnOpenInBrowser.Margin = New System.Windows.Forms.Padding(2)
        Me.btnOpenInBrowser.Name = "btnOpenInBrowser"
        Me.btnOpenInBrowser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOpenInBrowser.Size = New System.Drawing.Size(96, 30)
        Me.btnOpenInBrowser.TabIndex = 129
        Me.btnOpenInBrowser.Text = "Open in NEW browser"
        Me.ToolTip1.SetToolTip(Me.btnOpenInBrowser, "When you have already opened your report," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "then use Alt-Tab to switch to tha" & _
                "t already open" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "browser window! " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Us" & _
                "e the Refresh/Reload button in the browser to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "update your CDendro re" & _
                "port!")
        Me.btnOpenInBrowser.UseCompatibleTextRendering = True
        Me.btnOpenInBrowser.UseVisualStyleBackColor = False
        '
        'panSelectBestMembers
        '
        Me.panSelectBestMembers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panSelectBestMembers.Controls.Add(Me.cmdHide1)
        Me.panSelectBestMembers.Controls.Add(Me.txtMinTTest)
        Me.panSelectBestMembers.Controls.Add(Me.Label6)
        Me.panSelectBestMembers.Controls.Add(Me.Label5)
        Me.panSelectBestMembers.Controls.Add(Me.cmdCancel)
        Me.panSelectBestMembers.Controls.Add(Me.cmdSelectNow)
        Me.panSelectBestMembers.Controls.Add(Me.txtYear)
        Me.panSelectBestMembers.Controls.Add(Me.Label3)
        Me.panSelectBestMembers.Controls.Add(Me.txtMinCorr)
        Me.panSelectBestMembers.Controls.Add(Me.Label2)
        Me.panSelectBestMembers.Controls.Add(Me.txtMinOverlap)
        Me.panSelectBestMembers.Controls.Add(Me.Label4)
        Me.panSelectBestMembers.Controls.Add(Me.cmdClose)
        Me.panSelectBestMembers.Location = New System.Drawing.Point(498, 318)
        Me.panSelectBestMembers.Name = "panSelectBestMembers"
        Me.panSelectBestMembers.Size = New System.Drawing.Size(353, 184)
        Me.panSelectBestMembers.TabIndex = 140
        Me.panSelectBestMembers.Visible = False
        '
        'cmdHide1
        '
        Me.cmdHide1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdHide1.Location = New System.Drawing.Point(1, 26)
        Me.cmdHide1.Name = "cmdHide1"
        Me.cmdHide1.Size = New System.Drawing.Size(45, 20)
        Me.cmdHide1.TabIndex = 23
        Me.cmdHide1.Text = "Hide"
        Me.cmdHide1.UseCompatibleTextRendering = True
        Me.cmdHide1.UseVisualStyleBackColor = True
        '
        'txtMinTTest
        '
        Me.txtMinTTest.Location = New System.Drawing.Point(271, 88)
        Me.txtMinTTest.Name = "txtMinTTest"
        Me.txtMinTTest.Size = New System.Drawing.Size(65, 20)
        Me.txtMinTTest.TabIndex = 22
        Me.txtMinTTest.Text = "5.0"
        Me.txtMinTTest.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(149, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(119, 17)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Minimum T-Test value:"
        Me.Label6.UseCompatibleTextRendering = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(415, 24)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Uncheck members on bad matching towards reference"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(239, 148)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(97, 25)
        Me.cmdCancel.TabIndex = 19
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSelectNow
        '
        Me.cmdSelectNow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSelectNow.Location = New System.Drawing.Point(25, 148)
        Me.cmdSelectNow.Name = "cmdSelectNow"
        Me.cmdSelectNow.Size = New System.Drawing.Size(97, 25)
        Me.cmdSelectNow.TabIndex = 18
        Me.cmdSelectNow.Text = "Uncheck now!"
        Me.cmdSelectNow.UseCompatibleTextRendering = True
        Me.cmdSelectNow.UseVisualStyleBackColor = True
        '
        'txtYear
        '
        Me.txtYear.Location = New System.Drawing.Point(271, 29)
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(65, 20)
        Me.txtYear.TabIndex = 17
        Me.txtYear.Text = "1995"
        Me.txtYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(59, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(217, 17)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Test as if reference was dated to this year:"
        Me.Label3.UseCompatibleTextRendering = True
        '
        'txtMinCorr
        '
        Me.txtMinCorr.Location = New System.Drawing.Point(271, 58)
        Me.txtMinCorr.Name = "txtMinCorr"
        Me.txtMinCorr.Size = New System.Drawing.Size(65, 20)
        Me.txtMinCorr.TabIndex = 15
        Me.txtMinCorr.Text = "0.40"
        Me.txtMinCorr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(132, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 17)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Minimum correlation value:"
        Me.Label2.UseCompatibleTextRendering = True
        '
        'txtMinOverlap
        '
        Me.txtMinOverlap.Location = New System.Drawing.Point(271, 118)
        Me.txtMinOverlap.Name = "txtMinOverlap"
        Me.txtMinOverlap.Size = New System.Drawing.Size(65, 20)
        Me.txtMinOverlap.TabIndex = 13
        Me.txtMinOverlap.Text = "70"
        Me.txtMinOverlap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(175, 121)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 17)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Minimum overlap:"
        Me.Label4.UseCompatibleTextRendering = True
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Location = New System.Drawing.Point(132, 148)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(97, 25)
        Me.cmdClose.TabIndex = 11
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'chkTellBadDating
        '
        Me.chkTellBadDating.AutoSize = True
        Me.chkTellBadDating.BackColor = System.Drawing.SystemColors.Control
        Me.chkTellBadDating.Checked = True
        Me.chkTellBadDating.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTellBadDating.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTellBadDating.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTellBadDating.Location = New System.Drawing.Point(586, 109)
        Me.chkTellBadDating.Margin = New System.Windows.Forms.Padding(2)
        Me.chkTellBadDating.Name = "chkTellBadDating"
        Me.chkTellBadDating.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTellBadDating.Size = New System.Drawing.Size(96, 17)
        Me.chkTellBadDating.TabIndex = 131
        Me.chkTellBadDating.Text = "Tell bad dating"
        Me.ToolTip1.SetToolTip(Me.chkTellBadDating, "Report when a separately dated member has an offset" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "which does not correspond t" & _
                "o that dating.")
        Me.chkTellBadDating.UseVisualStyleBackColor = False
        '
        'prgBar
        '
        Me.prgBar.Location = New System.Drawing.Point(695, 114)
        Me.prgBar.Margin = New System.Windows.Forms.Padding(2)
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(232, 14)
        Me.prgBar.TabIndex = 119
        Me.prgBar.Visible = False
        '
        'lblMembers
        '
        Me.lblMembers.AutoSize = True
        Me.lblMembers.BackColor = System.Drawing.SystemColors.Control
        Me.lblMembers.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMembers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMembers.Location = New System.Drawing.Point(260, 193)
        Me.lblMembers.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblMembers.Name = "lblMembers"
        Me.lblMembers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMembers.Size = New System.Drawing.Size(181, 13)
        Me.lblMembers.TabIndex = 124
        Me.lblMembers.Text = "x members, x checked, x unchecked"
        '
        'cmdNormalize
        '
        Me.cmdNormalize.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNormalize.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNormalize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdNormalize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNormalize.Location = New System.Drawing.Point(99, 7)
        Me.cmdNormalize.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdNormalize.Name = "cmdNormalize"
        Me.cmdNormalize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNormalize.Size = New System.Drawing.Size(118, 35)
        Me.cmdNormalize.TabIndex = 108
        Me.cmdNormalize.Text = "Create Mean value sample"
        Me.ToolTip1.SetToolTip(Me.cmdNormalize, "Rightclick to put the mean into a NEW window and also select HEADER names for you" & _
                "r mean value sample windows ." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Le" & _
                "ftclick to update (or create) current mean value sample without further dialog.")
        Me.cmdNormalize.UseVisualStyleBackColor = True
        '
        'panDetrend
        '
        Me.panDetrend.Location = New System.Drawing.Point(263, 428)
        Me.panDetrend.Name = "panDetrend"
        Me.panDetrend.Size = New System.Drawing.Size(186, 92)
        Me.panDetrend.TabIndex = 138
        '
        'cmdSetTarget
        '
        Me.cmdSetTarget.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetTarget.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetTarget.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSetTarget.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetTarget.Location = New System.Drawing.Point(10, 7)
        Me.cmdSetTarget.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdSetTarget.Name = "cmdSetTarget"
        Me.cmdSetTarget.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetTarget.Size = New System.Drawing.Size(80, 49)
        Me.cmdSetTarget.TabIndex = 107
        Me.cmdSetTarget.Text = "Select as target collection"
        Me.cmdSetTarget.UseCompatibleTextRendering = True
        Me.cmdSetTarget.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(372, 115)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(136, 13)
        Me.Label1.TabIndex = 134
        Me.Label1.Text = "Click to edit .rwl file header!"
        '
        'lblTimeLeft
        '
        Me.lblTimeLeft.AutoSize = True
        Me.lblTimeLeft.BackColor = System.Drawing.SystemColors.Control
        Me.lblTimeLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTimeLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTimeLeft.Location = New System.Drawing.Point(873, 98)
        Me.lblTimeLeft.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTimeLeft.Name = "lblTimeLeft"
        Me.lblTimeLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTimeLeft.Size = New System.Drawing.Size(54, 13)
        Me.lblTimeLeft.TabIndex = 120
        Me.lblTimeLeft.Text = "Time Left:"
        Me.lblTimeLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTimeLeft.Visible = False
        '
        'btnSelectMembers
        '
        Me.btnSelectMembers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSelectMembers.Location = New System.Drawing.Point(586, 57)
        Me.btnSelectMembers.Name = "btnSelectMembers"
        Me.btnSelectMembers.Size = New System.Drawing.Size(180, 20)
        Me.btnSelectMembers.TabIndex = 139
        Me.btnSelectMembers.Text = "Select best matching members"
        Me.btnSelectMembers.UseCompatibleTextRendering = True
        Me.btnSelectMembers.UseVisualStyleBackColor = True
        '
        'cmdTimeLines
        '
        Me.cmdTimeLines.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTimeLines.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTimeLines.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdTimeLines.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTimeLines.Location = New System.Drawing.Point(946, 77)
        Me.cmdTimeLines.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdTimeLines.Name = "cmdTimeLines"
        Me.cmdTimeLines.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTimeLines.Size = New System.Drawing.Size(58, 49)
        Me.cmdTimeLines.TabIndex = 129
        Me.cmdTimeLines.Text = "Show time lines"
        Me.ToolTip1.SetToolTip(Me.cmdTimeLines, "Text based diagram")
        Me.cmdTimeLines.UseVisualStyleBackColor = False
        Me.cmdTimeLines.Visible = False
        '
        'chkBlockCheck
        '
        Me.chkBlockCheck.AutoSize = True
        Me.chkBlockCheck.BackColor = System.Drawing.SystemColors.Control
        Me.chkBlockCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBlockCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBlockCheck.Location = New System.Drawing.Point(586, 93)
        Me.chkBlockCheck.Margin = New System.Windows.Forms.Padding(2)
        Me.chkBlockCheck.Name = "chkBlockCheck"
        Me.chkBlockCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBlockCheck.Size = New System.Drawing.Size(124, 17)
        Me.chkBlockCheck.TabIndex = 128
        Me.chkBlockCheck.Text = "With block checking"
        Me.ToolTip1.SetToolTip(Me.chkBlockCheck, "Test not only for whole members but also for successive" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "blocks (segments) of" & _
                " the members." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Will also create some statistics on best matchings" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and on erroneous" & _
                " matchings.")
        Me.chkBlockCheck.UseVisualStyleBackColor = False
        '
        'cmdTowRef
        '
        Me.cmdTowRef.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTowRef.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTowRef.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdTowRef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTowRef.Location = New System.Drawing.Point(586, 7)
        Me.cmdTowRef.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdTowRef.Name = "cmdTowRef"
        Me.cmdTowRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTowRef.Size = New System.Drawing.Size(98, 24)
        Me.cmdTowRef.TabIndex = 117
        Me.cmdTowRef.Text = "Test towards ref."
        Me.ToolTip1.SetToolTip(Me.cmdTowRef, "Test towards reference." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Right-click for limited search")
        Me.cmdTowRef.UseVisualStyleBackColor = False
        '
        'cmdShowCrossCorr
        '
        Me.cmdShowCrossCorr.BackColor = System.Drawing.SystemColors.Control
        Me.cmdShowCrossCorr.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdShowCrossCorr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdShowCrossCorr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdShowCrossCorr.Location = New System.Drawing.Point(489, 7)
        Me.cmdShowCrossCorr.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdShowCrossCorr.Name = "cmdShowCrossCorr"
        Me.cmdShowCrossCorr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdShowCrossCorr.Size = New System.Drawing.Size(95, 35)
        Me.cmdShowCrossCorr.TabIndex = 116
        Me.cmdShowCrossCorr.Text = "Show Cross correlations"
        Me.ToolTip1.SetToolTip(Me.cmdShowCrossCorr, "Find current or best cross correlations between" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "each member of the collectio" & _
                "ns.")
        Me.cmdShowCrossCorr.UseCompatibleTextRendering = True
        Me.cmdShowCrossCorr.UseVisualStyleBackColor = False
        '
        'LstVSamples
        '
        Me.LstVSamples.AllowColumnReorder = True
        Me.LstVSamples.BackColor = System.Drawing.SystemColors.Window
        Me.LstVSamples.CheckBoxes = True
        Me.LstVSamples.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._LstVSamples_ColHd_MemberId, Me._LstVSamples_ColHd_X, Me._LstVSamples_ColHd_Offset, Me._LstVSamples_ColHd_EndYear, Me._LstVSamples_ColHdStartYear, Me._LstVSamples_ColHd_Length, Me._LstVSamples_ColHd_Filename, Me._LstVSamples_ColHd_ZeroV, Me._LstVSamples_ColHd_CC, Me._LstVSamples_ColHd_TT, Me._LstVSamples_ColHd_OVL, Me._LstVSamples_ColHd_BestYear, Me._LstVSamples_ColHd_DTP, Me._LstVSamples_ColHd_Comment, Me._LstVSamples_ColHd_Path})
        Me.LstVSamples.ContextMenuStrip = Me.mnuLstVSamplesHeadersMenu
        Me.LstVSamples.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LstVSamples.FullRowSelect = True
        Me.LstVSamples.HideSelection = False
        Me.LstVSamples.LabelWrap = False
        Me.LstVSamples.Location = New System.Drawing.Point(10, 219)
        Me.LstVSamples.Margin = New System.Windows.Forms.Padding(2)
        Me.LstVSamples.Name = "LstVSamples"
        Me.LstVSamples.Size = New System.Drawing.Size(694, 67)
        Me.LstVSamples.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LstVSamples.TabIndex = 115
        Me.LstVSamples.UseCompatibleStateImageBehavior = False
        Me.LstVSamples.View = System.Windows.Forms.View.Details
        '
        '_LstVSamples_ColHd_MemberId
        '
        Me._LstVSamples_ColHd_MemberId.Text = "MemberID"
        Me._LstVSamples_ColHd_MemberId.Width = 117
        '
        '_LstVSamples_ColHd_X
        '
        Me._LstVSamples_ColHd_X.Text = "X"
        Me._LstVSamples_ColHd_X.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me._LstVSamples_ColHd_X.Width = 47
        '
        '_LstVSamples_ColHd_Offset
        '
        Me._LstVSamples_ColHd_Offset.Text = "Offset"
        Me._LstVSamples_ColHd_Offset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me._LstVSamples_ColHd_Offset.Width = 151
        '
        '_LstVSamples_ColHd_EndYear
        '
        Me._LstVSamples_ColHd_EndYear.Text = "EndYear"
        Me._LstVSamples_ColHd_EndYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        '_LstVSamples_ColHdStartYear
        '
        Me._LstVSamples_ColHdStartYear.Text = "StartYear"
        Me._LstVSamples_ColHdStartYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        '_LstVSamples_ColHd_Length
        '
        Me._LstVSamples_ColHd_Length.Text = "Length"
        Me._LstVSamples_ColHd_Length.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me._LstVSamples_ColHd_Length.Width = 170
        '
        '_LstVSamples_ColHd_Filename
        '
        Me._LstVSamples_ColHd_Filename.Text = "Filename"
        Me._LstVSamples_ColHd_Filename.Width = 170
        '
        '_LstVSamples_ColHd_ZeroV
        '
        Me._LstVSamples_ColHd_ZeroV.Text = "ZeroV."
        Me._LstVSamples_ColHd_ZeroV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me._LstVSamples_ColHd_ZeroV.Width = 170
        '
        '_LstVSamples_ColHd_CC
        '
        Me._LstVSamples_ColHd_CC.Text = "CC"
        Me._LstVSamples_ColHd_CC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._LstVSamples_ColHd_CC.Width = 0
        '
        '_LstVSamples_ColHd_TT
        '
        Me._LstVSamples_ColHd_TT.Text = "TT"
        Me._LstVSamples_ColHd_TT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._LstVSamples_ColHd_TT.Width = 0
        '
        '_LstVSamples_ColHd_OVL
        '
        Me._LstVSamples_ColHd_OVL.Text = "OVL"
        Me._LstVSamples_ColHd_OVL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._LstVSamples_ColHd_OVL.Width = 0
        '
        '_LstVSamples_ColHd_BestYear
        '
        Me._LstVSamples_ColHd_BestYear.Text = "BestYear"
        Me._LstVSamples_ColHd_BestYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._LstVSamples_ColHd_BestYear.Width = 0
        '
        '_LstVSamples_ColHd_DTP
        '
        Me._LstVSamples_ColHd_DTP.Text = "DTP"
        Me._LstVSamples_ColHd_DTP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._LstVSamples_ColHd_DTP.Width = 50
        '
        '_LstVSamples_ColHd_Comment
        '
        Me._LstVSamples_ColHd_Comment.Text = "Comment"
        Me._LstVSamples_ColHd_Comment.Width = 170
        '
        '_LstVSamples_ColHd_Path
        '
        Me._LstVSamples_ColHd_Path.Text = "Path"
        Me._LstVSamples_ColHd_Path.Width = 170
        '
        'mnuLstVSamplesHeadersMenu
        '
        Me.mnuLstVSamplesHeadersMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsMenuSortOnlyCheckedMembers, Me.ScrollToShowTopItemToolStripMenuItem, Me.tmnuOpenNewTargetWith1Member, Me.toolStripMenuCancel})
        Me.mnuLstVSamplesHeadersMenu.Name = "ContextMenuStrip1"
        Me.mnuLstVSamplesHeadersMenu.Size = New System.Drawing.Size(407, 92)
        Me.mnuLstVSamplesHeadersMenu.Text = "Text for this tooltipmenustrip"
        Me.ToolTip1.SetToolTip(Me.mnuLstVSamplesHeadersMenu, "Tooltip text for this ContextmenuStrip")
        '
        'tsMenuSortOnlyCheckedMembers
        '
        Me.tsMenuSortOnlyCheckedMembers.Name = "tsMenuSortOnlyCheckedMembers"
        Me.tsMenuSortOnlyCheckedMembers.Size = New System.Drawing.Size(406, 22)
        Me.tsMenuSortOnlyCheckedMembers.Text = "Sort checked and unchecked members separately"
        '
        'ScrollToShowTopItemToolStripMenuItem
        '
        Me.ScrollToShowTopItemToolStripMenuItem.Name = "ScrollToShowTopItemToolStripMenuItem"
        Me.ScrollToShowTopItemToolStripMenuItem.Size = New System.Drawing.Size(406, 22)
        Me.ScrollToShowTopItemToolStripMenuItem.Text = "Scroll to show top item"
        '
        'tmnuOpenNewTargetWith1Member
        '
        Me.tmnuOpenNewTargetWith1Member.Name = "tmnuOpenNewTargetWith1Member"
        Me.tmnuOpenNewTargetWith1Member.Size = New System.Drawing.Size(406, 22)
        Me.tmnuOpenNewTargetWith1Member.Text = "To open a new target with a member: Alt-click on the member!"
        '
        'toolStripMenuCancel
        '
        Me.toolStripMenuCancel.Name = "toolStripMenuCancel"
        Me.toolStripMenuCancel.Size = New System.Drawing.Size(406, 22)
        Me.toolStripMenuCancel.Text = "Cancel"
        '
        'lblInfo2
        '
        Me.lblInfo2.AutoSize = True
        Me.lblInfo2.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInfo2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo2.Location = New System.Drawing.Point(10, 176)
        Me.lblInfo2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInfo2.Size = New System.Drawing.Size(842, 13)
        Me.lblInfo2.TabIndex = 114
        Me.lblInfo2.Text = "An unchecked box means that the member does not part in calculations or in any oth" & _
            "er operation.  X indicates a SameStem as above Id when members are sorted by firs" & _
            "t column."
        Me.ToolTip1.SetToolTip(Me.lblInfo2, "X indicates a SameStem as above Id when the members are sorted by MemberID.")
        '
        'cmdDelMember
        '
        Me.cmdDelMember.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelMember.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelMember.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDelMember.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelMember.Location = New System.Drawing.Point(227, 7)
        Me.cmdDelMember.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdDelMember.Name = "cmdDelMember"
        Me.cmdDelMember.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelMember.Size = New System.Drawing.Size(82, 49)
        Me.cmdDelMember.TabIndex = 109
        Me.cmdDelMember.Text = "Delete selected members"
        Me.cmdDelMember.UseVisualStyleBackColor = False
        '
        'cmdPlotParallel
        '
        Me.cmdPlotParallel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPlotParallel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPlotParallel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPlotParallel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPlotParallel.Location = New System.Drawing.Point(99, 43)
        Me.cmdPlotParallel.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdPlotParallel.Name = "cmdPlotParallel"
        Me.cmdPlotParallel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPlotParallel.Size = New System.Drawing.Size(118, 18)
        Me.cmdPlotParallel.TabIndex = 137
        Me.cmdPlotParallel.Text = "Plot all members"
        Me.cmdPlotParallel.UseCompatibleTextRendering = True
        Me.cmdPlotParallel.UseVisualStyleBackColor = False
        '
        'cmdCheckAll
        '
        Me.cmdCheckAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCheckAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCheckAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCheckAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCheckAll.Location = New System.Drawing.Point(10, 192)
        Me.cmdCheckAll.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdCheckAll.Name = "cmdCheckAll"
        Me.cmdCheckAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCheckAll.Size = New System.Drawing.Size(76, 18)
        Me.cmdCheckAll.TabIndex = 122
        Me.cmdCheckAll.Text = "Check all"
        Me.cmdCheckAll.UseCompatibleTextRendering = True
        Me.cmdCheckAll.UseVisualStyleBackColor = False
        '
        'cmdDate
        '
        Me.cmdDate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDate.Location = New System.Drawing.Point(316, 7)
        Me.cmdDate.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdDate.Name = "cmdDate"
        Me.cmdDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDate.Size = New System.Drawing.Size(82, 49)
        Me.cmdDate.TabIndex = 110
        Me.cmdDate.Text = "Set date of youngest ring"
        Me.ToolTip1.SetToolTip(Me.cmdDate, "Set date of youngest ring of this collection")
        Me.cmdDate.UseVisualStyleBackColor = False
        '
        'chkWithCondensedReport
        '
        Me.chkWithCondensedReport.AutoSize = True
        Me.chkWithCondensedReport.BackColor = System.Drawing.SystemColors.Control
        Me.chkWithCondensedReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWithCondensedReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWithCondensedReport.Location = New System.Drawing.Point(586, 77)
        Me.chkWithCondensedReport.Margin = New System.Windows.Forms.Padding(2)
        Me.chkWithCondensedReport.Name = "chkWithCondensedReport"
        Me.chkWithCondensedReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWithCondensedReport.Size = New System.Drawing.Size(134, 17)
        Me.chkWithCondensedReport.TabIndex = 141
        Me.chkWithCondensedReport.Text = "With condensed report"
        Me.ToolTip1.SetToolTip(Me.chkWithCondensedReport, "Creates also a condensed sorted version of last ""Test towards..."" report." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Right-click" & _
                " to format the report!")
        Me.chkWithCondensedReport.UseVisualStyleBackColor = False
        '
        'web
        '
        Me.web.Location = New System.Drawing.Point(47, 385)
        Me.web.Margin = New System.Windows.Forms.Padding(2)
        Me.web.Name = "web"
        Me.web.Size = New System.Drawing.Size(169, 92)
        Me.web.TabIndex = 136
        Me.web.Visible = False
        '
        'lblLicenseInfo
        '
        Me.lblLicenseInfo.AutoSize = True
        Me.lblLicenseInfo.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblLicenseInfo.Location = New System.Drawing.Point(864, 539)
        Me.lblLicenseInfo.Name = "lblLicenseInfo"
        Me.lblLicenseInfo.Size = New System.Drawing.Size(107, 13)
        Me.lblLicenseInfo.TabIndex = 142
        Me.lblLicenseInfo.Text = "CDendro Licensed to"
        '
        'txtDecHeader
        '
        Me.txtDecHeader.AcceptsReturn = True
        Me.txtDecHeader.BackColor = System.Drawing.SystemColors.Window
        Me.txtDecHeader.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDecHeader.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDecHeader.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDecHeader.Location = New System.Drawing.Point(10, 131)
        Me.txtDecHeader.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDecHeader.MaxLength = 0
        Me.txtDecHeader.Multiline = True
        Me.txtDecHeader.Name = "txtDecHeader"
        Me.txtDecHeader.ReadOnly = True
        Me.txtDecHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDecHeader.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDecHeader.Size = New System.Drawing.Size(855, 19)
        Me.txtDecHeader.TabIndex = 125
        '
        'lblAutoSizeC8
        '
        Me.lblAutoSizeC8.AutoSize = True
        Me.lblAutoSizeC8.BackColor = System.Drawing.SystemColors.Control
        Me.lblAutoSizeC8.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAutoSizeC8.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutoSizeC8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAutoSizeC8.Location = New System.Drawing.Point(351, 385)
        Me.lblAutoSizeC8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblAutoSizeC8.Name = "lblAutoSizeC8"
        Me.lblAutoSizeC8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAutoSizeC8.Size = New System.Drawing.Size(98, 14)
        Me.lblAutoSizeC8.TabIndex = 135
        Me.lblAutoSizeC8.Text = "lblAutoSizeC8"
        Me.lblAutoSizeC8.Visible = False
        '
        'lblInfo1
        '
        Me.lblInfo1.AutoSize = True
        Me.lblInfo1.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInfo1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo1.Location = New System.Drawing.Point(10, 160)
        Me.lblInfo1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblInfo1.Name = "lblInfo1"
        Me.lblInfo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInfo1.Size = New System.Drawing.Size(586, 13)
        Me.lblInfo1.TabIndex = 113
        Me.lblInfo1.Text = "Right-click on column-header for sort option! Double-click on a member to open it" & _
            " in a separate window! Right-click to Edit! "
        '
        'cmdUncheckAll
        '
        Me.cmdUncheckAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUncheckAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUncheckAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUncheckAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUncheckAll.Location = New System.Drawing.Point(91, 192)
        Me.cmdUncheckAll.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdUncheckAll.Name = "cmdUncheckAll"
        Me.cmdUncheckAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUncheckAll.Size = New System.Drawing.Size(76, 18)
        Me.cmdUncheckAll.TabIndex = 123
        Me.cmdUncheckAll.Text = "Uncheck all"
        Me.ToolTip1.SetToolTip(Me.cmdUncheckAll, "Note: There are more uncheck alternatives under " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the menu command Collections/Unc" & _
                "heck handling...")
        Me.cmdUncheckAll.UseCompatibleTextRendering = True
        Me.cmdUncheckAll.UseVisualStyleBackColor = False
        '
        'cmdTryAddMembers
        '
        Me.cmdTryAddMembers.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTryAddMembers.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTryAddMembers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdTryAddMembers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTryAddMembers.Location = New System.Drawing.Point(769, 7)
        Me.cmdTryAddMembers.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdTryAddMembers.Name = "cmdTryAddMembers"
        Me.cmdTryAddMembers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTryAddMembers.Size = New System.Drawing.Size(98, 49)
        Me.cmdTryAddMembers.TabIndex = 118
        Me.cmdTryAddMembers.Text = "Add best members to target collection"
        Me.ToolTip1.SetToolTip(Me.cmdTryAddMembers, "To successively build a new collection")
        Me.cmdTryAddMembers.UseVisualStyleBackColor = False
        '
        'lblAutoSize
        '
        Me.lblAutoSize.AutoSize = True
        Me.lblAutoSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblAutoSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAutoSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAutoSize.Location = New System.Drawing.Point(279, 385)
        Me.lblAutoSize.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblAutoSize.Name = "lblAutoSize"
        Me.lblAutoSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAutoSize.Size = New System.Drawing.Size(59, 13)
        Me.lblAutoSize.TabIndex = 126
        Me.lblAutoSize.Text = "lblAutoSize"
        Me.lblAutoSize.Visible = False
        '
        'cmdTowRest
        '
        Me.cmdTowRest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTowRest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTowRest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdTowRest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTowRest.Location = New System.Drawing.Point(686, 7)
        Me.cmdTowRest.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdTowRest.Name = "cmdTowRest"
        Me.cmdTowRest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTowRest.Size = New System.Drawing.Size(80, 49)
        Me.cmdTowRest.TabIndex = 112
        Me.cmdTowRest.Text = "Test towards rest of collection"
        Me.cmdTowRest.UseVisualStyleBackColor = False
        '
        'cmdInvertCheck
        '
        Me.cmdInvertCheck.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInvertCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInvertCheck.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdInvertCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInvertCheck.Location = New System.Drawing.Point(173, 192)
        Me.cmdInvertCheck.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdInvertCheck.Name = "cmdInvertCheck"
        Me.cmdInvertCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInvertCheck.Size = New System.Drawing.Size(76, 18)
        Me.cmdInvertCheck.TabIndex = 132
        Me.cmdInvertCheck.Text = "Invert check"
        Me.ToolTip1.SetToolTip(Me.cmdInvertCheck, "Note: There are more uncheck alternatives under " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the menu command Collections/Unc" & _
                "heck handling...")
        Me.cmdInvertCheck.UseCompatibleTextRendering = True
        Me.cmdInvertCheck.UseVisualStyleBackColor = False
        '
        'chkSumByStem
        '
        Me.chkSumByStem.AutoSize = True
        Me.chkSumByStem.BackColor = System.Drawing.SystemColors.Control
        Me.chkSumByStem.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSumByStem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSumByStem.Location = New System.Drawing.Point(277, 112)
        Me.chkSumByStem.Margin = New System.Windows.Forms.Padding(2)
        Me.chkSumByStem.Name = "chkSumByStem"
        Me.chkSumByStem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSumByStem.Size = New System.Drawing.Size(86, 17)
        Me.chkSumByStem.TabIndex = 133
        Me.chkSumByStem.Text = "Sum by stem"
        Me.ToolTip1.SetToolTip(Me.chkSumByStem, "Right-click to update Same-Stem information")
        Me.chkSumByStem.UseVisualStyleBackColor = False
        '
        'cmdEdit
        '
        Me.cmdEdit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit.Location = New System.Drawing.Point(405, 7)
        Me.cmdEdit.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit.Size = New System.Drawing.Size(82, 24)
        Me.cmdEdit.TabIndex = 111
        Me.cmdEdit.Text = "Edit"
        Me.ToolTip1.SetToolTip(Me.cmdEdit, "Edit properties of focused member" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(You can also right-click on a member" & _
                " to edit.)")
        Me.cmdEdit.UseVisualStyleBackColor = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 20000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'lblMaximizedCaption
        '
        Me.lblMaximizedCaption.BackColor = System.Drawing.Color.DarkBlue
        Me.lblMaximizedCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaximizedCaption.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblMaximizedCaption.Location = New System.Drawing.Point(-2, 2)
        Me.lblMaximizedCaption.Name = "lblMaximizedCaption"
        Me.lblMaximizedCaption.Size = New System.Drawing.Size(361, 18)
        Me.lblMaximizedCaption.TabIndex = 35
        Me.lblMaximizedCaption.Text = "Collection info when maximized..."
        Me.lblMaximizedCaption.Visible = False
        '
        'frmCollection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.ClientSize = New System.Drawing.Size(1076, 612)
        Me.Controls.Add(Me.lblMaximizedCaption)
        Me.Controls.Add(Me.panMain)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frmCollection"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "Collection of samples"
        Me.panMain.ResumeLayout(False)
        Me.panMain.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.splitCont.Panel2.ResumeLayout(False)
        Me.splitCont.ResumeLayout(False)
        Me.panBtnOpenInBrowser.ResumeLayout(False)
        Me.panSelectBestMembers.ResumeLayout(False)
        Me.panSelectBestMembers.PerformLayout()
        Me.mnuLstVSamplesHeadersMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
