<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjects
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProjects))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSaveAsProjectFile = New System.Windows.Forms.Button()
        Me.cmdOpenProjectFile = New System.Windows.Forms.Button()
        Me.txtPosFilesDirectories = New System.Windows.Forms.TextBox()
        Me.lblPosFileDirectory = New System.Windows.Forms.Label()
        Me.lblProjectName = New System.Windows.Forms.Label()
        Me.txtProjectName = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCopyToClipboard = New System.Windows.Forms.Button()
        Me.cmdLookFor = New System.Windows.Forms.Button()
        Me.chkExcludeImgWithOnePos = New System.Windows.Forms.CheckBox()
        Me.txtImageFilesDirectories = New System.Windows.Forms.TextBox()
        Me.lstFiles = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdClearPosTree = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdClearName = New System.Windows.Forms.Button()
        Me.txtImgInfo = New System.Windows.Forms.TextBox()
        Me.txtPosInfo = New System.Windows.Forms.TextBox()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.grpFindImagesWithoutPosFile = New System.Windows.Forms.GroupBox()
        Me.lblUseF2 = New System.Windows.Forms.Label()
        Me.cmdCancelThis = New System.Windows.Forms.Button()
        Me.panSearchbox = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdStartSearchPosFiles = New System.Windows.Forms.Button()
        Me.rdInImageFilesTree = New System.Windows.Forms.RadioButton()
        Me.rdInPosFilesTree = New System.Windows.Forms.RadioButton()
        Me.rdInBothTrees = New System.Windows.Forms.RadioButton()
        Me.txtInfo = New System.Windows.Forms.TextBox()
        Me.cmdDefaultSettings = New System.Windows.Forms.Button()
        Me.lblImgFileDirectory = New System.Windows.Forms.Label()
        Me.cmdClearImgTree = New System.Windows.Forms.Button()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.grpFindImagesWithoutPosFile.SuspendLayout()
        Me.panSearchbox.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(654, 525)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(97, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdSaveAsProjectFile
        '
        Me.cmdSaveAsProjectFile.AutoSize = True
        Me.cmdSaveAsProjectFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveAsProjectFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveAsProjectFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveAsProjectFile.Location = New System.Drawing.Point(135, 525)
        Me.cmdSaveAsProjectFile.Name = "cmdSaveAsProjectFile"
        Me.cmdSaveAsProjectFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveAsProjectFile.Size = New System.Drawing.Size(109, 25)
        Me.cmdSaveAsProjectFile.TabIndex = 3
        Me.cmdSaveAsProjectFile.Text = "Save as project file"
        Me.cmdSaveAsProjectFile.UseVisualStyleBackColor = False
        '
        'cmdOpenProjectFile
        '
        Me.cmdOpenProjectFile.AutoSize = True
        Me.cmdOpenProjectFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenProjectFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpenProjectFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpenProjectFile.Location = New System.Drawing.Point(17, 525)
        Me.cmdOpenProjectFile.Name = "cmdOpenProjectFile"
        Me.cmdOpenProjectFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpenProjectFile.Size = New System.Drawing.Size(109, 25)
        Me.cmdOpenProjectFile.TabIndex = 2
        Me.cmdOpenProjectFile.Text = "Open project file"
        Me.cmdOpenProjectFile.UseVisualStyleBackColor = False
        '
        'txtPosFilesDirectories
        '
        Me.txtPosFilesDirectories.BackColor = System.Drawing.SystemColors.Window
        Me.txtPosFilesDirectories.HideSelection = False
        Me.txtPosFilesDirectories.Location = New System.Drawing.Point(144, 166)
        Me.txtPosFilesDirectories.Name = "txtPosFilesDirectories"
        Me.txtPosFilesDirectories.ReadOnly = True
        Me.txtPosFilesDirectories.Size = New System.Drawing.Size(560, 20)
        Me.txtPosFilesDirectories.TabIndex = 7
        Me.txtPosFilesDirectories.Text = "(Click to open)"
        Me.ToolTip1.SetToolTip(Me.txtPosFilesDirectories, resources.GetString("txtPosFilesDirectories.ToolTip"))
        '
        'lblPosFileDirectory
        '
        Me.lblPosFileDirectory.AutoSize = True
        Me.lblPosFileDirectory.Location = New System.Drawing.Point(22, 169)
        Me.lblPosFileDirectory.Name = "lblPosFileDirectory"
        Me.lblPosFileDirectory.Size = New System.Drawing.Size(116, 13)
        Me.lblPosFileDirectory.TabIndex = 9
        Me.lblPosFileDirectory.Text = ".Pos files directory tree:"
        '
        'lblProjectName
        '
        Me.lblProjectName.AutoSize = True
        Me.lblProjectName.Location = New System.Drawing.Point(144, 10)
        Me.lblProjectName.Name = "lblProjectName"
        Me.lblProjectName.Size = New System.Drawing.Size(72, 13)
        Me.lblProjectName.TabIndex = 11
        Me.lblProjectName.Text = "Project name:"
        '
        'txtProjectName
        '
        Me.txtProjectName.Location = New System.Drawing.Point(219, 7)
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.Size = New System.Drawing.Size(485, 20)
        Me.txtProjectName.TabIndex = 5
        '
        'cmdCopyToClipboard
        '
        Me.cmdCopyToClipboard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopyToClipboard.Location = New System.Drawing.Point(430, 188)
        Me.cmdCopyToClipboard.Name = "cmdCopyToClipboard"
        Me.cmdCopyToClipboard.Size = New System.Drawing.Size(100, 23)
        Me.cmdCopyToClipboard.TabIndex = 35
        Me.cmdCopyToClipboard.Text = "Copy to clipboard"
        Me.ToolTip1.SetToolTip(Me.cmdCopyToClipboard, "Copy to clipboard: To later retrieve the list" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of image- and .pos-files, click Ctrl-V wi" & _
                "thin your" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "text editor or even within your email program" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "when writing an email.")
        Me.cmdCopyToClipboard.UseVisualStyleBackColor = True
        '
        'cmdLookFor
        '
        Me.cmdLookFor.AutoSize = True
        Me.cmdLookFor.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLookFor.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLookFor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLookFor.Location = New System.Drawing.Point(321, 527)
        Me.cmdLookFor.Name = "cmdLookFor"
        Me.cmdLookFor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLookFor.Size = New System.Drawing.Size(65, 25)
        Me.cmdLookFor.TabIndex = 30
        Me.cmdLookFor.Text = "Look for..."
        Me.ToolTip1.SetToolTip(Me.cmdLookFor, "Look for .pos files and still unmeasured images")
        Me.cmdLookFor.UseVisualStyleBackColor = False
        '
        'chkExcludeImgWithOnePos
        '
        Me.chkExcludeImgWithOnePos.AutoSize = True
        Me.chkExcludeImgWithOnePos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeImgWithOnePos.Location = New System.Drawing.Point(14, 89)
        Me.chkExcludeImgWithOnePos.Name = "chkExcludeImgWithOnePos"
        Me.chkExcludeImgWithOnePos.Size = New System.Drawing.Size(122, 30)
        Me.chkExcludeImgWithOnePos.TabIndex = 34
        Me.chkExcludeImgWithOnePos.Text = "Exclude images with" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "exactly one .pos-file"
        Me.ToolTip1.SetToolTip(Me.chkExcludeImgWithOnePos, "When not checked, only images with no or more than one .pos file will be listed.")
        Me.chkExcludeImgWithOnePos.UseVisualStyleBackColor = True
        '
        'txtImageFilesDirectories
        '
        Me.txtImageFilesDirectories.BackColor = System.Drawing.SystemColors.Window
        Me.txtImageFilesDirectories.HideSelection = False
        Me.txtImageFilesDirectories.Location = New System.Drawing.Point(144, 34)
        Me.txtImageFilesDirectories.Name = "txtImageFilesDirectories"
        Me.txtImageFilesDirectories.ReadOnly = True
        Me.txtImageFilesDirectories.Size = New System.Drawing.Size(560, 20)
        Me.txtImageFilesDirectories.TabIndex = 6
        Me.txtImageFilesDirectories.Text = "(Click to open)"
        Me.ToolTip1.SetToolTip(Me.txtImageFilesDirectories, "Click to select the directory tree where your images are stored.")
        '
        'lstFiles
        '
        Me.lstFiles.AllowColumnReorder = True
        Me.lstFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstFiles.FullRowSelect = True
        Me.lstFiles.HideSelection = False
        Me.lstFiles.Location = New System.Drawing.Point(0, 19)
        Me.lstFiles.MultiSelect = False
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(506, 154)
        Me.lstFiles.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.lstFiles, "Click a .pos file to open it!")
        Me.lstFiles.UseCompatibleStateImageBehavior = False
        Me.lstFiles.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 800
        '
        'cmdClearPosTree
        '
        Me.cmdClearPosTree.AutoSize = True
        Me.cmdClearPosTree.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdClearPosTree.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClearPosTree.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClearPosTree.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearPosTree.Location = New System.Drawing.Point(710, 164)
        Me.cmdClearPosTree.Name = "cmdClearPosTree"
        Me.cmdClearPosTree.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClearPosTree.Size = New System.Drawing.Size(41, 23)
        Me.cmdClearPosTree.TabIndex = 8
        Me.cmdClearPosTree.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.cmdClearPosTree, "To quickly setup the same path as for the ""Image files directory tree"":" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click Clear, Click t" & _
                "he textbox for the Pos files directory tree, Click OK." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.cmdClearPosTree.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(546, 525)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(97, 25)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "Ok && Close"
        Me.ToolTip1.SetToolTip(Me.cmdOK, "Will save the paths and close this window.")
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Location = New System.Drawing.Point(443, 525)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSave.Size = New System.Drawing.Size(97, 25)
        Me.cmdSave.TabIndex = 34
        Me.cmdSave.Text = "Save paths"
        Me.ToolTip1.SetToolTip(Me.cmdSave, "Will save the paths but not close this window." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This save operation cannot later be cancelled" & _
                ", i.e." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & """a save is a save""!")
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'cmdClearName
        '
        Me.cmdClearName.AutoSize = True
        Me.cmdClearName.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdClearName.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClearName.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClearName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearName.Location = New System.Drawing.Point(710, 4)
        Me.cmdClearName.Name = "cmdClearName"
        Me.cmdClearName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClearName.Size = New System.Drawing.Size(41, 23)
        Me.cmdClearName.TabIndex = 6
        Me.cmdClearName.Text = "Clear"
        Me.cmdClearName.UseVisualStyleBackColor = False
        '
        'txtImgInfo
        '
        Me.txtImgInfo.BackColor = System.Drawing.SystemColors.Info
        Me.txtImgInfo.Location = New System.Drawing.Point(144, 66)
        Me.txtImgInfo.Multiline = True
        Me.txtImgInfo.Name = "txtImgInfo"
        Me.txtImgInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtImgInfo.Size = New System.Drawing.Size(607, 87)
        Me.txtImgInfo.TabIndex = 16
        Me.txtImgInfo.Text = resources.GetString("txtImgInfo.Text")
        '
        'txtPosInfo
        '
        Me.txtPosInfo.BackColor = System.Drawing.SystemColors.Info
        Me.txtPosInfo.Location = New System.Drawing.Point(144, 192)
        Me.txtPosInfo.Multiline = True
        Me.txtPosInfo.Name = "txtPosInfo"
        Me.txtPosInfo.ReadOnly = True
        Me.txtPosInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtPosInfo.Size = New System.Drawing.Size(607, 72)
        Me.txtPosInfo.TabIndex = 17
        Me.txtPosInfo.Text = resources.GetString("txtPosInfo.Text")
        '
        'cmdHelp
        '
        Me.cmdHelp.AutoSize = True
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(250, 527)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(65, 23)
        Me.cmdHelp.TabIndex = 4
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'grpFindImagesWithoutPosFile
        '
        Me.grpFindImagesWithoutPosFile.Controls.Add(Me.lblUseF2)
        Me.grpFindImagesWithoutPosFile.Controls.Add(Me.cmdCancelThis)
        Me.grpFindImagesWithoutPosFile.Controls.Add(Me.lstFiles)
        Me.grpFindImagesWithoutPosFile.Controls.Add(Me.cmdCopyToClipboard)
        Me.grpFindImagesWithoutPosFile.Controls.Add(Me.panSearchbox)
        Me.grpFindImagesWithoutPosFile.Controls.Add(Me.txtInfo)
        Me.grpFindImagesWithoutPosFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFindImagesWithoutPosFile.Location = New System.Drawing.Point(17, 283)
        Me.grpFindImagesWithoutPosFile.Name = "grpFindImagesWithoutPosFile"
        Me.grpFindImagesWithoutPosFile.Size = New System.Drawing.Size(734, 236)
        Me.grpFindImagesWithoutPosFile.TabIndex = 29
        Me.grpFindImagesWithoutPosFile.TabStop = False
        Me.grpFindImagesWithoutPosFile.Text = "Find images without a .pos file"
        '
        'lblUseF2
        '
        Me.lblUseF2.AutoSize = True
        Me.lblUseF2.Location = New System.Drawing.Point(533, 16)
        Me.lblUseF2.Name = "lblUseF2"
        Me.lblUseF2.Size = New System.Drawing.Size(138, 26)
        Me.lblUseF2.TabIndex = 39
        Me.lblUseF2.Text = "Use F2 to hide or show" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "this form temporarily."
        '
        'cmdCancelThis
        '
        Me.cmdCancelThis.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelThis.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancelThis.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancelThis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelThis.Location = New System.Drawing.Point(560, 38)
        Me.cmdCancelThis.Name = "cmdCancelThis"
        Me.cmdCancelThis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancelThis.Size = New System.Drawing.Size(168, 25)
        Me.cmdCancelThis.TabIndex = 38
        Me.cmdCancelThis.Text = "Cancel current operation"
        Me.cmdCancelThis.UseVisualStyleBackColor = False
        Me.cmdCancelThis.Visible = False
        '
        'panSearchbox
        '
        Me.panSearchbox.Controls.Add(Me.chkExcludeImgWithOnePos)
        Me.panSearchbox.Controls.Add(Me.Label1)
        Me.panSearchbox.Controls.Add(Me.cmdStartSearchPosFiles)
        Me.panSearchbox.Controls.Add(Me.rdInImageFilesTree)
        Me.panSearchbox.Controls.Add(Me.rdInPosFilesTree)
        Me.panSearchbox.Controls.Add(Me.rdInBothTrees)
        Me.panSearchbox.Location = New System.Drawing.Point(560, 67)
        Me.panSearchbox.Name = "panSearchbox"
        Me.panSearchbox.Size = New System.Drawing.Size(168, 162)
        Me.panSearchbox.TabIndex = 37
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 13)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Search for .pos files ..."
        '
        'cmdStartSearchPosFiles
        '
        Me.cmdStartSearchPosFiles.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStartSearchPosFiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStartSearchPosFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStartSearchPosFiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStartSearchPosFiles.Location = New System.Drawing.Point(14, 127)
        Me.cmdStartSearchPosFiles.Name = "cmdStartSearchPosFiles"
        Me.cmdStartSearchPosFiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStartSearchPosFiles.Size = New System.Drawing.Size(120, 24)
        Me.cmdStartSearchPosFiles.TabIndex = 29
        Me.cmdStartSearchPosFiles.Text = "Search"
        Me.cmdStartSearchPosFiles.UseVisualStyleBackColor = False
        '
        'rdInImageFilesTree
        '
        Me.rdInImageFilesTree.AutoSize = True
        Me.rdInImageFilesTree.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdInImageFilesTree.Location = New System.Drawing.Point(14, 27)
        Me.rdInImageFilesTree.Name = "rdInImageFilesTree"
        Me.rdInImageFilesTree.Size = New System.Drawing.Size(149, 17)
        Me.rdInImageFilesTree.TabIndex = 31
        Me.rdInImageFilesTree.Text = "in image files directory tree"
        Me.rdInImageFilesTree.UseVisualStyleBackColor = True
        '
        'rdInPosFilesTree
        '
        Me.rdInPosFilesTree.AutoSize = True
        Me.rdInPosFilesTree.Checked = True
        Me.rdInPosFilesTree.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdInPosFilesTree.Location = New System.Drawing.Point(14, 47)
        Me.rdInPosFilesTree.Name = "rdInPosFilesTree"
        Me.rdInPosFilesTree.Size = New System.Drawing.Size(141, 17)
        Me.rdInPosFilesTree.TabIndex = 32
        Me.rdInPosFilesTree.TabStop = True
        Me.rdInPosFilesTree.Text = "in .pos files directory tree"
        Me.rdInPosFilesTree.UseVisualStyleBackColor = True
        '
        'rdInBothTrees
        '
        Me.rdInBothTrees.AutoSize = True
        Me.rdInBothTrees.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdInBothTrees.Location = New System.Drawing.Point(14, 67)
        Me.rdInBothTrees.Name = "rdInBothTrees"
        Me.rdInBothTrees.Size = New System.Drawing.Size(83, 17)
        Me.rdInBothTrees.TabIndex = 33
        Me.rdInBothTrees.Text = "in both trees"
        Me.rdInBothTrees.UseVisualStyleBackColor = True
        '
        'txtInfo
        '
        Me.txtInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInfo.Location = New System.Drawing.Point(0, 19)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInfo.Size = New System.Drawing.Size(507, 154)
        Me.txtInfo.TabIndex = 30
        '
        'cmdDefaultSettings
        '
        Me.cmdDefaultSettings.AutoSize = True
        Me.cmdDefaultSettings.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefaultSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefaultSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefaultSettings.Location = New System.Drawing.Point(28, 6)
        Me.cmdDefaultSettings.Name = "cmdDefaultSettings"
        Me.cmdDefaultSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefaultSettings.Size = New System.Drawing.Size(98, 23)
        Me.cmdDefaultSettings.TabIndex = 33
        Me.cmdDefaultSettings.Text = "Default settings"
        Me.cmdDefaultSettings.UseVisualStyleBackColor = False
        '
        'lblImgFileDirectory
        '
        Me.lblImgFileDirectory.AutoSize = True
        Me.lblImgFileDirectory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImgFileDirectory.Location = New System.Drawing.Point(14, 37)
        Me.lblImgFileDirectory.Name = "lblImgFileDirectory"
        Me.lblImgFileDirectory.Size = New System.Drawing.Size(124, 13)
        Me.lblImgFileDirectory.TabIndex = 8
        Me.lblImgFileDirectory.Text = "Image files directory tree:"
        '
        'cmdClearImgTree
        '
        Me.cmdClearImgTree.AutoSize = True
        Me.cmdClearImgTree.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdClearImgTree.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClearImgTree.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClearImgTree.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearImgTree.Location = New System.Drawing.Point(710, 32)
        Me.cmdClearImgTree.Name = "cmdClearImgTree"
        Me.cmdClearImgTree.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClearImgTree.Size = New System.Drawing.Size(41, 23)
        Me.cmdClearImgTree.TabIndex = 7
        Me.cmdClearImgTree.Text = "Clear"
        Me.cmdClearImgTree.UseVisualStyleBackColor = False
        '
        'Timer2
        '
        Me.Timer2.Interval = 500
        '
        'frmProjects
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(766, 560)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdLookFor)
        Me.Controls.Add(Me.cmdDefaultSettings)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.grpFindImagesWithoutPosFile)
        Me.Controls.Add(Me.cmdSaveAsProjectFile)
        Me.Controls.Add(Me.cmdOpenProjectFile)
        Me.Controls.Add(Me.txtPosInfo)
        Me.Controls.Add(Me.txtImgInfo)
        Me.Controls.Add(Me.cmdClearPosTree)
        Me.Controls.Add(Me.cmdClearImgTree)
        Me.Controls.Add(Me.cmdClearName)
        Me.Controls.Add(Me.lblProjectName)
        Me.Controls.Add(Me.txtProjectName)
        Me.Controls.Add(Me.lblPosFileDirectory)
        Me.Controls.Add(Me.lblImgFileDirectory)
        Me.Controls.Add(Me.txtPosFilesDirectories)
        Me.Controls.Add(Me.txtImageFilesDirectories)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmProjects"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Setup project paths / Find .pos files and unmeasured images (F2)"
        Me.grpFindImagesWithoutPosFile.ResumeLayout(False)
        Me.grpFindImagesWithoutPosFile.PerformLayout()
        Me.panSearchbox.ResumeLayout(False)
        Me.panSearchbox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdSaveAsProjectFile As System.Windows.Forms.Button
    Public WithEvents cmdOpenProjectFile As System.Windows.Forms.Button
    Friend WithEvents txtPosFilesDirectories As System.Windows.Forms.TextBox
    Friend WithEvents lblPosFileDirectory As System.Windows.Forms.Label
    Friend WithEvents lblProjectName As System.Windows.Forms.Label
    Friend WithEvents txtProjectName As System.Windows.Forms.TextBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdClearName As System.Windows.Forms.Button
    Public WithEvents cmdClearPosTree As System.Windows.Forms.Button
    Friend WithEvents txtImgInfo As System.Windows.Forms.TextBox
    Friend WithEvents txtPosInfo As System.Windows.Forms.TextBox
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents grpFindImagesWithoutPosFile As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCopyToClipboard As System.Windows.Forms.Button
    Friend WithEvents chkExcludeImgWithOnePos As System.Windows.Forms.CheckBox
    Friend WithEvents rdInBothTrees As System.Windows.Forms.RadioButton
    Friend WithEvents rdInPosFilesTree As System.Windows.Forms.RadioButton
    Friend WithEvents rdInImageFilesTree As System.Windows.Forms.RadioButton
    Public WithEvents cmdStartSearchPosFiles As System.Windows.Forms.Button
    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents panSearchbox As System.Windows.Forms.Panel
    Public WithEvents cmdLookFor As System.Windows.Forms.Button
    Public WithEvents cmdDefaultSettings As System.Windows.Forms.Button
    Friend WithEvents lblImgFileDirectory As System.Windows.Forms.Label
    Public WithEvents cmdClearImgTree As System.Windows.Forms.Button
    Friend WithEvents txtImageFilesDirectories As System.Windows.Forms.TextBox
    Friend WithEvents lstFiles As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Public WithEvents cmdCancelThis As System.Windows.Forms.Button
    Friend WithEvents lblUseF2 As System.Windows.Forms.Label
    Public WithEvents cmdSave As System.Windows.Forms.Button
#End Region 
End Class
