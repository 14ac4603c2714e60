<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColorCalc
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmColorCalc))
        Me.txt_sRGB = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_LinRGB = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btn_sRGB = New System.Windows.Forms.Button()
        Me.btnLinRGB = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txt_sRGB
        '
        Me.txt_sRGB.AcceptsReturn = True
        Me.txt_sRGB.Location = New System.Drawing.Point(109, 9)
        Me.txt_sRGB.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_sRGB.Name = "txt_sRGB"
        Me.txt_sRGB.Size = New System.Drawing.Size(96, 22)
        Me.txt_sRGB.TabIndex = 0
        Me.txt_sRGB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(48, 12)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "sRGB:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 44)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Linear RGB:"
        '
        'txt_LinRGB
        '
        Me.txt_LinRGB.AcceptsReturn = True
        Me.txt_LinRGB.Location = New System.Drawing.Point(109, 42)
        Me.txt_LinRGB.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_LinRGB.Name = "txt_LinRGB"
        Me.txt_LinRGB.Size = New System.Drawing.Size(96, 22)
        Me.txt_LinRGB.TabIndex = 3
        Me.txt_LinRGB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(188, 83)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(79, 25)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.btnClose, "Close the TTest calculator.")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btn_sRGB
        '
        Me.btn_sRGB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_sRGB.Location = New System.Drawing.Point(213, 9)
        Me.btn_sRGB.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_sRGB.Name = "btn_sRGB"
        Me.btn_sRGB.Size = New System.Drawing.Size(54, 22)
        Me.btn_sRGB.TabIndex = 10
        Me.btn_sRGB.Text = "Update"
        Me.ToolTip1.SetToolTip(Me.btn_sRGB, "See that two fields are filled in." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Then click Update for the third field!")
        Me.btn_sRGB.UseVisualStyleBackColor = True
        '
        'btnLinRGB
        '
        Me.btnLinRGB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLinRGB.Location = New System.Drawing.Point(213, 45)
        Me.btnLinRGB.Margin = New System.Windows.Forms.Padding(4)
        Me.btnLinRGB.Name = "btnLinRGB"
        Me.btnLinRGB.Size = New System.Drawing.Size(54, 22)
        Me.btnLinRGB.TabIndex = 11
        Me.btnLinRGB.Text = "Update"
        Me.ToolTip1.SetToolTip(Me.btnLinRGB, "See that two fields are filled in." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Then click Update for the third field!")
        Me.btnLinRGB.UseVisualStyleBackColor = True
        '
        'frmColorCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(284, 116)
        Me.Controls.Add(Me.btnLinRGB)
        Me.Controls.Add(Me.btn_sRGB)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txt_LinRGB)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_sRGB)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColorCalc"
        Me.Text = "Color Calculator sRGB to/from Linear RGB"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_sRGB As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_LinRGB As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btn_sRGB As System.Windows.Forms.Button
    Friend WithEvents btnLinRGB As System.Windows.Forms.Button
End Class
