' Keeps a project's image directory tree, .pos directory tree and project name in shared
' p_project* variables, and searches those trees for images that have no .pos file. openProject
' snapshots the current values into the old_* fields, and closing the form runs takeAction: it
' keeps the textbox values (savePathsToMemory) or, after Cancel or a close during a search,
' restores the snapshot (restoreOldPaths). Project files are plain text with PROJECTNAME,
' IMAGETREE and POSTREE lines; cmdOpenProjectFile_Click reads them and writeProjectData writes
' them. helpMode decides whether the help text or the result list is shown, and updateFormSize and
' doResize lay out the controls from it. During a search, Timer2 redraws the list from resultText
' and the counters, and cmdCancelThis sets the cancelled field that is passed to the search.
Imports System.IO
Imports WindowsControlLibrarySyrenia1.syreniaLib1

Public Class frmProjects
    ''' <summary>
    ''' Help text put into txtInfo by updateFormSize whenever helpMode is on.
    ''' </summary>
    Private helpFindMissingPos As String = "When you store image files and .pos files in the same directory, " _
    & "you can quite easily find out if an image has not yet been measured given that you use the same " _
    & "file name identity to store image and .pos files, e.g. as NMSK01.jpg and NMSK01.pos: " _
    & "Is there no NMSK01.pos present, then the image has not yet been measured." + vbCrLf + vbCrLf _
    & "When image files and .pos files are in different directory trees the Windows file lists will no " _
    & "longer help us to easily find the missing measurements. " + vbCrLf + vbCrLf _
    & "CooR. has a ""Search"" mechanism for running through all image files within a directory tree structure " _
    & "and look for .pos files within another structure pointing at these image files and then sort out " _
    & "those images for which there is no .pos file found. This mechanism actually reads the .pos " _
    & "files to find out what image is actually pointed at. E.g. NMSK01.jpg might have been " _
    & "measured and saved as two radii in NMSK01A.pos and NMSK01B.pos" + vbCrLf + vbCrLf _
    & "Click the ""Search"" button to create the file listing! If you then click a full path name of " _
    & "a .pos or image file in the list, the corresponding file will be opened. Then click F2 to " _
    & "MINIMIZE the project window. When you later click on F2 again, the project Window will " _
    & "be set back to its normal size and you can easily open another .pos or image file by clicking " _
    & "on its full path name."

    ''' <summary>
    ''' Text put into txtInfo by updateFormSize when help mode is off.
    ''' </summary>
    Private missingPosResult As String = ""
    ''' <summary>
    ''' Snapshot of the shared paths and name, taken by updateAndSaveOldPaths and cmdSave_Click.
    ''' restoreOldPaths copies it back when the form is cancelled.
    ''' </summary>
    Private old_p_projectImgPath As String = ""
    Private old_p_projectPosPath As String = ""
    Private old_p_ProjectName As String = ""
    ''' <summary>
    ''' Set True in Load and False in FormClosing. openProject uses it to decide whether to
    ''' un-minimize the form, and updateFormSize uses it to choose between the compact height and
    ''' the full height.
    ''' </summary>
    Public IAmLoaded As Boolean = False
    ''' <summary>
    ''' Allows the "set up your paths" hint in cmdLookFor_Click to appear only once after loading.
    ''' Starting a search also clears it.
    ''' </summary>
    Private justLoaded As Boolean = False
    Private helpMode As Boolean = False
    ''' <summary>
    ''' One flag serves both the form and the search. A search cancelled by the operator leaves it
    ''' True, so a later close by the window's X button restores the old paths unless OK or
    ''' openProject has reset it.
    ''' </summary>
    Private cancelled As Boolean = False
    ''' <summary>
    ''' Placeholder shown in an empty path box. The two helper functions below turn it back into ""
    ''' so it is never stored as a path.
    ''' </summary>
    Private clickToSpecify As String = "Click to specify!"
    ''' <summary>
    ''' The last composed search report, which is what the copy button puts on the clipboard.
    ''' </summary>
    Private textToShow As String = ""
    ''' <summary>
    ''' Filled by matchImageFilesToPosFiles during a search and read by the Timer2 tick to show
    ''' progress.
    ''' </summary>
    Private resultText As String = ""

    'returns the textbox text, so "not specified" will be converted to ""
    Private Function _txtPosFilesDirectoriesText() As String
        ' IIf evaluates both branches and returns Object, hence the ToString. A box showing the
        ' placeholder reads as "", while a box cleared to "" also stays "".
        Return IIf(txtPosFilesDirectories.Text = clickToSpecify, "", txtPosFilesDirectories.Text).ToString
    End Function

    Private Function _txtImageFilesDirectoriesText() As String
        Return IIf(txtImageFilesDirectories.Text = clickToSpecify, "", txtImageFilesDirectories.Text).ToString
    End Function

    ''' <summary>
    ''' Each non-empty shared path that no longer exists on disk is reset to "". Both problems are
    ''' reported in one message box, separated by a blank line. Paths that are already empty are not
    ''' checked.
    ''' </summary>
    Private Sub checkOldPaths()
        Dim errMsg As String = ""


        If Not p_projectImgPath = "" Then
            If Not Directory.Exists(p_projectImgPath) Then
                errMsg = "Image files directory" & vbCrLf & p_projectImgPath & " does not exist!"
                p_projectImgPath = ""
            End If
        End If

        If Not p_projectPosPath = "" Then
            If Not Directory.Exists(p_projectPosPath) Then
                If errMsg <> "" Then errMsg += vbCrLf & vbCrLf
                errMsg += ".Pos files directory" & vbCrLf & p_projectPosPath & " does not exist!"
                p_projectPosPath = ""
            End If
        End If

        If errMsg <> "" Then
            MsgBox(errMsg, MsgBoxStyle.OkOnly, "Cannot find directory")
        End If

    End Sub


    'Implementing saving of modified directory paths if leaving the project form by clicking OK
    '- otherwise not saving but restoring paths to what they were when this form was first opened
    Private Sub updateAndSaveOldPaths()

        ' Validating first means the snapshot never holds a directory that was missing when the
        ' form was opened, so a Cancel cannot restore one.
        checkOldPaths()
        old_p_projectImgPath = p_projectImgPath
        old_p_projectPosPath = p_projectPosPath
        old_p_ProjectName = p_projectName
    End Sub

    Private Sub restoreOldPaths()
        p_projectImgPath = old_p_projectImgPath
        p_projectPosPath = old_p_projectPosPath
        p_projectName = old_p_ProjectName
    End Sub

    Private Sub displayPaths()
        ' An empty path is shown as the placeholder so the user knows the box is clickable.
        txtImageFilesDirectories.Text = IIf(p_projectImgPath = "", clickToSpecify, p_projectImgPath).ToString
        txtPosFilesDirectories.Text = IIf(p_projectPosPath = "", clickToSpecify, p_projectPosPath).ToString
        txtProjectName.Text = p_projectName
    End Sub

    Private Sub savePathsToMemory()
        ' Reads the boxes rather than the shared variables, so edits made through clicks and the
        ' Clear buttons are committed here.
        p_projectImgPath = _txtImageFilesDirectoriesText()
        p_projectPosPath = _txtPosFilesDirectoriesText()
        p_projectName = Trim(txtProjectName.Text)

        ' The last-used .pos or image path is cleared only when the matching project tree is set,
        ' while p_lastPath is always cleared.
        If p_projectPosPath <> "" Then p_lastPosPath = "" 'So it "resets"
        If p_projectImgPath <> "" Then p_lastImagePath = "" 'So it "resets"
        p_lastPath = ""
    End Sub

    'Opening a project file will work like if you opened the project window and clicked Ok!
    'Used also to restore a closed project window!
    Public Sub openProject()
        ' The form is minimized with F2 (see KeyDown), so calling this again brings it back to
        ' normal size.
        If IAmLoaded AndAlso Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
        helpMode = False
        ' Taking the snapshot here is what makes a later Cancel return to the values at the moment
        ' the window was opened.
        updateAndSaveOldPaths()
        displayPaths()
        updateFormSize()
        doResize()
        cancelled = False
        ' Shows the report of the previous search again, because savedReport outlives the closed
        ' form.
        If savedReport <> "" Then addToListView(savedReport)
        Me.Show()
    End Sub

    ''' <summary>
    ''' Called only from FormClosing. The cancelled flag at that moment decides whether the edits
    ''' are kept or discarded.
    ''' </summary>
    Private Sub takeAction()
        If cancelled Then
            restoreOldPaths()
        Else
            savePathsToMemory()
        End If
    End Sub

    Private Sub txtImageFileDirectories_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImageFilesDirectories.Click
        Dim project1 As String
        Dim lastDir As String
        Dim localCancel As Boolean = False
        ' The dialog starts in the image tree, or in the .pos tree when no image tree has been set
        ' yet.
        lastDir = p_projectImgPath
        If lastDir = "" Then lastDir = p_projectPosPath
        project1 = getDirectory("image", lastDir, localCancel)
        ' The shared path changes only when a folder was actually chosen. Otherwise the box is
        ' redrawn from the unchanged shared value.
        If project1 <> "" And Not localCancel Then
            p_projectImgPath = project1
            txtImageFilesDirectories.Text = project1
        Else
            'Setting back to previous last directory if user cancels the choice made or nothing has been selected
            txtImageFilesDirectories.Text = IIf(p_projectImgPath <> "", p_projectImgPath, clickToSpecify).ToString
        End If
    End Sub

    Private Sub txtPosFilesDirectories_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPosFilesDirectories.Click
        Dim project1 As String
        Dim lastDir As String
        Dim localCancel As Boolean = False
        ' Mirrors the image handler, starting from the .pos tree and falling back to the image
        ' tree. When the dialog is cancelled, the box text is left untouched.
        lastDir = p_projectPosPath
        If lastDir = "" Then lastDir = p_projectImgPath
        project1 = getDirectory(".pos", lastDir, localCancel)

        If Not localCancel Then
            If project1 <> "" Then
                p_projectPosPath = project1
                txtPosFilesDirectories.Text = project1
            Else
                'Setting back to previous last directory if user cancels the choice made or nothing has been selected
                txtPosFilesDirectories.Text = IIf(p_projectPosPath <> "", p_projectPosPath, clickToSpecify).ToString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the chosen folder with a trailing backslash, for example "C:\Wood\Img" becomes
    ''' "C:\Wood\Img\", while a root such as "C:\" is returned unchanged. It returns "" with
    ''' wasCancelled True when the dialog is dismissed, and "" with wasCancelled False if OK is
    ''' pressed with no path.
    ''' </summary>
    Private Function getDirectory(ByVal typeOfFile As String, ByVal lastDir As String, ByRef wasCancelled As Boolean) As String
        wasCancelled = False
        Dim FolderBrowserDialog1 As New FolderBrowserDialog
        ' Set Path Selection Dialog Box Description
        'Set if the user should be able to create a new folder or not
        'Set the root folder where the browsing should begin (can't go "higher" than this folder)
        'Set the selected folder to highlight the last selected folder (save/restore user settings of this)
        FolderBrowserDialog1.Description = "Select the topmost directory from where to search for your " & typeOfFile & " files"
        FolderBrowserDialog1.ShowNewFolderButton = True
        ' Desktop as the root lets the user browse every drive, and SelectedPath then preselects
        ' the last directory.
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
        FolderBrowserDialog1.SelectedPath = lastDir

        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            getDirectory = FolderBrowserDialog1.SelectedPath
            'Returns the SELECTED FOLDER as SELECTED FOLDER with a path char at the end else ""
            Dim aPath As String = getDirectory
            If aPath = "" Then Exit Function
            ' Mid with a start of aPath.Length reads the last character, so a path that already
            ' ends in "\" is returned as it is.
            If Mid(aPath, aPath.Length, 1) = "\" Then Exit Function
            getDirectory = aPath + "\"
        Else
            getDirectory = ""
            wasCancelled = True
        End If
    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' Only the name is committed here. Closing raises FormClosing, where takeAction with
        ' cancelled False saves both path boxes as well.
        p_projectName = Trim(txtProjectName.Text)
        cancelled = False
        Me.Close()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        cancelled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' A visible cmdCancelThis means a search is still running, so closing then always discards the
    ''' edits. Afterwards checkOldPaths clears any kept or restored path whose directory does not
    ''' exist.
    ''' </summary>
    Private Sub frmProjects_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.cmdCancelThis.Visible Then cancelled = True
        takeAction()
        IAmLoaded = False
        justLoaded = False
        Me.checkOldPaths()
    End Sub

    Private Sub frmProjects_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F2 only minimizes. Restoring goes through openProject.
        If e.KeyCode = Keys.F2 Then
            If Me.WindowState = FormWindowState.Normal Then Me.WindowState = FormWindowState.Minimized
        End If
    End Sub

    Private Sub frmProjects_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        helpMode = False
        Me.txtImgInfo.Visible = helpMode
        Me.txtPosInfo.Visible = helpMode

        'The copy button will be resided within the listview!
        With Me.lstFiles.Controls
            .Add(cmdCopyToClipboard)
            With cmdCopyToClipboard
                .Top = Me.lstFiles.Height - .Height - 7
                .Left = Me.lstFiles.Width - .Width - 25
            End With
        End With

        ' Making frmMain the owner keeps this window above the main window and ties its minimizing
        ' to it.
        Me.Owner = frmMain
        IAmLoaded = True
        justLoaded = True


    End Sub

    Private Sub frmProjects_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        doResize()
    End Sub

    ''' <summary>
    ''' Lays out the controls top to bottom: the path rows, then the button row, then the search
    ''' group filling the remaining height. It is skipped below 200 px width so the computed widths
    ''' cannot go negative.
    ''' </summary>
    Private Sub doResize()
        If Me.Width < 200 Then Exit Sub
        Dim pos1 As Integer = 0
        Dim pos2 As Integer = Me.Width
        Dim y As Integer
        Dim y3 As Integer
        Dim y4 As Integer
        Dim x As Integer
        Dim x2 As Integer
        Dim cmdClearPosImage As Integer
        Dim textboxWidth As Integer

        ' Right edge of the button row. For example, with Width 800 and a frame border of 4, x is
        ' 776 and cmdCancel ends there.
        x = Math.Max(pos1, pos2 - SystemInformation.FrameBorderSize.Width - 20)

        ' cmdCancel is moved only further down in this method, so the Clear buttons line up with
        ' its position from before this call.
        cmdClearName.Left = cmdCancel.Left + cmdCancel.Width - cmdClearName.Width
        cmdClearImgTree.Left = cmdClearName.Left
        cmdClearPosTree.Left = cmdClearName.Left

        ' Path boxes stretch to 10 px short of the Clear buttons. The project name box loses the
        ' label's width because it sits to the right of its label.
        x2 = cmdClearName.Left - lblProjectName.Left - 10

        txtProjectName.Width = x2 - lblProjectName.Width
        txtImageFilesDirectories.Width = x2
        txtPosFilesDirectories.Width = x2

        textboxWidth = cmdClearName.Left + cmdClearName.Width - lblProjectName.Left

        Me.txtImgInfo.Width = textboxWidth
        Me.txtPosInfo.Width = textboxWidth

        ' In help mode the .pos row moves below the image help box. Otherwise it sits directly
        ' under the image path box.
        If helpMode Then
            cmdClearPosImage = txtImgInfo.Top + txtImgInfo.Height + 5
        Else
            cmdClearPosImage = txtImageFilesDirectories.Top + txtImageFilesDirectories.Height + 5
        End If

        lblPosFileDirectory.Top = cmdClearPosImage
        txtPosFilesDirectories.Top = cmdClearPosImage
        cmdClearPosTree.Top = cmdClearPosImage

        txtPosInfo.Top = txtPosFilesDirectories.Top + txtPosFilesDirectories.Height + 5

        If helpMode Then
            y4 = txtPosInfo.Top + txtPosInfo.Height + 5
        Else
            y4 = txtPosFilesDirectories.Top + txtPosFilesDirectories.Height + 5
        End If
        y = y4

        ' OK and Save line up leftwards from cmdCancel with 10 px gaps. Open, Save As, Help and
        ' Look-for line up rightwards from the left border.
        cmdCancel.Top = y
        cmdCancel.Left = x - cmdCancel.Width

        cmdOK.Top = cmdCancel.Top
        cmdOK.Left = cmdCancel.Left - cmdOK.Width - 10

        cmdSave.Top = cmdCancel.Top
        cmdSave.Left = cmdOK.Left - cmdSave.Width - 10

        cmdOpenProjectFile.Top = cmdCancel.Top
        cmdOpenProjectFile.Left = SystemInformation.FrameBorderSize.Width + 10

        cmdSaveAsProjectFile.Top = cmdCancel.Top
        cmdSaveAsProjectFile.Left = cmdOpenProjectFile.Left + cmdOpenProjectFile.Width + 10

        cmdHelp.Top = cmdCancel.Top
        cmdHelp.Left = cmdSaveAsProjectFile.Left + cmdSaveAsProjectFile.Width + 10

        cmdLookFor.Top = cmdCancel.Top
        cmdLookFor.Left = cmdHelp.Left + cmdHelp.Width + 10

        y3 = y4 + (cmdCancel.Height + 10)

        With grpFindImagesWithoutPosFile
            .Top = y3
            .Width = x - 20
            .Left = 20
            ' The group takes the rest of the window height, clamped at 0 for windows shorter than
            ' the top rows.
            .Height = Math.Max(0, Me.Height - y3 - SystemInformation.FrameBorderSize.Height - 30)
            panSearchbox.Left = .Width - panSearchbox.Width - 10
            ' The search panel sits at the bottom right of the group, but never closer than 5 px
            ' to the group's top.
            panSearchbox.Top = Math.Max(5, .Height - panSearchbox.Height - 1)
            txtInfo.Width = panSearchbox.Left - 20
            txtInfo.Height = grpFindImagesWithoutPosFile.Height - 30
            lstFiles.Width = panSearchbox.Left - 20
            lstFiles.Height = grpFindImagesWithoutPosFile.Height - 30
        End With
        ' The button is a child of lstFiles but is placed from txtInfo's size, which matches
        ' because both are given the same width and height just above.
        With Me.cmdCopyToClipboard
            .Top = txtInfo.Height - .Height - 25
            .Left = txtInfo.Width - .Width - 25
        End With
        With Me.cmdCancelThis
            .Top = panSearchbox.Top - cmdCancel.Height - 10
            .Left = panSearchbox.Left + 5
        End With
        With Me.lblUseF2
            .Top = 10
            .Left = lstFiles.Left + lstFiles.Width + 10
        End With
    End Sub

    Private Sub cmdClearName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClearName.Click
        txtProjectName.Text = ""
    End Sub

    Private Sub cmdClearImgTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClearImgTree.Click
        ' Setting "" rather than the placeholder still yields "" through the helper. The shared
        ' path is cleared at once, and a later Cancel restores it from the snapshot.
        txtImageFilesDirectories.Text = ""
        p_projectImgPath = _txtImageFilesDirectoriesText()
    End Sub

    Private Sub cmdClearPosTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClearPosTree.Click
        txtPosFilesDirectories.Text = ""
        p_projectPosPath = _txtPosFilesDirectoriesText()
    End Sub

    Private Sub cmdOpenProjectFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpenProjectFile.Click

        Dim OpenFileDialog As New OpenFileDialog
        Dim oldPath As String = ""

        OpenFileDialog.InitialDirectory = p_projectFilesPath
        OpenFileDialog.Filter = "CooRecorder project files (*.CooRproj)|*.CooRproj"
        OpenFileDialog.FilterIndex = 1
        OpenFileDialog.Title = "Open a CooRecorder project file"

        ' If file was selected for opening, parse out filename
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

            If OpenFileDialog.FileName = "" Then Exit Sub


            ' Each line is split into its first word (uppercased, so keywords are
            ' case-insensitive) and the trimmed rest of the line. Unknown first words, such as the
            ' "#" header written by writeProjectData, are ignored. A repeated keyword keeps its
            ' last value.
            Dim fN As Integer = FreeFile()
            FileOpen(fN, OpenFileDialog.FileName, OpenMode.Input)
            Dim key As Integer = 1
            Dim temp As String
            Dim firstWord As String = ""
            Dim data As String = ""
            Dim filesListed As Integer = 0
            Dim projectImg As String = ""
            Dim projectPos As String = ""
            Dim retdrive As String
            Dim retPath As String
            Dim retFile As String

            While Not EOF(fN)
                temp = LineInput(fN)
                key = 1
                firstWord = UCase(getword(temp, key))
                data = Trim(Mid(temp, key))

                If firstWord = "PROJECTNAME" Then
                    ' The name is applied immediately, so a file rejected by the check below still
                    ' changes the project name.
                    p_projectName = data
                ElseIf firstWord = "IMAGETREE" Then
                    projectImg = data
                    filesListed += 1
                ElseIf firstWord = "POSTREE" Then
                    projectPos = data
                    filesListed += 1
                End If
            End While

            FileClose(fN)

            ' filesListed counts IMAGETREE and POSTREE lines together, so the check needs at least
            ' two such lines in total.
            If filesListed < 2 Then
                MsgBox("That was not a proper CooRecorder project file!")
                Exit Sub
            End If

            Dim errMsg As String = ""

            ' Missing directories are still stored and displayed. The message is shown only after
            ' the config has been saved.
            If Not IO.Directory.Exists(projectPos) Then
                errMsg = ".pos files directory (tree) """ & projectPos & """ does not exist!"
            End If

            If Not IO.Directory.Exists(projectImg) Then
                If errMsg <> "" Then errMsg += vbCrLf
                errMsg += "Image files directory (tree) """ & projectImg & """ does not exist!"
            End If

            p_projectPosPath = projectPos
            p_projectImgPath = projectImg

            displayPaths()

            retdrive = ""
            retPath = ""
            retFile = ""

            ' The fourth piece is the extension, as lstFiles_Click and saveProjectData show. The
            ' first piece becomes p_projectFilesPath, which both project dialogs use as their
            ' starting directory.
            takeFileNameIntoPieces(OpenFileDialog.FileName, retdrive, retPath, retFile)

            p_projectFilesPath = retdrive

            'Save the new project file directory path in the config file
            Call saveParam("")

            If errMsg <> "" Then
                MsgBox(errMsg, MsgBoxStyle.OkOnly, "Cannot find directory!")
            End If

        End If

    End Sub

    Private Sub cmdSaveAsProjectFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveAsProjectFile.Click
        saveProjectData()
    End Sub

    ''' <summary>
    ''' Any runtime error jumps to ende, where Err.Description is non-empty only if an error
    ''' occurred. The dialog is disposed on every path out.
    ''' </summary>
    Private Sub saveProjectData()
        'Saves project data to file
        On Error GoTo ende
        Dim SaveFileDialog As New SaveFileDialog

        Dim defaultProjectFilesPath As String = p_projectFilesPath
        ' Without a remembered project directory, the dialog starts in the last-used directory.
        If defaultProjectFilesPath = "" Then defaultProjectFilesPath = p_lastPath

        p_projectName = Trim(txtProjectName.Text)

        SaveFileDialog.InitialDirectory = defaultProjectFilesPath
        ' The suggested file name is the trimmed project name, so an empty name suggests just
        ' ".CooRproj".
        SaveFileDialog.FileName = p_projectName & ".CooRproj"
        Dim SaveFileName As String = ""

        'If file was selected for opening, parse out filename
        If SaveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If SaveFileDialog.FileName = "" Then GoTo ende
            SaveFileName = SaveFileDialog.FileName
            Dim oldExt As String = ""
            Dim force As Boolean
            Dim retDrive As String = ""
            Dim retPath As String = ""
            force = takeFileNameIntoPieces(SaveFileName, retDrive, retPath, oldExt)

            ' The extension piece is replaced, so whatever extension was typed, the file is
            ' written with ".CooRproj".
            oldExt = ".CooRproj"
            SaveFileName = retDrive & retPath & oldExt

            If writeProjectData(SaveFileName) Then
                MsgBox("Project path data written to " & SaveFileName)
                p_projectFilesPath = retDrive
                'Save the new project file directory path in the config file
                Call saveParam("")
            Else
                MsgBox("Could not write to that file!")
            End If
        End If
ende:
        If Err.Description <> "" Then MsgBox("Error info: " & Err.Description)
        If SaveFileDialog IsNot Nothing Then
            SaveFileDialog.Dispose()
            SaveFileDialog = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when all lines were written. An error jumps to ende and the function
    ''' returns its default, False. The stored paths are the shared variables, not the text boxes.
    ''' </summary>
    Private Function writeProjectData(ByVal filename As String) As Boolean
        'saves project data to a file
        On Error GoTo ende

        Dim fN As Integer = FreeFile()

        FileOpen(fN, filename, OpenMode.Output)
        PrintLine(fN, "#Syrenia CooRecorder project file")
        PrintLine(fN, "PROJECTNAME " & p_projectName)
        PrintLine(fN, "IMAGETREE " & p_projectImgPath)
        PrintLine(fN, "POSTREE " & p_projectPosPath)
        FileClose(fN)
        Return True
ende:
    End Function

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        helpModeOnOff()
    End Sub

    ''' <summary>
    ''' Switching help on hides the result list and shows txtInfo with the help text. Switching it
    ''' off reverses this, then the form is resized and laid out again.
    ''' </summary>
    Private Sub helpModeOnOff()
        Dim helpMode2 As Boolean
        helpMode2 = Not Me.txtImgInfo.Visible
        helpMode = Not helpMode

        cmdHelp.Text = IIf(helpMode, "Close help", "Help").ToString
        If helpMode Then
            Me.lstFiles.Visible = False
            Me.txtInfo.Visible = True
        Else
            Me.lstFiles.Visible = True
            Me.txtInfo.Visible = False
        End If
        updateFormSize()

        doResize()
    End Sub

    ''' <summary>
    ''' The width is always reset to 800. The height is at least 600 in help mode, at least 430 once
    ''' loaded, and a compact 155 before Load has run, which shows only the path rows.
    ''' </summary>
    Private Sub updateFormSize()
        Static lastdetails As String = ""

        Me.txtImgInfo.Visible = helpMode
        Me.txtPosInfo.Visible = helpMode
        Me.Width = 800

        If helpMode Then
            Me.txtInfo.Text = helpFindMissingPos
            Me.txtInfo.BackColor = SystemColors.Info
            Me.cmdCopyToClipboard.Visible = False
            Me.Height = Math.Max(Me.Height, 600)
        Else
            Me.txtInfo.Text = missingPosResult
            Me.txtInfo.BackColor = SystemColors.Window
            cmdCopyToClipboard.Visible = True
            If IAmLoaded Then
                Me.Height = Math.Max(Me.Height, 430)
            Else
                Me.Height = 155
            End If
        End If
    End Sub

    Private Sub cmdCopyToClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCopyToClipboard.Click
        ' Nothing is copied before a search has produced a report.
        If textToShow = "" Then Exit Sub
        My.Computer.Clipboard.SetText(textToShow)
        MsgBox("The text has been copied to your Windows Clipboard." & vbCrLf & "You can now paste (Ctrl-V) " _
        & "the Clipboard content into your text editor.")
    End Sub


    Private Sub cmdStartSearchPosFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStartSearchPosFiles.Click
        Call cmdStartSearchPosFiles_Click()
    End Sub

    ''' <summary>
    ''' The static guard and the disabled button together stop a second click from starting a nested
    ''' search while one is in progress.
    ''' </summary>
    Private Sub cmdStartSearchPosFiles_Click()
        Static isRunning As Boolean = False
        If isRunning Then Exit Sub
        isRunning = True
        cmdStartSearchPosFiles.Enabled = False
        startSearch()
        cmdStartSearchPosFiles.Enabled = True
        isRunning = False
    End Sub

    ''' <summary>
    ''' Validates the paths, commits the boxes to the shared variables, then runs the tree search
    ''' with Timer2 showing progress. The composed report is stored and listed at the end. Every
    ''' exit, including the early GoTo ones, passes through ende, which resets the guard.
    ''' </summary>
    Private Sub startSearch()
        Static running As Boolean = False

        justLoaded = False
        If running Then Exit Sub
        running = True

        If helpMode Then Call helpModeOnOff()

        Dim summary As String
        Dim retDirArray(0 To 0) As String
        Dim tree As treeTestT

        summary = ""
        Me.lstFiles.Items.Clear()

        If rdInImageFilesTree.Checked Then
            tree = treeTestT.IMAGETREE
        ElseIf rdInPosFilesTree.Checked Then
            tree = treeTestT.POSTREE
        Else
            tree = treeTestT.BOTHTREES
        End If

        ' An image tree is always required. The .pos tree is required only when the search
        ' includes the .pos tree or both trees.
        If _txtImageFilesDirectoriesText() = "" Then
            summary = "You always have to specify an ""Image files directory tree""!"
        Else
            If tree = treeTestT.POSTREE And _txtPosFilesDirectoriesText() = "" Then
                summary = "There is no ""Pos files directory tree"" specified!"
            End If
            If tree = treeTestT.BOTHTREES And (_txtImageFilesDirectoriesText() = "" Or _txtPosFilesDirectoriesText() = "") Then
                summary = "Both the ""Image files directory tree"" and the ""Pos files directory tree"" have to be specified!"
            End If
        End If

        If summary <> "" Then
            MsgBox(summary)
            GoTo ende
        End If

        ' Uppercase prefix comparison. Paths picked through getDirectory end in "\", so "D:\WOOD\"
        ' is not taken as a prefix of "D:\WOODLAND\".
        If tree = treeTestT.BOTHTREES Then
            Dim u1 As String
            Dim u2 As String
            u1 = UCase(_txtImageFilesDirectoriesText())
            u2 = UCase(_txtPosFilesDirectoriesText())
            If u1.StartsWith(u2) Then
                summary = "Your "".pos files directory tree"" is part of your ""Image files directory tree""" + vbCrLf _
                & "Please direct your search only to your ""Image files directory tree"""
            ElseIf u2.StartsWith(u1) Then
                summary = "Your ""image files directory tree"" is part of your ""Pos files directory tree""" + vbCrLf _
                & "Please direct your search only to your ""Pos files directory tree"""
            End If
        End If

        If summary <> "" Then
            MsgBox(summary)
            GoTo ende
        End If
        If helpMode Then
            helpMode = False
            doResize()
            updateFormSize()
        End If
        ' The search reads the shared variables, so the box contents are committed first, even
        ' though the form has not been closed with OK.
        Call savePathsToMemory()
        Call syrenia_DoEvents(0)

        summary = ""
        resultText = ""
        cancelled = False
        Timer2.Enabled = True

        ' A visible cancel button also makes FormClosing treat a close during the search as
        ' Cancel.
        cmdCancelThis.Visible = True

        ' Counters shown by the Timer2 tick, reset so each search counts from zero.
        dirProcessed = 0
        filesProcessed = 0

        ' The checkbox excludes images that have one .pos file, hence the Not.
        matchImageFilesToPosFiles(p_projectImgPath, p_projectPosPath, tree, Not Me.chkExcludeImgWithOnePos.Checked, resultText, summary, cancelled)

        cmdCancelThis.Visible = False
        Timer2.Enabled = False

        Call syrenia_DoEvents(0)
        ' Report layout: the summary, a blank line, then the result lines. savedReport lets
        ' openProject show it again later.
        textToShow = summary & vbCrLf & vbCrLf & resultText
        If cancelled Then textToShow += vbCrLf + "Cancelled by operator!"
        savedReport = textToShow
        addToListView(textToShow)

