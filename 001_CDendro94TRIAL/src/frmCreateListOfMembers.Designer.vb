<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateListOfMembers
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreateListOfMembers))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.chkIncludeTimeLinesDiagrams = New System.Windows.Forms.CheckBox()
        Me.rdSortCollectionsByName = New System.Windows.Forms.RadioButton()
        Me.rdSortCollectionsByEndYearDescending = New System.Windows.Forms.RadioButton()
        Me.rdSortCollectionsByEndYearAscending = New System.Windows.Forms.RadioButton()
        Me.lblReportHeader = New System.Windows.Forms.Label()
        Me.txtHeader = New System.Windows.Forms.TextBox()
        Me.chkDisplayAllRadii = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtEndNotice = New System.Windows.Forms.TextBox()
        Me.lblEndNotice = New System.Windows.Forms.Label()
        Me.chkWithCollectionComments = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(596, 465)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(63, 25)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(511, 465)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(63, 25)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(16, 12)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(643, 280)
        Me.TextBox1.TabIndex = 6
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        Me.ToolTip1.SetToolTip(Me.TextBox1, "_")
        '
        'chkIncludeTimeLinesDiagrams
        '
        Me.chkIncludeTimeLinesDiagrams.AutoSize = True
        Me.chkIncludeTimeLinesDiagrams.Checked = True
        Me.chkIncludeTimeLinesDiagrams.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeTimeLinesDiagrams.Location = New System.Drawing.Point(249, 453)
        Me.chkIncludeTimeLinesDiagrams.Name = "chkIncludeTimeLinesDiagrams"
        Me.chkIncludeTimeLinesDiagrams.Size = New System.Drawing.Size(174, 17)
        Me.chkIncludeTimeLinesDiagrams.TabIndex = 9
        Me.chkIncludeTimeLinesDiagrams.Text = "Include also time lines diagrams"
        Me.chkIncludeTimeLinesDiagrams.UseVisualStyleBackColor = True
        '
        'rdSortCollectionsByName
        '
        Me.rdSortCollectionsByName.AutoSize = True
        Me.rdSortCollectionsByName.Location = New System.Drawing.Point(17, 428)
        Me.rdSortCollectionsByName.Name = "rdSortCollectionsByName"
        Me.rdSortCollectionsByName.Size = New System.Drawing.Size(140, 17)
        Me.rdSortCollectionsByName.TabIndex = 10
        Me.rdSortCollectionsByName.Text = "Sort collections by name"
        Me.rdSortCollectionsByName.UseVisualStyleBackColor = True
        '
        'rdSortCollectionsByEndYearDescending
        '
        Me.rdSortCollectionsByEndYearDescending.AutoSize = True
        Me.rdSortCollectionsByEndYearDescending.Checked = True
        Me.rdSortCollectionsByEndYearDescending.Location = New System.Drawing.Point(17, 446)
        Me.rdSortCollectionsByEndYearDescending.Name = "rdSortCollectionsByEndYearDescending"
        Me.rdSortCollectionsByEndYearDescending.Size = New System.Drawing.Size(215, 17)
        Me.rdSortCollectionsByEndYearDescending.TabIndex = 11
        Me.rdSortCollectionsByEndYearDescending.TabStop = True
        Me.rdSortCollectionsByEndYearDescending.Text = "Sort collections by EndYear Descending"
        Me.rdSortCollectionsByEndYearDescending.UseVisualStyleBackColor = True
        '
        'rdSortCollectionsByEndYearAscending
        '
        Me.rdSortCollectionsByEndYearAscending.AutoSize = True
        Me.rdSortCollectionsByEndYearAscending.Location = New System.Drawing.Point(17, 463)
        Me.rdSortCollectionsByEndYearAscending.Name = "rdSortCollectionsByEndYearAscending"
        Me.rdSortCollectionsByEndYearAscending.Size = New System.Drawing.Size(208, 17)
        Me.rdSortCollectionsByEndYearAscending.TabIndex = 12
        Me.rdSortCollectionsByEndYearAscending.Text = "Sort collections by EndYear Ascending"
        Me.rdSortCollectionsByEndYearAscending.UseVisualStyleBackColor = True
        '
        'lblReportHeader
        '
        Me.lblReportHeader.AutoSize = True
        Me.lblReportHeader.Location = New System.Drawing.Point(14, 312)
        Me.lblReportHeader.Name = "lblReportHeader"
        Me.lblReportHeader.Size = New System.Drawing.Size(78, 13)
        Me.lblReportHeader.TabIndex = 13
        Me.lblReportHeader.Text = "Report header:"
        '
        'txtHeader
        '
        Me.txtHeader.Location = New System.Drawing.Point(98, 309)
        Me.txtHeader.Multiline = True
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.Size = New System.Drawing.Size(555, 42)
        Me.txtHeader.TabIndex = 14
        Me.txtHeader.Text = "Collections overview"
        Me.ToolTip1.SetToolTip(Me.txtHeader, resources.GetString("txtHeader.ToolTip"))
        '
        'chkDisplayAllRadii
        '
        Me.chkDisplayAllRadii.AutoSize = True
        Me.chkDisplayAllRadii.Checked = True
        Me.chkDisplayAllRadii.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDisplayAllRadii.Location = New System.Drawing.Point(271, 471)
        Me.chkDisplayAllRadii.Name = "chkDisplayAllRadii"
        Me.chkDisplayAllRadii.Size = New System.Drawing.Size(95, 17)
        Me.chkDisplayAllRadii.TabIndex = 15
        Me.chkDisplayAllRadii.Text = "Display all radii"
        Me.chkDisplayAllRadii.UseVisualStyleBackColor = True
        '
        'txtEndNotice
        '
        Me.txtEndNotice.Location = New System.Drawing.Point(121, 370)
        Me.txtEndNotice.Multiline = True
        Me.txtEndNotice.Name = "txtEndNotice"
        Me.txtEndNotice.Size = New System.Drawing.Size(532, 42)
        Me.txtEndNotice.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.txtEndNotice, resources.GetString("txtEndNotice.ToolTip"))
        '
        'lblEndNotice
        '
        Me.lblEndNotice.AutoSize = True
        Me.lblEndNotice.Location = New System.Drawing.Point(14, 373)
        Me.lblEndNotice.Name = "lblEndNotice"
        Me.lblEndNotice.Size = New System.Drawing.Size(101, 26)
        Me.lblEndNotice.TabIndex = 16
        Me.lblEndNotice.Text = "End notice (E.g." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "copyrigth and date):"
        '
        'chkWithCollectionComments
        '
        Me.chkWithCollectionComments.AutoSize = True
        Me.chkWithCollectionComments.Location = New System.Drawing.Point(249, 432)
        Me.chkWithCollectionComments.Name = "chkWithCollectionComments"
        Me.chkWithCollectionComments.Size = New System.Drawing.Size(160, 17)
        Me.chkWithCollectionComments.TabIndex = 18
        Me.chkWithCollectionComments.Text = "Include collection comments"
        Me.chkWithCollectionComments.UseVisualStyleBackColor = True
        '
        'frmCreateListOfMembers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(680, 505)
        Me.Controls.Add(Me.chkWithCollectionComments)
        Me.Controls.Add(Me.txtEndNotice)
        Me.Controls.Add(Me.lblEndNotice)
        Me.Controls.Add(Me.chkDisplayAllRadii)
        Me.Controls.Add(Me.txtHeader)
        Me.Controls.Add(Me.lblReportHeader)
        Me.Controls.Add(Me.rdSortCollectionsByEndYearAscending)
        Me.Controls.Add(Me.rdSortCollectionsByEndYearDescending)
        Me.Controls.Add(Me.rdSortCollectionsByName)
        Me.Controls.Add(Me.chkIncludeTimeLinesDiagrams)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreateListOfMembers"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Create a list of members for all open collections"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents chkIncludeTimeLinesDiagrams As System.Windows.Forms.CheckBox
    Friend WithEvents rdSortCollectionsByName As System.Windows.Forms.RadioButton
    Friend WithEvents rdSortCollectionsByEndYearDescending As System.Windows.Forms.RadioButton
    Friend WithEvents rdSortCollectionsByEndYearAscending As System.Windows.Forms.RadioButton
    Friend WithEvents lblReportHeader As System.Windows.Forms.Label
    Friend WithEvents txtHeader As System.Windows.Forms.TextBox
    Friend WithEvents chkDisplayAllRadii As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtEndNotice As System.Windows.Forms.TextBox
    Friend WithEvents lblEndNotice As System.Windows.Forms.Label
    Friend WithEvents chkWithCollectionComments As System.Windows.Forms.CheckBox
End Class
