<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCCSpec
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
    Public WithEvents chkShowTTest As System.Windows.Forms.CheckBox
    Public WithEvents chkShowBNDiff As System.Windows.Forms.CheckBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCCSpec))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdDown = New System.Windows.Forms.Button
        Me.chkShowTTest = New System.Windows.Forms.CheckBox
        Me.chkShowBNDiff = New System.Windows.Forms.CheckBox
        Me.chkShowOverlap = New System.Windows.Forms.CheckBox
        Me.chkShowCorr = New System.Windows.Forms.CheckBox
        Me.chkShowOffset = New System.Windows.Forms.CheckBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.rdShowCC_of_CurrentOffset = New System.Windows.Forms.RadioButton
        Me.rdShowCC_of_BestOffset = New System.Windows.Forms.RadioButton
        Me.chkFramedMatrix = New System.Windows.Forms.CheckBox
        Me.grpSort = New System.Windows.Forms.GroupBox
        Me.rdSortByCountTGEX = New System.Windows.Forms.RadioButton
        Me.chkIncludeSortkey = New System.Windows.Forms.CheckBox
        Me.chkSortByTTest = New System.Windows.Forms.CheckBox
        Me.lblSortByN = New System.Windows.Forms.Label
        Me.rdSortByNBestMatchings = New System.Windows.Forms.RadioButton
        Me.rdSortByCurrentOrder = New System.Windows.Forms.RadioButton
        Me.lblMinOverlap = New System.Windows.Forms.Label
        Me.txtMinOverlap = New System.Windows.Forms.TextBox
        Me.chkRestOfCollection = New System.Windows.Forms.CheckBox
        Me.chkUseChocolateColor = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkPrintMatrixCells = New System.Windows.Forms.CheckBox
        Me.txtChkPrintTT = New System.Windows.Forms.TextBox
        Me.lblChkPrint2 = New System.Windows.Forms.Label
        Me.txtChkPrintCC = New System.Windows.Forms.TextBox
        Me.lblChkPrint1 = New System.Windows.Forms.Label
        Me.grpSort.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdUp
        '
        Me.cmdUp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.Location = New System.Drawing.Point(404, 39)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUp.Size = New System.Drawing.Size(25, 13)
        Me.cmdUp.TabIndex = 33
        Me.cmdUp.TabStop = False
        Me.cmdUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdUp, "Click to increase")
        Me.cmdUp.UseVisualStyleBackColor = False
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(404, 52)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDown.Size = New System.Drawing.Size(25, 13)
        Me.cmdDown.TabIndex = 34
        Me.cmdDown.TabStop = False
        Me.cmdDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdDown, "Click to decrease")
        Me.cmdDown.UseVisualStyleBackColor = False
        '
        'chkShowTTest
        '
        Me.chkShowTTest.AutoSize = True
        Me.chkShowTTest.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowTTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowTTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowTTest.Location = New System.Drawing.Point(226, 19)
        Me.chkShowTTest.Name = "chkShowTTest"
        Me.chkShowTTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowTTest.Size = New System.Drawing.Size(54, 17)
        Me.chkShowTTest.TabIndex = 6
        Me.chkShowTTest.Text = "TTest"
        Me.chkShowTTest.UseVisualStyleBackColor = False
        '
        'chkShowBNDiff
        '
        Me.chkShowBNDiff.AutoSize = True
        Me.chkShowBNDiff.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowBNDiff.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowBNDiff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowBNDiff.Location = New System.Drawing.Point(14, 37)
        Me.chkShowBNDiff.Name = "chkShowBNDiff"
        Me.chkShowBNDiff.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowBNDiff.Size = New System.Drawing.Size(295, 17)
        Me.chkShowBNDiff.TabIndex = 5
        Me.chkShowBNDiff.Text = "Difference between best and next best correlation values"
        Me.chkShowBNDiff.UseVisualStyleBackColor = False
        '
        'chkShowOverlap
        '
        Me.chkShowOverlap.AutoSize = True
        Me.chkShowOverlap.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowOverlap.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowOverlap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowOverlap.Location = New System.Drawing.Point(284, 19)
        Me.chkShowOverlap.Name = "chkShowOverlap"
        Me.chkShowOverlap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowOverlap.Size = New System.Drawing.Size(63, 17)
        Me.chkShowOverlap.TabIndex = 4
        Me.chkShowOverlap.Text = "Overlap"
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
        Me.chkShowCorr.Location = New System.Drawing.Point(74, 19)
        Me.chkShowCorr.Name = "chkShowCorr"
        Me.chkShowCorr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowCorr.Size = New System.Drawing.Size(151, 17)
        Me.chkShowCorr.TabIndex = 3
        Me.chkShowCorr.Text = "Correlation coefficient (CC)"
        Me.chkShowCorr.UseVisualStyleBackColor = False
        '
        'chkShowOffset
        '
        Me.chkShowOffset.AutoSize = True
        Me.chkShowOffset.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowOffset.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowOffset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowOffset.Location = New System.Drawing.Point(14, 19)
        Me.chkShowOffset.Name = "chkShowOffset"
        Me.chkShowOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowOffset.Size = New System.Drawing.Size(54, 17)
        Me.chkShowOffset.TabIndex = 2
        Me.chkShowOffset.Text = "Offset"
        Me.chkShowOffset.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Menu
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(398, 481)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(57, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Menu
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(326, 481)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(57, 25)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "Ok"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'rdShowCC_of_CurrentOffset
        '
        Me.rdShowCC_of_CurrentOffset.AutoSize = True
        Me.rdShowCC_of_CurrentOffset.Checked = True
        Me.rdShowCC_of_CurrentOffset.Location = New System.Drawing.Point(12, 13)
        Me.rdShowCC_of_CurrentOffset.Name = "rdShowCC_of_CurrentOffset"
        Me.rdShowCC_of_CurrentOffset.Size = New System.Drawing.Size(209, 17)
        Me.rdShowCC_of_CurrentOffset.TabIndex = 7
        Me.rdShowCC_of_CurrentOffset.TabStop = True
        Me.rdShowCC_of_CurrentOffset.Text = "Show corr-values of CURRENT offsets"
        Me.rdShowCC_of_CurrentOffset.UseVisualStyleBackColor = True
        '
        'rdShowCC_of_BestOffset
        '
        Me.rdShowCC_of_BestOffset.AutoSize = True
        Me.rdShowCC_of_BestOffset.Location = New System.Drawing.Point(12, 36)
        Me.rdShowCC_of_BestOffset.Name = "rdShowCC_of_BestOffset"
        Me.rdShowCC_of_BestOffset.Size = New System.Drawing.Size(230, 17)
        Me.rdShowCC_of_BestOffset.TabIndex = 8
        Me.rdShowCC_of_BestOffset.Text = "Show corr-values of BEST matching offsets"
        Me.rdShowCC_of_BestOffset.UseVisualStyleBackColor = True
        '
        'chkFramedMatrix
        '
        Me.chkFramedMatrix.AutoSize = True
        Me.chkFramedMatrix.BackColor = System.Drawing.SystemColors.Control
        Me.chkFramedMatrix.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFramedMatrix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFramedMatrix.Location = New System.Drawing.Point(17, 243)
        Me.chkFramedMatrix.Name = "chkFramedMatrix"
        Me.chkFramedMatrix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFramedMatrix.Size = New System.Drawing.Size(118, 17)
        Me.chkFramedMatrix.TabIndex = 34
        Me.chkFramedMatrix.Text = "Make matrix framed"
        Me.ToolTip1.SetToolTip(Me.chkFramedMatrix, "Might require too much memory when your" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "matrix is very big.")
        Me.chkFramedMatrix.UseVisualStyleBackColor = False
        '
        'grpSort
        '
        Me.grpSort.Controls.Add(Me.rdSortByCountTGEX)
        Me.grpSort.Controls.Add(Me.chkIncludeSortkey)
        Me.grpSort.Controls.Add(Me.chkSortByTTest)
        Me.grpSort.Controls.Add(Me.lblSortByN)
        Me.grpSort.Controls.Add(Me.cmdUp)
        Me.grpSort.Controls.Add(Me.cmdDown)
        Me.grpSort.Controls.Add(Me.rdSortByNBestMatchings)
        Me.grpSort.Controls.Add(Me.rdSortByCurrentOrder)
        Me.grpSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSort.Location = New System.Drawing.Point(12, 61)
        Me.grpSort.Name = "grpSort"
        Me.grpSort.Size = New System.Drawing.Size(443, 138)
        Me.grpSort.TabIndex = 35
        Me.grpSort.TabStop = False
        Me.grpSort.Text = "Sort matrix ..."
        '
        'rdSortByCountTGEX
        '
        Me.rdSortByCountTGEX.AutoSize = True
        Me.rdSortByCountTGEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdSortByCountTGEX.Location = New System.Drawing.Point(15, 88)
        Me.rdSortByCountTGEX.Name = "rdSortByCountTGEX"
        Me.rdSortByCountTGEX.Size = New System.Drawing.Size(195, 17)
        Me.rdSortByCountTGEX.TabIndex = 39
        Me.rdSortByCountTGEX.Text = "Sort by number of matches with T>6"
        Me.rdSortByCountTGEX.UseVisualStyleBackColor = True
        '
        'chkIncludeSortkey
        '
        Me.chkIncludeSortkey.AutoSize = True
        Me.chkIncludeSortkey.BackColor = System.Drawing.SystemColors.Control
        Me.chkIncludeSortkey.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIncludeSortkey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeSortkey.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncludeSortkey.Location = New System.Drawing.Point(15, 114)
        Me.chkIncludeSortkey.Name = "chkIncludeSortkey"
        Me.chkIncludeSortkey.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIncludeSortkey.Size = New System.Drawing.Size(98, 17)
        Me.chkIncludeSortkey.TabIndex = 37
        Me.chkIncludeSortkey.Text = "Include sortkey"
        Me.chkIncludeSortkey.UseVisualStyleBackColor = False
        '
        'chkSortByTTest
        '
        Me.chkSortByTTest.AutoSize = True
        Me.chkSortByTTest.BackColor = System.Drawing.SystemColors.Control
        Me.chkSortByTTest.Checked = True
        Me.chkSortByTTest.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSortByTTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSortByTTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSortByTTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSortByTTest.Location = New System.Drawing.Point(48, 65)
        Me.chkSortByTTest.Name = "chkSortByTTest"
        Me.chkSortByTTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSortByTTest.Size = New System.Drawing.Size(244, 17)
        Me.chkSortByTTest.TabIndex = 36
        Me.chkSortByTTest.Text = "Sort by T-Test values  (otherwise by corrCoeff)"
        Me.chkSortByTTest.UseVisualStyleBackColor = False
        '
        'lblSortByN
        '
        Me.lblSortByN.BackColor = System.Drawing.SystemColors.Window
        Me.lblSortByN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSortByN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSortByN.Location = New System.Drawing.Point(369, 39)
        Me.lblSortByN.Name = "lblSortByN"
        Me.lblSortByN.Size = New System.Drawing.Size(34, 23)
        Me.lblSortByN.TabIndex = 35
        Me.lblSortByN.Text = "3"
        Me.lblSortByN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rdSortByNBestMatchings
        '
        Me.rdSortByNBestMatchings.AutoSize = True
        Me.rdSortByNBestMatchings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdSortByNBestMatchings.Location = New System.Drawing.Point(15, 42)
        Me.rdSortByNBestMatchings.Name = "rdSortByNBestMatchings"
        Me.rdSortByNBestMatchings.Size = New System.Drawing.Size(353, 17)
        Me.rdSortByNBestMatchings.TabIndex = 9
        Me.rdSortByNBestMatchings.Text = "Sort matrix by mean of N best matchings to other members, where N =" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rdSortByNBestMatchings.UseVisualStyleBackColor = True
        '
        'rdSortByCurrentOrder
        '
        Me.rdSortByCurrentOrder.AutoSize = True
        Me.rdSortByCurrentOrder.Checked = True
        Me.rdSortByCurrentOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdSortByCurrentOrder.Location = New System.Drawing.Point(15, 19)
        Me.rdSortByCurrentOrder.Name = "rdSortByCurrentOrder"
        Me.rdSortByCurrentOrder.Size = New System.Drawing.Size(242, 17)
        Me.rdSortByCurrentOrder.TabIndex = 8
        Me.rdSortByCurrentOrder.TabStop = True
        Me.rdSortByCurrentOrder.Text = "Sort matrix by the collections current sort order" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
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
        'chkRestOfCollection
        '
        Me.chkRestOfCollection.AutoSize = True
        Me.chkRestOfCollection.BackColor = System.Drawing.SystemColors.Control
        Me.chkRestOfCollection.Checked = True
        Me.chkRestOfCollection.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRestOfCollection.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRestOfCollection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRestOfCollection.Location = New System.Drawing.Point(15, 289)
        Me.chkRestOfCollection.Name = "chkRestOfCollection"
        Me.chkRestOfCollection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRestOfCollection.Size = New System.Drawing.Size(203, 17)
        Me.chkRestOfCollection.TabIndex = 38
        Me.chkRestOfCollection.Text = "Show also towards Rest-Of-Collection"
        Me.chkRestOfCollection.UseVisualStyleBackColor = False
        '
        'chkUseChocolateColor
        '
        Me.chkUseChocolateColor.AutoSize = True
        Me.chkUseChocolateColor.BackColor = System.Drawing.SystemColors.Control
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkShowOffset)
        Me.GroupBox1.Controls.Add(Me.chkShowCorr)
        Me.GroupBox1.Controls.Add(Me.chkShowTTest)
        Me.GroupBox1.Controls.Add(Me.chkShowOverlap)
        Me.GroupBox1.Controls.Add(Me.chkShowBNDiff)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 322)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(351, 60)
        Me.GroupBox1.TabIndex = 40
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Values to print..."
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkPrintMatrixCells)
        Me.GroupBox3.Controls.Add(Me.txtChkPrintTT)
        Me.GroupBox3.Controls.Add(Me.lblChkPrint2)
        Me.GroupBox3.Controls.Add(Me.txtChkPrintCC)
        Me.GroupBox3.Controls.Add(Me.lblChkPrint1)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 398)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(351, 70)
        Me.GroupBox3.TabIndex = 42
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Export of matrix cell data"
        '
        'chkPrintMatrixCells
        '
        Me.chkPrintMatrixCells.AutoSize = True
        Me.chkPrintMatrixCells.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrintMatrixCells.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrintMatrixCells.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrintMatrixCells.Location = New System.Drawing.Point(6, 19)
        Me.chkPrintMatrixCells.Name = "chkPrintMatrixCells"
        Me.chkPrintMatrixCells.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrintMatrixCells.Size = New System.Drawing.Size(212, 17)
        Me.chkPrintMatrixCells.TabIndex = 44
        Me.chkPrintMatrixCells.Text = "Print separate table with matrix cell data"
        Me.chkPrintMatrixCells.UseVisualStyleBackColor = False
        '
        'txtChkPrintTT
        '
        Me.txtChkPrintTT.Location = New System.Drawing.Point(259, 36)
        Me.txtChkPrintTT.Name = "txtChkPrintTT"
        Me.txtChkPrintTT.Size = New System.Drawing.Size(45, 20)
        Me.txtChkPrintTT.TabIndex = 43
        Me.txtChkPrintTT.Text = "7"
        Me.txtChkPrintTT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblChkPrint2
        '
        Me.lblChkPrint2.AutoSize = True
        Me.lblChkPrint2.Location = New System.Drawing.Point(183, 39)
        Me.lblChkPrint2.Name = "lblChkPrint2"
        Me.lblChkPrint2.Size = New System.Drawing.Size(71, 13)
        Me.lblChkPrint2.TabIndex = 42
        Me.lblChkPrint2.Text = "and TTest >="
        '
        'txtChkPrintCC
        '
        Me.txtChkPrintCC.Location = New System.Drawing.Point(132, 36)
        Me.txtChkPrintCC.Name = "txtChkPrintCC"
        Me.txtChkPrintCC.Size = New System.Drawing.Size(45, 20)
        Me.txtChkPrintCC.TabIndex = 39
        Me.txtChkPrintCC.Text = "0.5"
        Me.txtChkPrintCC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblChkPrint1
        '
        Me.lblChkPrint1.AutoSize = True
        Me.lblChkPrint1.Location = New System.Drawing.Point(3, 39)
        Me.lblChkPrint1.Name = "lblChkPrint1"
        Me.lblChkPrint1.Size = New System.Drawing.Size(125, 13)
        Me.lblChkPrint1.TabIndex = 38
        Me.lblChkPrint1.Text = "Include only when CC >="
        '
        'frmCCSpec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(466, 519)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkUseChocolateColor)
        Me.Controls.Add(Me.chkRestOfCollection)
        Me.Controls.Add(Me.txtMinOverlap)
        Me.Controls.Add(Me.lblMinOverlap)
        Me.Controls.Add(Me.grpSort)
        Me.Controls.Add(Me.chkFramedMatrix)
        Me.Controls.Add(Me.rdShowCC_of_BestOffset)
        Me.Controls.Add(Me.rdShowCC_of_CurrentOffset)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCCSpec"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Options for printing matrix of cross correlation data between collection member" & _
            "s"
        Me.grpSort.ResumeLayout(False)
        Me.grpSort.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdShowCC_of_CurrentOffset As System.Windows.Forms.RadioButton
    Friend WithEvents rdShowCC_of_BestOffset As System.Windows.Forms.RadioButton
    Public WithEvents chkFramedMatrix As System.Windows.Forms.CheckBox
    Friend WithEvents grpSort As System.Windows.Forms.GroupBox
    Friend WithEvents rdSortByCurrentOrder As System.Windows.Forms.RadioButton
    Friend WithEvents rdSortByNBestMatchings As System.Windows.Forms.RadioButton
    Public WithEvents chkSortByTTest As System.Windows.Forms.CheckBox
    Friend WithEvents lblSortByN As System.Windows.Forms.Label
    Public WithEvents cmdUp As System.Windows.Forms.Button
    Public WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents lblMinOverlap As System.Windows.Forms.Label
    Friend WithEvents txtMinOverlap As System.Windows.Forms.TextBox
    Public WithEvents chkRestOfCollection As System.Windows.Forms.CheckBox
    Public WithEvents chkUseChocolateColor As System.Windows.Forms.CheckBox
    Public WithEvents chkIncludeSortkey As System.Windows.Forms.CheckBox
    Friend WithEvents rdSortByCountTGEX As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents chkPrintMatrixCells As System.Windows.Forms.CheckBox
    Friend WithEvents txtChkPrintTT As System.Windows.Forms.TextBox
    Friend WithEvents lblChkPrint2 As System.Windows.Forms.Label
    Friend WithEvents txtChkPrintCC As System.Windows.Forms.TextBox
    Friend WithEvents lblChkPrint1 As System.Windows.Forms.Label
#End Region 
End Class
