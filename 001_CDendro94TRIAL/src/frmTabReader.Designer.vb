<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTabReader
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
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdRead = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtDelimiter = New System.Windows.Forms.TextBox
        Me.rdOtherDelimeter = New System.Windows.Forms.RadioButton
        Me.rdTabDelimeter = New System.Windows.Forms.RadioButton
        Me.chkId_InTopRow = New System.Windows.Forms.CheckBox
        Me.chkEndYearInCol0 = New System.Windows.Forms.CheckBox
        Me.txtSourceData = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdPasteFromClipBoard = New System.Windows.Forms.Button
        Me.cmdAnalyzeData = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdCopyColTo_hd = New System.Windows.Forms.Button
        Me.cmdCopyColumn = New System.Windows.Forms.Button
        Me.cmdCheckNow = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtColumnIndex = New System.Windows.Forms.TextBox
        Me.txtRowIndex = New System.Windows.Forms.TextBox
        Me.cmdConvertAllToHdFile = New System.Windows.Forms.Button
        Me.txtInfo = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtScaleFactor = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.chkKeepIdentityOrder = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(419, 451)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(100, 33)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdRead
        '
        Me.cmdRead.Location = New System.Drawing.Point(26, 184)
        Me.cmdRead.Name = "cmdRead"
        Me.cmdRead.Size = New System.Drawing.Size(204, 33)
        Me.cmdRead.TabIndex = 1
        Me.cmdRead.Text = "Paste from a text file"
        Me.cmdRead.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtDelimiter)
        Me.GroupBox1.Controls.Add(Me.rdOtherDelimeter)
        Me.GroupBox1.Controls.Add(Me.rdTabDelimeter)
        Me.GroupBox1.Location = New System.Drawing.Point(26, 236)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(182, 75)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Field delimiter character:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(151, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 25)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "2"
        '
        'txtDelimiter
        '
        Me.txtDelimiter.Enabled = False
        Me.txtDelimiter.Location = New System.Drawing.Point(119, 40)
        Me.txtDelimiter.Name = "txtDelimiter"
        Me.txtDelimiter.Size = New System.Drawing.Size(57, 20)
        Me.txtDelimiter.TabIndex = 14
        Me.txtDelimiter.Text = "<space>"
        Me.txtDelimiter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rdOtherDelimeter
        '
        Me.rdOtherDelimeter.AutoSize = True
        Me.rdOtherDelimeter.Location = New System.Drawing.Point(9, 41)
        Me.rdOtherDelimeter.Name = "rdOtherDelimeter"
        Me.rdOtherDelimeter.Size = New System.Drawing.Size(107, 17)
        Me.rdOtherDelimeter.TabIndex = 13
        Me.rdOtherDelimeter.Text = "Use this delimiter:"
        Me.rdOtherDelimeter.UseVisualStyleBackColor = True
        '
        'rdTabDelimeter
        '
        Me.rdTabDelimeter.AutoSize = True
        Me.rdTabDelimeter.Checked = True
        Me.rdTabDelimeter.Location = New System.Drawing.Point(9, 18)
        Me.rdTabDelimeter.Name = "rdTabDelimeter"
        Me.rdTabDelimeter.Size = New System.Drawing.Size(92, 17)
        Me.rdTabDelimeter.TabIndex = 12
        Me.rdTabDelimeter.TabStop = True
        Me.rdTabDelimeter.Text = "Tab character"
        Me.rdTabDelimeter.UseVisualStyleBackColor = True
        '
        'chkId_InTopRow
        '
        Me.chkId_InTopRow.AutoSize = True
        Me.chkId_InTopRow.Checked = True
        Me.chkId_InTopRow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkId_InTopRow.Location = New System.Drawing.Point(30, 321)
        Me.chkId_InTopRow.Name = "chkId_InTopRow"
        Me.chkId_InTopRow.Size = New System.Drawing.Size(175, 17)
        Me.chkId_InTopRow.TabIndex = 13
        Me.chkId_InTopRow.Text = "Find sample identities in top row"
        Me.ToolTip1.SetToolTip(Me.chkId_InTopRow, "First row of data contains sample identities")
        Me.chkId_InTopRow.UseVisualStyleBackColor = True
        '
        'chkEndYearInCol0
        '
        Me.chkEndYearInCol0.AutoSize = True
        Me.chkEndYearInCol0.Checked = True
        Me.chkEndYearInCol0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEndYearInCol0.Location = New System.Drawing.Point(30, 373)
        Me.chkEndYearInCol0.Name = "chkEndYearInCol0"
        Me.chkEndYearInCol0.Size = New System.Drawing.Size(180, 17)
        Me.chkEndYearInCol0.TabIndex = 14
        Me.chkEndYearInCol0.Text = "Find End-Year in leftmost column"
        Me.chkEndYearInCol0.UseVisualStyleBackColor = True
        '
        'txtSourceData
        '
        Me.txtSourceData.AcceptsReturn = True
        Me.txtSourceData.AcceptsTab = True
        Me.txtSourceData.Location = New System.Drawing.Point(26, 28)
        Me.txtSourceData.Multiline = True
        Me.txtSourceData.Name = "txtSourceData"
        Me.txtSourceData.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSourceData.Size = New System.Drawing.Size(204, 97)
        Me.txtSourceData.TabIndex = 15
        Me.txtSourceData.WordWrap = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(26, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(159, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Paste your data into the textbox:"
        '
        'cmdPasteFromClipBoard
        '
        Me.cmdPasteFromClipBoard.Location = New System.Drawing.Point(26, 126)
        Me.cmdPasteFromClipBoard.Name = "cmdPasteFromClipBoard"
        Me.cmdPasteFromClipBoard.Size = New System.Drawing.Size(204, 52)
        Me.cmdPasteFromClipBoard.TabIndex = 17
        Me.cmdPasteFromClipBoard.Text = "Clear textbox" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and paste into it " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from Clipb" & _
            "oard now!"
        Me.cmdPasteFromClipBoard.UseVisualStyleBackColor = True
        '
        'cmdAnalyzeData
        '
        Me.cmdAnalyzeData.Location = New System.Drawing.Point(261, 28)
        Me.cmdAnalyzeData.Name = "cmdAnalyzeData"
        Me.cmdAnalyzeData.Size = New System.Drawing.Size(258, 49)
        Me.cmdAnalyzeData.TabIndex = 18
        Me.cmdAnalyzeData.Text = "Analyze data from" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "textbox now!"
        Me.cmdAnalyzeData.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdCopyColTo_hd)
        Me.GroupBox2.Controls.Add(Me.cmdCopyColumn)
        Me.GroupBox2.Controls.Add(Me.cmdCheckNow)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtValue)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtColumnIndex)
        Me.GroupBox2.Controls.Add(Me.txtRowIndex)
        Me.GroupBox2.Location = New System.Drawing.Point(261, 88)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(258, 166)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Test frame"
        '
        'cmdCopyColTo_hd
        '
        Me.cmdCopyColTo_hd.Location = New System.Drawing.Point(162, 107)
        Me.cmdCopyColTo_hd.Name = "cmdCopyColTo_hd"
        Me.cmdCopyColTo_hd.Size = New System.Drawing.Size(84, 53)
        Me.cmdCopyColTo_hd.TabIndex = 25
        Me.cmdCopyColTo_hd.Text = "Copy column as .fh-data to cli" & _
            "pboard"
        Me.cmdCopyColTo_hd.UseVisualStyleBackColor = True
        '
        'cmdCopyColumn
        '
        Me.cmdCopyColumn.Location = New System.Drawing.Point(74, 107)
        Me.cmdCopyColumn.Name = "cmdCopyColumn"
        Me.cmdCopyColumn.Size = New System.Drawing.Size(84, 53)
        Me.cmdCopyColumn.TabIndex = 24
        Me.cmdCopyColumn.Text = "Copy column to clipboard"
        Me.cmdCopyColumn.UseVisualStyleBackColor = True
        '
        'cmdCheckNow
        '
        Me.cmdCheckNow.Location = New System.Drawing.Point(10, 107)
        Me.cmdCheckNow.Name = "cmdCheckNow"
        Me.cmdCheckNow.Size = New System.Drawing.Size(56, 53)
        Me.cmdCheckNow.TabIndex = 23
        Me.cmdCheckNow.Text = "Get cell data"
        Me.cmdCheckNow.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Cell data found:"
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(93, 74)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.ReadOnly = True
        Me.txtValue.Size = New System.Drawing.Size(120, 20)
        Me.txtValue.TabIndex = 21
        Me.txtValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "ColumnIndex:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "RowIndex:"
        '
        'txtColumnIndex
        '
        Me.txtColumnIndex.Location = New System.Drawing.Point(92, 42)
        Me.txtColumnIndex.Name = "txtColumnIndex"
        Me.txtColumnIndex.Size = New System.Drawing.Size(90, 20)
        Me.txtColumnIndex.TabIndex = 8
        Me.txtColumnIndex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRowIndex
        '
        Me.txtRowIndex.Location = New System.Drawing.Point(92, 17)
        Me.txtRowIndex.Name = "txtRowIndex"
        Me.txtRowIndex.Size = New System.Drawing.Size(90, 20)
        Me.txtRowIndex.TabIndex = 7
        Me.txtRowIndex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdConvertAllToHdFile
        '
        Me.cmdConvertAllToHdFile.Location = New System.Drawing.Point(261, 386)
        Me.cmdConvertAllToHdFile.Name = "cmdConvertAllToHdFile"
        Me.cmdConvertAllToHdFile.Size = New System.Drawing.Size(258, 49)
        Me.cmdConvertAllToHdFile.TabIndex = 20
        Me.cmdConvertAllToHdFile.Text = "Try convert data read," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "into a new .fh collection file"
        Me.cmdConvertAllToHdFile.UseVisualStyleBackColor = True
        '
        'txtInfo
        '
        Me.txtInfo.Location = New System.Drawing.Point(261, 260)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ReadOnly = True
        Me.txtInfo.Size = New System.Drawing.Size(258, 36)
        Me.txtInfo.TabIndex = 22
        Me.txtInfo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(273, 313)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Scale factor:"
        '
        'txtScaleFactor
        '
        Me.txtScaleFactor.Location = New System.Drawing.Point(347, 310)
        Me.txtScaleFactor.Name = "txtScaleFactor"
        Me.txtScaleFactor.Size = New System.Drawing.Size(90, 20)
        Me.txtScaleFactor.TabIndex = 23
        Me.txtScaleFactor.Text = "100"
        Me.txtScaleFactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(268, 338)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(239, 39)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "A scale factor of 100 makes a value of 2.15 mm" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in your imported data, to" & _
            " 215 units in the decadal " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "file."
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(-1, 365)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(25, 25)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "4"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(477, 37)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(25, 25)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "5"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(443, 306)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(25, 25)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "6"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(-1, 313)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 25)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "3"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(196, 133)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(25, 25)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "1"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(477, 395)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(25, 25)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "7"
        '
        'chkKeepIdentityOrder
        '
        Me.chkKeepIdentityOrder.AutoSize = True
        Me.chkKeepIdentityOrder.Location = New System.Drawing.Point(50, 341)
        Me.chkKeepIdentityOrder.Name = "chkKeepIdentityOrder"
        Me.chkKeepIdentityOrder.Size = New System.Drawing.Size(114, 17)
        Me.chkKeepIdentityOrder.TabIndex = 33
        Me.chkKeepIdentityOrder.Text = "Keep identity order"
        Me.ToolTip1.SetToolTip(Me.chkKeepIdentityOrder, "If the  identities on your top row is not already in sorted order, the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "current order may anyhow be mai" & _
                "ntained by CDendro by" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "inserting a two character ""sort-key"" in f" & _
                "ront of your current" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "identities.")
        Me.chkKeepIdentityOrder.UseVisualStyleBackColor = True
        '
        'frmTabReader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(531, 496)
        Me.Controls.Add(Me.chkKeepIdentityOrder)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtScaleFactor)
        Me.Controls.Add(Me.txtInfo)
        Me.Controls.Add(Me.cmdConvertAllToHdFile)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdAnalyzeData)
        Me.Controls.Add(Me.cmdPasteFromClipBoard)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSourceData)
        Me.Controls.Add(Me.chkEndYearInCol0)
        Me.Controls.Add(Me.chkId_InTopRow)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdRead)
        Me.Controls.Add(Me.cmdClose)
        Me.Name = "frmTabReader"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Convert tabular data into a .fh-Collection file"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdRead As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDelimiter As System.Windows.Forms.TextBox
    Friend WithEvents rdOtherDelimeter As System.Windows.Forms.RadioButton
    Friend WithEvents rdTabDelimeter As System.Windows.Forms.RadioButton
    Friend WithEvents chkId_InTopRow As System.Windows.Forms.CheckBox
    Friend WithEvents chkEndYearInCol0 As System.Windows.Forms.CheckBox
    Friend WithEvents txtSourceData As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdPasteFromClipBoard As System.Windows.Forms.Button
    Friend WithEvents cmdAnalyzeData As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCopyColumn As System.Windows.Forms.Button
    Friend WithEvents cmdCheckNow As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtColumnIndex As System.Windows.Forms.TextBox
    Friend WithEvents txtRowIndex As System.Windows.Forms.TextBox
    Friend WithEvents cmdConvertAllToHdFile As System.Windows.Forms.Button
    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtScaleFactor As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdCopyColTo_hd As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkKeepIdentityOrder As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