ende:
        running = False
        Timer2.Enabled = False
    End Sub

    ''' <summary>
    ''' addToListView clears and refills the whole list, so it is called only when the progress text
    ''' has changed since the last tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Static color As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
        Static lastMsg As String = ""
        Dim aListItem As ListViewItem = Nothing
        Dim info As String = resultText + vbCrLf + "Directories processed: " & dirProcessed.ToString & "  Image files found: " & filesProcessed

        If info <> lastMsg Then
            addToListView(info)
            cmdCancelThis.Focus()
            lastMsg = info
        End If
        syrenia_DoEvents(0)

    End Sub

    ''' <summary>
    ''' Splits the message into rows and replaces the list contents with one black item per row.
    ''' lstFiles_Click later treats an item's text as a possible file path.
    ''' </summary>
    Private Sub addToListView(ByVal msg As String)
        Dim aListItem As ListViewItem
        Dim lines As String() = {}
        Dim i1 As Integer
        Dim info As String
        aListItem = Nothing
        Dim color As Integer
        color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
        lines = getRowsFromMultiRowString(msg)
        Me.lstFiles.Items.Clear()
        For i1 = 0 To lines.Length - 1
            info = lines(i1)
            aListItem = Nothing
            listViewLib.addListItem(Me.lstFiles, aListItem, Nothing, color, info, "", "", "", "", "", "", "", "", "", "", "", "", "", "")
        Next
    End Sub

    ''' <summary>
    ''' Leaves help mode, enlarges a small window, shows the one-time hint when no last paths exist,
    ''' and offers to start a search if the list is empty.
    ''' </summary>
    Private Sub cmdLookFor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLookFor.Click
        If helpMode Then helpModeOnOff()

        If Me.Height < 400 Then Me.Height = 600

        If justLoaded And
            p_lastImagePath = "" And
            p_lastPosPath = "" Then
            justLoaded = False
            MsgBox("To search for unmeasured images, set up your paths and click ""Search""!", MsgBoxStyle.OkOnly, "CooRecorder help")
        End If

        If lstFiles.Items.Count = 0 Then
            If MsgBox("Start Search now?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then cmdStartSearchPosFiles_Click()
        Else
            cmdStartSearchPosFiles.Focus()
        End If
    End Sub

    Private Sub cmdDefaultSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDefaultSettings.Click
        ' Only the boxes are reset. The shared paths change when savePathsToMemory runs, on OK, on
        ' Save or at the start of a search.
        txtProjectName.Text = ""
        txtImageFilesDirectories.Text = clickToSpecify
        txtPosFilesDirectories.Text = clickToSpecify
    End Sub

    Private Sub lstFiles_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstFiles.Click

        On Error GoTo ende
        Dim textProblem As String = ""

        If Not Me.lstFiles.FocusedItem Is Nothing Then
            Dim fullFileName As String
            Dim drive As String = ""
            Dim path As String = ""
            Dim ext As String = ""

            ' Report lines that are not paths are filtered out by lookfile and
            ' takeFileNameIntoPieces. An existing file with extension .pos, in any case, opens as
            ' a .pos file, and any other existing file is set up as an image.
            fullFileName = Trim(Me.lstFiles.FocusedItem.Text)
            If Not fullFileName = "" Then
                If lookfile(fullFileName) Then
                    If takeFileNameIntoPieces(fullFileName, drive, path, ext) Then
                        If UCase(ext) = ".POS" Then
                            Call frmMain.openPosFile(fullFileName, False)
                        Else
                            Call frmMain.setupImageFile(fullFileName, textProblem)
                        End If
                    End If
                End If
            End If
        End If
ende:
        If textProblem <> "" Then MsgBox("Internal error message was: " & textProblem)
        If Err.Number <> 0 Then MsgBox("Error info: " & Err.Description)
    End Sub

    Private Sub cmdCancelThis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelThis.Click
        ' Only sets the flag that was passed to the running search. The search itself decides when
        ' to stop.
        cancelled = True
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Commits the boxes and re-snapshots, so a later Cancel returns to these values rather
        ' than to those at opening.
        Call savePathsToMemory()
        old_p_projectImgPath = p_projectImgPath
        old_p_projectPosPath = p_projectPosPath
        old_p_ProjectName = p_projectName
        MsgBox("Your new project paths are now saved!")
    End Sub
End Class
