<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTTestCalc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTTestCalc))
        Me.txtOverlap = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCorrCoef = New System.Windows.Forms.TextBox
        Me.txtTTest = New System.Windows.Forms.TextBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOverlapUpdate = New System.Windows.Forms.Button
        Me.cmdCCUpdate = New System.Windows.Forms.Button
        Me.cmdTTestUpdate = New System.Windows.Forms.Button
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtOverlap
        '
        Me.txtOverlap.AcceptsReturn = True
        Me.txtOverlap.Location = New System.Drawing.Point(212, 9)
        Me.txtOverlap.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOverlap.Name = "txtOverlap"
        Me.txtOverlap.Size = New System.Drawing.Size(96, 22)
        Me.txtOverlap.TabIndex = 0
        Me.txtOverlap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(120, 12)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Overlap (n):"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 45)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(185, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Correlation coefficient (c):"
        '
        'txtCorrCoef
        '
        Me.txtCorrCoef.AcceptsReturn = True
        Me.txtCorrCoef.Location = New System.Drawing.Point(212, 42)
        Me.txtCorrCoef.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCorrCoef.Name = "txtCorrCoef"
        Me.txtCorrCoef.Size = New System.Drawing.Size(96, 22)
        Me.txtCorrCoef.TabIndex = 3
        Me.txtCorrCoef.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTTest
        '
        Me.txtTTest.AcceptsReturn = True
        Me.txtTTest.BackColor = System.Drawing.SystemColors.Window
        Me.txtTTest.Location = New System.Drawing.Point(240, 93)
        Me.txtTTest.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTTest.Name = "txtTTest"
        Me.txtTTest.Size = New System.Drawing.Size(68, 22)
        Me.txtTTest.TabIndex = 5
        Me.txtTTest.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(291, 134)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(79, 25)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.btnClose, "Close the TTest calculator.")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.ErrorImage = CType(resources.GetObject("PictureBox1.ErrorImage"), System.Drawing.Image)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(7, 71)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(226, 61)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'cmdOverlapUpdate
        '
        Me.cmdOverlapUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOverlapUpdate.Location = New System.Drawing.Point(316, 9)
        Me.cmdOverlapUpdate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOverlapUpdate.Name = "cmdOverlapUpdate"
        Me.cmdOverlapUpdate.Size = New System.Drawing.Size(54, 22)
        Me.cmdOverlapUpdate.TabIndex = 10
        Me.cmdOverlapUpdate.Text = "Update"
        Me.ToolTip1.SetToolTip(Me.cmdOverlapUpdate, "See that two fields are filled in." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Then click Update for the third field!")
        Me.cmdOverlapUpdate.UseVisualStyleBackColor = True
        '
        'cmdCCUpdate
        '
        Me.cmdCCUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCCUpdate.Location = New System.Drawing.Point(316, 45)
        Me.cmdCCUpdate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCCUpdate.Name = "cmdCCUpdate"
        Me.cmdCCUpdate.Size = New System.Drawing.Size(54, 22)
        Me.cmdCCUpdate.TabIndex = 11
        Me.cmdCCUpdate.Text = "Update"
        Me.ToolTip1.SetToolTip(Me.cmdCCUpdate, "See that two fields are filled in." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Then click Update for the third field!")
        Me.cmdCCUpdate.UseVisualStyleBackColor = True
        '
        'cmdTTestUpdate
        '
        Me.cmdTTestUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTTestUpdate.Location = New System.Drawing.Point(316, 93)
        Me.cmdTTestUpdate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdTTestUpdate.Name = "cmdTTestUpdate"
        Me.cmdTTestUpdate.Size = New System.Drawing.Size(54, 22)
        Me.cmdTTestUpdate.TabIndex = 12
        Me.cmdTTestUpdate.Text = "Update"
        Me.ToolTip1.SetToolTip(Me.cmdTTestUpdate, "See that two fields are filled in." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Then click Update for the third field!")
        Me.cmdTTestUpdate.UseVisualStyleBackColor = True
        '
        'frmTTestCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(388, 172)
        Me.Controls.Add(Me.cmdTTestUpdate)
        Me.Controls.Add(Me.cmdCCUpdate)
        Me.Controls.Add(Me.cmdOverlapUpdate)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txtTTest)
        Me.Controls.Add(Me.txtCorrCoef)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtOverlap)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTTestCalc"
        Me.Text = "TTest Calculator"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtOverlap As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCorrCoef As System.Windows.Forms.TextBox
    Friend WithEvents txtTTest As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdOverlapUpdate As System.Windows.Forms.Button
    Friend WithEvents cmdCCUpdate As System.Windows.Forms.Button
    Friend WithEvents cmdTTestUpdate As System.Windows.Forms.Button
End Class
