<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLimitSearch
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
        Me.grpCalcSearchLimitsForDatedSample = New System.Windows.Forms.GroupBox()
        Me.btnSearchForYounger = New System.Windows.Forms.Button()
        Me.btnSearchAround = New System.Windows.Forms.Button()
        Me.btnSearchForOlder = New System.Windows.Forms.Button()
        Me.txtWithin = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpSetYears = New System.Windows.Forms.GroupBox()
        Me.txtEndYear = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFirstYear = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.grpCalcSearchLimitsForDatedSample.SuspendLayout()
        Me.grpSetYears.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCalcSearchLimitsForDatedSample
        '
        Me.grpCalcSearchLimitsForDatedSample.Controls.Add(Me.btnSearchForYounger)
        Me.grpCalcSearchLimitsForDatedSample.Controls.Add(Me.btnSearchAround)
        Me.grpCalcSearchLimitsForDatedSample.Controls.Add(Me.btnSearchForOlder)
        Me.grpCalcSearchLimitsForDatedSample.Controls.Add(Me.txtWithin)
        Me.grpCalcSearchLimitsForDatedSample.Controls.Add(Me.Label4)
        Me.grpCalcSearchLimitsForDatedSample.Controls.Add(Me.Label3)
        Me.grpCalcSearchLimitsForDatedSample.Location = New System.Drawing.Point(12, 12)
        Me.grpCalcSearchLimitsForDatedSample.Name = "grpCalcSearchLimitsForDatedSample"
        Me.grpCalcSearchLimitsForDatedSample.Size = New System.Drawing.Size(500, 119)
        Me.grpCalcSearchLimitsForDatedSample.TabIndex = 9
        Me.grpCalcSearchLimitsForDatedSample.TabStop = False
        Me.grpCalcSearchLimitsForDatedSample.Text = "Calculate start- and endyears for a limited search in relation to current dating"
        '
        'btnSearchForYounger
        '
        Me.btnSearchForYounger.Location = New System.Drawing.Point(335, 53)
        Me.btnSearchForYounger.Name = "btnSearchForYounger"
        Me.btnSearchForYounger.Size = New System.Drawing.Size(152, 49)
        Me.btnSearchForYounger.TabIndex = 14
        Me.btnSearchForYounger.Text = "Search for matches younger than current dating"
        Me.btnSearchForYounger.UseVisualStyleBackColor = True
        '
        'btnSearchAround
        '
        Me.btnSearchAround.Location = New System.Drawing.Point(172, 53)
        Me.btnSearchAround.Name = "btnSearchAround"
        Me.btnSearchAround.Size = New System.Drawing.Size(152, 49)
        Me.btnSearchAround.TabIndex = 13
        Me.btnSearchAround.Text = "Search for matches around current dating"
        Me.btnSearchAround.UseVisualStyleBackColor = True
        '
        'btnSearchForOlder
        '
        Me.btnSearchForOlder.Location = New System.Drawing.Point(12, 53)
        Me.btnSearchForOlder.Name = "btnSearchForOlder"
        Me.btnSearchForOlder.Size = New System.Drawing.Size(152, 49)
        Me.btnSearchForOlder.TabIndex = 12
        Me.btnSearchForOlder.Text = "Search for matches older than current dating"
        Me.btnSearchForOlder.UseVisualStyleBackColor = True
        '
        'txtWithin
        '
        Me.txtWithin.Location = New System.Drawing.Point(216, 22)
        Me.txtWithin.Name = "txtWithin"
        Me.txtWithin.Size = New System.Drawing.Size(41, 20)
        Me.txtWithin.TabIndex = 11
        Me.txtWithin.Text = "300"
        Me.txtWithin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(264, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "years from current dating."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(77, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Search only matches within"
        '
        'grpSetYears
        '
        Me.grpSetYears.Controls.Add(Me.txtEndYear)
        Me.grpSetYears.Controls.Add(Me.Label2)
        Me.grpSetYears.Controls.Add(Me.txtFirstYear)
        Me.grpSetYears.Controls.Add(Me.Label1)
        Me.grpSetYears.Controls.Add(Me.btnCancel)
        Me.grpSetYears.Controls.Add(Me.btnOk)
        Me.grpSetYears.Location = New System.Drawing.Point(12, 142)
        Me.grpSetYears.Name = "grpSetYears"
        Me.grpSetYears.Size = New System.Drawing.Size(500, 99)
        Me.grpSetYears.TabIndex = 10
        Me.grpSetYears.TabStop = False
        Me.grpSetYears.Text = "Set years to limit search:"
        '
        'txtEndYear
        '
        Me.txtEndYear.Location = New System.Drawing.Point(294, 24)
        Me.txtEndYear.Name = "txtEndYear"
        Me.txtEndYear.Size = New System.Drawing.Size(67, 20)
        Me.txtEndYear.TabIndex = 11
        Me.txtEndYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(238, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "End year:"
        '
        'txtFirstYear
        '
        Me.txtFirstYear.Location = New System.Drawing.Point(156, 24)
        Me.txtFirstYear.Name = "txtFirstYear"
        Me.txtFirstYear.Size = New System.Drawing.Size(67, 20)
        Me.txtFirstYear.TabIndex = 9
        Me.txtFirstYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(100, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "First year:"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(421, 59)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(65, 27)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(350, 59)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(65, 27)
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'frmLimitSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(523, 248)
        Me.Controls.Add(Me.grpSetYears)
        Me.Controls.Add(Me.grpCalcSearchLimitsForDatedSample)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLimitSearch"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Set years to limit search"
        Me.grpCalcSearchLimitsForDatedSample.ResumeLayout(False)
        Me.grpCalcSearchLimitsForDatedSample.PerformLayout()
        Me.grpSetYears.ResumeLayout(False)
        Me.grpSetYears.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpCalcSearchLimitsForDatedSample As System.Windows.Forms.GroupBox
    Friend WithEvents btnSearchForYounger As System.Windows.Forms.Button
    Friend WithEvents btnSearchAround As System.Windows.Forms.Button
    Friend WithEvents btnSearchForOlder As System.Windows.Forms.Button
    Friend WithEvents txtWithin As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grpSetYears As System.Windows.Forms.GroupBox
    Friend WithEvents txtEndYear As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFirstYear As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
End Class
