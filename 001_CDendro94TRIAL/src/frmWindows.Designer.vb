<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWindows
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
        Me.lstWindows = New System.Windows.Forms.ListView
        Me.chIdentity = New System.Windows.Forms.ColumnHeader
        Me.chFirstYear = New System.Windows.Forms.ColumnHeader
        Me.chEndYear = New System.Windows.Forms.ColumnHeader
        Me.chLength = New System.Windows.Forms.ColumnHeader
        Me.chFileName = New System.Windows.Forms.ColumnHeader
        Me.chPath = New System.Windows.Forms.ColumnHeader
        Me.chComment = New System.Windows.Forms.ColumnHeader
        Me.chSpeciesCode = New System.Windows.Forms.ColumnHeader
        Me.lblAutoSize = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'lstWindows
        '
        Me.lstWindows.AllowColumnReorder = True
        Me.lstWindows.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chIdentity, Me.chFirstYear, Me.chEndYear, Me.chLength, Me.chFileName, Me.chPath, Me.chComment, Me.chSpeciesCode})
        Me.lstWindows.FullRowSelect = True
        Me.lstWindows.Location = New System.Drawing.Point(5, 5)
        Me.lstWindows.MultiSelect = False
        Me.lstWindows.Name = "lstWindows"
        Me.lstWindows.Size = New System.Drawing.Size(643, 208)
        Me.lstWindows.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstWindows.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.lstWindows, "Click to select window!   Right-click for options!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Left-click a member in the Comment column to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "open pro" & _
                "perties.")
        Me.lstWindows.UseCompatibleStateImageBehavior = False
        Me.lstWindows.View = System.Windows.Forms.View.Details
        '
        'chIdentity
        '
        Me.chIdentity.Text = "Identity"
        '
        'chFirstYear
        '
        Me.chFirstYear.Text = "FirstYear"
        Me.chFirstYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chEndYear
        '
        Me.chEndYear.Text = "EndYear"
        Me.chEndYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chLength
        '
        Me.chLength.Text = "Length"
        Me.chLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chFileName
        '
        Me.chFileName.Text = "Filename"
        '
        'chPath
        '
        Me.chPath.Text = "Path"
        '
        'chComment
        '
        Me.chComment.Text = "Comment"
        '
        'chSpeciesCode
        '
        Me.chSpeciesCode.Text = "SpeciesCode"
        Me.chSpeciesCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblAutoSize
        '
        Me.lblAutoSize.AutoSize = True
        Me.lblAutoSize.Location = New System.Drawing.Point(11, 214)
        Me.lblAutoSize.Name = "lblAutoSize"
        Me.lblAutoSize.Size = New System.Drawing.Size(39, 13)
        Me.lblAutoSize.TabIndex = 14
        Me.lblAutoSize.Text = "Label1"
        Me.lblAutoSize.Visible = False
        '
        'frmWindows
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(653, 228)
        Me.Controls.Add(Me.lblAutoSize)
        Me.Controls.Add(Me.lstWindows)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWindows"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Windows list.  (Right-click an item for options, left-click in Comment column f" & _
            "or properties.)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstWindows As System.Windows.Forms.ListView
    Friend WithEvents chIdentity As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLength As System.Windows.Forms.ColumnHeader
    Friend WithEvents chFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents chComment As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblAutoSize As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chFirstYear As System.Windows.Forms.ColumnHeader
    Friend WithEvents chEndYear As System.Windows.Forms.ColumnHeader
    Friend WithEvents chSpeciesCode As System.Windows.Forms.ColumnHeader
End Class
