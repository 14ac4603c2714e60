<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColumnExtractor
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
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSourceData = New System.Windows.Forms.TextBox
        Me.GroupBoxB = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.lblFirstDataRowNumber = New System.Windows.Forms.Label
        Me.txtFirstDataRowNumber = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.rdEndYearAtFirstRow = New System.Windows.Forms.RadioButton
        Me.rdEndYearAtLastRow = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtScaleFactor = New System.Windows.Forms.TextBox
        Me.lblColumnNumber = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.cmdCheckNow = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtCellValue = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTestRowNumber = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtEndYear = New System.Windows.Forms.TextBox
        Me.lblDated = New System.Windows.Forms.Label
        Me.txtValueRange = New System.Windows.Forms.TextBox
        Me.lblValueRange = New System.Windows.Forms.Label
        Me.cmdConvertAndSave = New System.Windows.Forms.Button
        Me.cmdReadInputColumn = New System.Windows.Forms.Button
        Me.txtValueToAdd = New System.Windows.Forms.TextBox
        Me.lblValueToAdd = New System.Windows.Forms.Label
        Me.txtColumnNumber = New System.Windows.Forms.TextBox
        Me.GroupBoxA = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtRowColInfo = New System.Windows.Forms.TextBox
        Me.cmdFindColumnsAndRows = New System.Windows.Forms.Button
        Me.cmdPasteFromClipBoard = New System.Windows.Forms.Button
        Me.cmdPasteFromFile = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.rdSeparatorComma = New System.Windows.Forms.RadioButton
        Me.rdSeparatorSpace = New System.Windows.Forms.RadioButton
        Me.rdSeparatorTab = New System.Windows.Forms.RadioButton
        Me.GroupBoxB.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBoxA.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Paste your data lines into this textbox:"
        '
        'txtSourceData
        '
        Me.txtSourceData.AcceptsReturn = True
        Me.txtSourceData.AcceptsTab = True
        Me.txtSourceData.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSourceData.Location = New System.Drawing.Point(19, 28)
        Me.txtSourceData.MaxLength = 0
        Me.txtSourceData.Multiline = True
        Me.txtSourceData.Name = "txtSourceData"
        Me.txtSourceData.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSourceData.Size = New System.Drawing.Size(299, 305)
        Me.txtSourceData.TabIndex = 19
        Me.txtSourceData.WordWrap = False
        '
        'GroupBoxB
        '
        Me.GroupBoxB.Controls.Add(Me.Label18)
        Me.GroupBoxB.Controls.Add(Me.lblFirstDataRowNumber)
        Me.GroupBoxB.Controls.Add(Me.txtFirstDataRowNumber)
        Me.GroupBoxB.Controls.Add(Me.Label16)
        Me.GroupBoxB.Controls.Add(Me.Label15)
        Me.GroupBoxB.Controls.Add(Me.Label2)
        Me.GroupBoxB.Controls.Add(Me.Label13)
        Me.GroupBoxB.Controls.Add(Me.Label11)
        Me.GroupBoxB.Controls.Add(Me.Label9)
        Me.GroupBoxB.Controls.Add(Me.GroupBox3)
        Me.GroupBoxB.Controls.Add(Me.Label6)
        Me.GroupBoxB.Controls.Add(Me.Label5)
        Me.GroupBoxB.Controls.Add(Me.txtScaleFactor)
        Me.GroupBoxB.Controls.Add(Me.lblColumnNumber)
        Me.GroupBoxB.Controls.Add(Me.GroupBox2)
        Me.GroupBoxB.Controls.Add(Me.cmdCancel)
        Me.GroupBoxB.Controls.Add(Me.txtEndYear)
        Me.GroupBoxB.Controls.Add(Me.lblDated)
        Me.GroupBoxB.Controls.Add(Me.txtValueRange)
        Me.GroupBoxB.Controls.Add(Me.lblValueRange)
        Me.GroupBoxB.Controls.Add(Me.cmdConvertAndSave)
        Me.GroupBoxB.Controls.Add(Me.cmdReadInputColumn)
        Me.GroupBoxB.Controls.Add(Me.txtValueToAdd)
        Me.GroupBoxB.Controls.Add(Me.lblValueToAdd)
        Me.GroupBoxB.Controls.Add(Me.txtColumnNumber)
        Me.GroupBoxB.Location = New System.Drawing.Point(332, 28)
        Me.GroupBoxB.Name = "GroupBoxB"
        Me.GroupBoxB.Size = New System.Drawing.Size(331, 533)
        Me.GroupBoxB.TabIndex = 58
        Me.GroupBoxB.TabStop = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(307, 36)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(25, 25)
        Me.Label18.TabIndex = 82
        Me.Label18.Text = "5"
        '
        'lblFirstDataRowNumber
        '
        Me.lblFirstDataRowNumber.AutoSize = True
        Me.lblFirstDataRowNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstDataRowNumber.Location = New System.Drawing.Point(2, 19)
        Me.lblFirstDataRowNumber.Name = "lblFirstDataRowNumber"
        Me.lblFirstDataRowNumber.Size = New System.Drawing.Size(249, 13)
        Me.lblFirstDataRowNumber.TabIndex = 81
        Me.lblFirstDataRowNumber.Text = "Specify number of first data row to extract:"
        '
        'txtFirstDataRowNumber
        '
        Me.txtFirstDataRowNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirstDataRowNumber.Location = New System.Drawing.Point(258, 16)
        Me.txtFirstDataRowNumber.Name = "txtFirstDataRowNumber"
        Me.txtFirstDataRowNumber.Size = New System.Drawing.Size(45, 20)
        Me.txtFirstDataRowNumber.TabIndex = 80
        Me.txtFirstDataRowNumber.Text = "1"
        Me.txtFirstDataRowNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(57, 493)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(38, 25)
        Me.Label16.TabIndex = 79
        Me.Label16.Text = "12"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(184, 441)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(38, 25)
        Me.Label15.TabIndex = 78
        Me.Label15.Text = "11"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(190, 285)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 25)
        Me.Label2.TabIndex = 77
        Me.Label2.Text = "9"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(269, 255)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(25, 25)
        Me.Label13.TabIndex = 76
        Me.Label13.Text = "8"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(233, 173)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(25, 25)
        Me.Label11.TabIndex = 75
        Me.Label11.Text = "7"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(306, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(25, 25)
        Me.Label9.TabIndex = 74
        Me.Label9.Text = "4"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.rdEndYearAtFirstRow)
        Me.GroupBox3.Controls.Add(Me.rdEndYearAtLastRow)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 356)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(226, 70)
        Me.GroupBox3.TabIndex = 73
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "EndYear data on bottom or on top row?"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(184, 20)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(38, 25)
        Me.Label14.TabIndex = 55
        Me.Label14.Text = "10"
        '
        'rdEndYearAtFirstRow
        '
        Me.rdEndYearAtFirstRow.AutoSize = True
        Me.rdEndYearAtFirstRow.Location = New System.Drawing.Point(9, 43)
        Me.rdEndYearAtFirstRow.Name = "rdEndYearAtFirstRow"
        Me.rdEndYearAtFirstRow.Size = New System.Drawing.Size(160, 17)
        Me.rdEndYearAtFirstRow.TabIndex = 1
        Me.rdEndYearAtFirstRow.Text = "Top row holds EndYear data"
        Me.rdEndYearAtFirstRow.UseVisualStyleBackColor = True
        '
        'rdEndYearAtLastRow
        '
        Me.rdEndYearAtLastRow.AutoSize = True
        Me.rdEndYearAtLastRow.Checked = True
        Me.rdEndYearAtLastRow.Location = New System.Drawing.Point(9, 20)
        Me.rdEndYearAtLastRow.Name = "rdEndYearAtLastRow"
        Me.rdEndYearAtLastRow.Size = New System.Drawing.Size(174, 17)
        Me.rdEndYearAtLastRow.TabIndex = 0
        Me.rdEndYearAtLastRow.TabStop = True
        Me.rdEndYearAtLastRow.Text = "Bottom row holds EndYear data"
        Me.rdEndYearAtLastRow.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 314)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(244, 26)
        Me.Label6.TabIndex = 72
        Me.Label6.Text = "A scale factor of 0.1 makes a value of 21.5 in your" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "imported data, writ" & _
            "ten as 2.15 into your .wid file"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 292)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 13)
        Me.Label5.TabIndex = 71
        Me.Label5.Text = "Scale factor:"
        '
        'txtScaleFactor
        '
        Me.txtScaleFactor.Location = New System.Drawing.Point(86, 289)
        Me.txtScaleFactor.Name = "txtScaleFactor"
        Me.txtScaleFactor.Size = New System.Drawing.Size(90, 20)
        Me.txtScaleFactor.TabIndex = 70
        Me.txtScaleFactor.Text = "1"
        Me.txtScaleFactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblColumnNumber
        '
        Me.lblColumnNumber.AutoSize = True
        Me.lblColumnNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumnNumber.Location = New System.Drawing.Point(70, 45)
        Me.lblColumnNumber.Name = "lblColumnNumber"
        Me.lblColumnNumber.Size = New System.Drawing.Size(181, 13)
        Me.lblColumnNumber.TabIndex = 69
        Me.lblColumnNumber.Text = "Specify column number to use:"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.cmdCheckNow)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtCellValue)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtTestRowNumber)
        Me.GroupBox2.Location = New System.Drawing.Point(25, 71)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(281, 84)
        Me.GroupBox2.TabIndex = 68
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Get test value from any cell:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(250, 51)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(25, 25)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "6"
        '
        'cmdCheckNow
        '
        Me.cmdCheckNow.AutoSize = True
        Me.cmdCheckNow.BackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdCheckNow.Location = New System.Drawing.Point(176, 15)
        Me.cmdCheckNow.Name = "cmdCheckNow"
        Me.cmdCheckNow.Size = New System.Drawing.Size(77, 30)
        Me.cmdCheckNow.TabIndex = 23
        Me.cmdCheckNow.Text = "Get cell data"
        Me.cmdCheckNow.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Cell data found:"
        '
        'txtCellValue
        '
        Me.txtCellValue.BackColor = System.Drawing.SystemColors.Info
        Me.txtCellValue.Location = New System.Drawing.Point(106, 51)
        Me.txtCellValue.Name = "txtCellValue"
        Me.txtCellValue.ReadOnly = True
        Me.txtCellValue.Size = New System.Drawing.Size(120, 20)
        Me.txtCellValue.TabIndex = 21
        Me.txtCellValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "RowNumber:"
        '
        'txtTestRowNumber
        '
        Me.txtTestRowNumber.Location = New System.Drawing.Point(77, 18)
        Me.txtTestRowNumber.Name = "txtTestRowNumber"
        Me.txtTestRowNumber.Size = New System.Drawing.Size(90, 20)
        Me.txtTestRowNumber.TabIndex = 7
        Me.txtTestRowNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(230, 493)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(57, 25)
        Me.cmdCancel.TabIndex = 67
        Me.cmdCancel.Text = "Close"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtEndYear
        '
        Me.txtEndYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEndYear.Location = New System.Drawing.Point(107, 442)
        Me.txtEndYear.Name = "txtEndYear"
        Me.txtEndYear.Size = New System.Drawing.Size(62, 22)
        Me.txtEndYear.TabIndex = 66
        Me.txtEndYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDated
        '
        Me.lblDated.AutoSize = True
        Me.lblDated.Location = New System.Drawing.Point(12, 447)
        Me.lblDated.Name = "lblDated"
        Me.lblDated.Size = New System.Drawing.Size(87, 13)
        Me.lblDated.TabIndex = 65
        Me.lblDated.Text = "EndYear (dated):"
        '
        'txtValueRange
        '
        Me.txtValueRange.BackColor = System.Drawing.SystemColors.Info
        Me.txtValueRange.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValueRange.Location = New System.Drawing.Point(101, 218)
        Me.txtValueRange.Name = "txtValueRange"
        Me.txtValueRange.ReadOnly = True
        Me.txtValueRange.Size = New System.Drawing.Size(152, 22)
        Me.txtValueRange.TabIndex = 64
        Me.txtValueRange.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblValueRange
        '
        Me.lblValueRange.AutoSize = True
        Me.lblValueRange.Location = New System.Drawing.Point(22, 223)
        Me.lblValueRange.Name = "lblValueRange"
        Me.lblValueRange.Size = New System.Drawing.Size(67, 13)
        Me.lblValueRange.TabIndex = 63
        Me.lblValueRange.Text = "Value range:"
        '
        'cmdConvertAndSave
        '
        Me.cmdConvertAndSave.Location = New System.Drawing.Point(101, 493)
        Me.cmdConvertAndSave.Name = "cmdConvertAndSave"
        Me.cmdConvertAndSave.Size = New System.Drawing.Size(112, 25)
        Me.cmdConvertAndSave.TabIndex = 62
        Me.cmdConvertAndSave.Text = "Convert and Save"
        Me.cmdConvertAndSave.UseVisualStyleBackColor = True
        '
        'cmdReadInputColumn
        '
        Me.cmdReadInputColumn.Location = New System.Drawing.Point(76, 170)
        Me.cmdReadInputColumn.Name = "cmdReadInputColumn"
        Me.cmdReadInputColumn.Size = New System.Drawing.Size(146, 32)
        Me.cmdReadInputColumn.TabIndex = 61
        Me.cmdReadInputColumn.Text = "Read Input Column"
        Me.cmdReadInputColumn.UseVisualStyleBackColor = True
        '
        'txtValueToAdd
        '
        Me.txtValueToAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValueToAdd.Location = New System.Drawing.Point(195, 255)
        Me.txtValueToAdd.Name = "txtValueToAdd"
        Me.txtValueToAdd.Size = New System.Drawing.Size(62, 22)
        Me.txtValueToAdd.TabIndex = 60
        Me.txtValueToAdd.Text = "0"
        Me.txtValueToAdd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblValueToAdd
        '
        Me.lblValueToAdd.AutoSize = True
        Me.lblValueToAdd.Location = New System.Drawing.Point(12, 260)
        Me.lblValueToAdd.Name = "lblValueToAdd"
        Me.lblValueToAdd.Size = New System.Drawing.Size(175, 13)
        Me.lblValueToAdd.TabIndex = 59
        Me.lblValueToAdd.Text = "Value to add to each column value:"
        '
        'txtColumnNumber
        '
        Me.txtColumnNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColumnNumber.Location = New System.Drawing.Point(258, 42)
        Me.txtColumnNumber.Name = "txtColumnNumber"
        Me.txtColumnNumber.Size = New System.Drawing.Size(45, 20)
        Me.txtColumnNumber.TabIndex = 58
        Me.txtColumnNumber.Text = "1"
        Me.txtColumnNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBoxA
        '
        Me.GroupBoxA.Controls.Add(Me.Label7)
        Me.GroupBoxA.Controls.Add(Me.Label12)
        Me.GroupBoxA.Controls.Add(Me.txtRowColInfo)
        Me.GroupBoxA.Controls.Add(Me.cmdFindColumnsAndRows)
        Me.GroupBoxA.Controls.Add(Me.cmdPasteFromClipBoard)
        Me.GroupBoxA.Controls.Add(Me.cmdPasteFromFile)
        Me.GroupBoxA.Controls.Add(Me.GroupBox1)
        Me.GroupBoxA.Location = New System.Drawing.Point(12, 342)
        Me.GroupBoxA.Name = "GroupBoxA"
        Me.GroupBoxA.Size = New System.Drawing.Size(306, 216)
        Me.GroupBoxA.TabIndex = 59
        Me.GroupBoxA.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(258, 110)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 25)
        Me.Label7.TabIndex = 58
        Me.Label7.Text = "3"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(136, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(25, 25)
        Me.Label12.TabIndex = 57
        Me.Label12.Text = "1"
        '
        'txtRowColInfo
        '
        Me.txtRowColInfo.BackColor = System.Drawing.SystemColors.Info
        Me.txtRowColInfo.Location = New System.Drawing.Point(6, 154)
        Me.txtRowColInfo.Multiline = True
        Me.txtRowColInfo.Name = "txtRowColInfo"
        Me.txtRowColInfo.ReadOnly = True
        Me.txtRowColInfo.Size = New System.Drawing.Size(281, 36)
        Me.txtRowColInfo.TabIndex = 56
        Me.txtRowColInfo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdFindColumnsAndRows
        '
        Me.cmdFindColumnsAndRows.Location = New System.Drawing.Point(54, 108)
        Me.cmdFindColumnsAndRows.Name = "cmdFindColumnsAndRows"
        Me.cmdFindColumnsAndRows.Size = New System.Drawing.Size(197, 30)
        Me.cmdFindColumnsAndRows.TabIndex = 55
        Me.cmdFindColumnsAndRows.Text = "Find columns and rows in textbox data"
        Me.cmdFindColumnsAndRows.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFindColumnsAndRows.UseVisualStyleBackColor = True
        '
        'cmdPasteFromClipBoard
        '
        Me.cmdPasteFromClipBoard.Location = New System.Drawing.Point(6, 16)
        Me.cmdPasteFromClipBoard.Name = "cmdPasteFromClipBoard"
        Me.cmdPasteFromClipBoard.Size = New System.Drawing.Size(117, 30)
        Me.cmdPasteFromClipBoard.TabIndex = 54
        Me.cmdPasteFromClipBoard.Text = "Paste from Clipboard"
        Me.cmdPasteFromClipBoard.UseVisualStyleBackColor = True
        '
        'cmdPasteFromFile
        '
        Me.cmdPasteFromFile.Location = New System.Drawing.Point(170, 16)
        Me.cmdPasteFromFile.Name = "cmdPasteFromFile"
        Me.cmdPasteFromFile.Size = New System.Drawing.Size(117, 30)
        Me.cmdPasteFromFile.TabIndex = 53
        Me.cmdPasteFromFile.Text = "Paste from a text file"
        Me.cmdPasteFromFile.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.rdSeparatorComma)
        Me.GroupBox1.Controls.Add(Me.rdSeparatorSpace)
        Me.GroupBox1.Controls.Add(Me.rdSeparatorTab)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 50)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(281, 48)
        Me.GroupBox1.TabIndex = 52
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Column separator"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(251, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 25)
        Me.Label8.TabIndex = 51
        Me.Label8.Text = "2"
        '
        'rdSeparatorComma
        '
        Me.rdSeparatorComma.AutoSize = True
        Me.rdSeparatorComma.Location = New System.Drawing.Point(164, 20)
        Me.rdSeparatorComma.Name = "rdSeparatorComma"
        Me.rdSeparatorComma.Size = New System.Drawing.Size(72, 17)
        Me.rdSeparatorComma.TabIndex = 2
        Me.rdSeparatorComma.Text = "Comma (,)"
        Me.rdSeparatorComma.UseVisualStyleBackColor = True
        '
        'rdSeparatorSpace
        '
        Me.rdSeparatorSpace.AutoSize = True
        Me.rdSeparatorSpace.Checked = True
        Me.rdSeparatorSpace.Location = New System.Drawing.Point(81, 20)
        Me.rdSeparatorSpace.Name = "rdSeparatorSpace"
        Me.rdSeparatorSpace.Size = New System.Drawing.Size(56, 17)
        Me.rdSeparatorSpace.TabIndex = 1
        Me.rdSeparatorSpace.TabStop = True
        Me.rdSeparatorSpace.Text = "Space"
        Me.rdSeparatorSpace.UseVisualStyleBackColor = True
        '
        'rdSeparatorTab
        '
        Me.rdSeparatorTab.AutoSize = True
        Me.rdSeparatorTab.Location = New System.Drawing.Point(9, 20)
        Me.rdSeparatorTab.Name = "rdSeparatorTab"
        Me.rdSeparatorTab.Size = New System.Drawing.Size(44, 17)
        Me.rdSeparatorTab.TabIndex = 0
        Me.rdSeparatorTab.Text = "Tab"
        Me.rdSeparatorTab.UseVisualStyleBackColor = True
        '
        'frmColumnExtractor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(678, 573)
        Me.Controls.Add(Me.GroupBoxA)
        Me.Controls.Add(Me.GroupBoxB)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSourceData)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColumnExtractor"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Column extractor (outputs to .wid file)"
        Me.GroupBoxB.ResumeLayout(False)
        Me.GroupBoxB.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBoxA.ResumeLayout(False)
        Me.GroupBoxA.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSourceData As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxB As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents rdEndYearAtFirstRow As System.Windows.Forms.RadioButton
    Friend WithEvents rdEndYearAtLastRow As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtScaleFactor As System.Windows.Forms.TextBox
    Friend WithEvents lblColumnNumber As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdCheckNow As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCellValue As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTestRowNumber As System.Windows.Forms.TextBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtEndYear As System.Windows.Forms.TextBox
    Friend WithEvents lblDated As System.Windows.Forms.Label
    Friend WithEvents txtValueRange As System.Windows.Forms.TextBox
    Friend WithEvents lblValueRange As System.Windows.Forms.Label
    Friend WithEvents cmdConvertAndSave As System.Windows.Forms.Button
    Friend WithEvents cmdReadInputColumn As System.Windows.Forms.Button
    Friend WithEvents txtValueToAdd As System.Windows.Forms.TextBox
    Friend WithEvents lblValueToAdd As System.Windows.Forms.Label
    Friend WithEvents txtColumnNumber As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxA As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtRowColInfo As System.Windows.Forms.TextBox
    Friend WithEvents cmdFindColumnsAndRows As System.Windows.Forms.Button
    Friend WithEvents cmdPasteFromClipBoard As System.Windows.Forms.Button
    Friend WithEvents cmdPasteFromFile As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents rdSeparatorComma As System.Windows.Forms.RadioButton
    Friend WithEvents rdSeparatorSpace As System.Windows.Forms.RadioButton
    Friend WithEvents rdSeparatorTab As System.Windows.Forms.RadioButton
    Friend WithEvents lblFirstDataRowNumber As System.Windows.Forms.Label
    Friend WithEvents txtFirstDataRowNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
End Class
