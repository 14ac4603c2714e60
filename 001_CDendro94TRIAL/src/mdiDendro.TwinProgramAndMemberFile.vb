' Implements the main window's menu and toolbar handlers and its link to a twin program, plus the
' memberFile record for one collection member. The open handlers pick files through dialogs and
' send each one, by extension, to the matching loader. Window message 1024 carries a byte pair
' that CooRecorderCommunication.BS builds into a string. When the string is complete, its StringOK
' event hands a file name to SB_StringOK, which reloads or loads that sample. The nested
' communication class supplies the twin program's executable path and a command naming the top
' sample window's file. Several handlers share winOnTop, p_lastInputDirectory and the persisted
' parameters written through setParameter.
Option Strict Off
Option Explicit On
Imports CDendro94TRIAL.treelib

Partial Friend Class mdiDendro
    Inherits System.Windows.Forms.Form
#Region "Variables"

#End Region
#Region "Globals as messages"
#End Region
#Region "Syrenia folks"
#Region "Module parameters"
    ''' <summary>
    ''' Lets the user pick one collection file, starting in the last path remembered for that type,
    ''' and opens it through open_FIL_fileCollection. A cancelled dialog leaves FileName empty and
    ''' ends at ExitHandler. Error number 32755 ends the sub without a message; any other error is
    ''' reported together with the directory the dialog started in.
    ''' </summary>
    Private Sub mnuOpenFIL_Collection_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenFIL_Collection.Click
        Dim direct As String
        Dim myCollection As dendroCollection = Nothing
        direct = ""

        Dim CD As System.Windows.Forms.OpenFileDialog

        Dim initialDirectory As String = ""
        Dim curDir As String = ""

        On Error GoTo ErrorHandler
        CD = New System.Windows.Forms.OpenFileDialog
        CD.InitialDirectory = lastPath(fileTypeT.FILTYPE)
        CD.Filter = "Collection files (*.fil)|*.fil"
        CD.FilterIndex = 1
        CD.ShowReadOnly = False
        CD.ShowDialog()
        If CD.FileName = "" Then GoTo ExitHandler
        open_FIL_fileCollection(CD.FileName)

ExitHandler:
        CD.Dispose()
        Exit Sub

ErrorHandler:
        If CD IsNot Nothing Then
            initialDirectory = CD.InitialDirectory
            CD.Dispose()
        End If
        If Err.Number = 32755 Then Exit Sub
        MsgBox("mnuOpenCollection_Click: Could not open any file, because" & vbCrLf & Err.Number & " " & Err.Description & vbCrLf & "Directory to open was: " & initialDirectory)
    End Sub

    ''' <summary>
    ''' Clearing the back colour here undoes the red highlight that publishErrorReport sets, so the
    ''' highlight lasts only until the user opens the reports.
    ''' </summary>
    Private Sub ErrorReportsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ErrorReportsToolStripMenuItem.Click
        ErrorReportsToolStripMenuItem.BackColor = System.Drawing.Color.Empty
        frmErrorReports.doShow()

    End Sub

    ''' <summary>
    ''' Makes the reports menu item visible and red so that the user notices a new report, then
    ''' returns whatever frmErrorReports.publishError reports for the text.
    ''' </summary>
    Public Function publishErrorReport(ByVal txt As String) As Boolean
        ErrorReportsToolStripMenuItem.Visible = True
        ErrorReportsToolStripMenuItem.BackColor = System.Drawing.Color.Red

        Return frmErrorReports.publishError(txt)
    End Function

    ''' <summary>
    ''' Only shows noDecadalWriteMsg and returns; the local settings are assigned but never read.
    ''' </summary>
    Private Sub mnuSaveByStemRWL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveByStemRWL.Click
        Dim forWrite As eSumByStem
        Dim onlyIfAllSamesHaveResiduals As Boolean
        forWrite = eSumByStem.eSUMBYSTEMALLDATA
        onlyIfAllSamesHaveResiduals = True
        MsgBox(noDecadalWriteMsg)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Only shows noDecadalWriteMsg; the local settings are assigned but never read.
    ''' </summary>
    Private Sub mnuSaveByStemHeidelberg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveByStemHeidelberg.Click
        Dim forWrite As eSumByStem
        Dim onlyIfAllSamesHaveResiduals As Boolean
        forWrite = eSumByStem.eSUMBYSTEMALLDATA
        onlyIfAllSamesHaveResiduals = True
        MsgBox(noDecadalWriteMsg)

    End Sub

    ''' <summary>
    ''' Only shows noDecadalWriteMsg.
    ''' </summary>
    Private Sub mnuSaveDetrendedRWL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveDetrendedRWL.Click
        Dim forWrite As eSumByStem
        forWrite = eSumByStem.eNO_SUMBYSTEM
        MsgBox(noDecadalWriteMsg)

    End Sub

    ''' <summary>
    ''' Only shows noDecadalWriteMsg.
    ''' </summary>
    Private Sub mnuSaveDetrendedHeidelberg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveDetrendedHeidelberg.Click
        Dim forWrite As eSumByStem
        forWrite = eSumByStem.eNO_SUMBYSTEM
        MsgBox(noDecadalWriteMsg)

    End Sub
    ''' <summary>
    ''' A right click only starts the help for locating the twin program's executable and does not
    ''' switch over. A left click checks the top window first: a .wid sample requires Ctrl to be
    ''' held, and unsaved data asks for confirmation. The Ctrl state is then passed to
    ''' enterTwinProgram.
    ''' </summary>
    Private Sub tsBtn_ToCooRecorder_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tsBtn_ToCooRecorder.MouseDown
        Dim requestForChangingCooRecorderProgramPath As Boolean = e.Button = Windows.Forms.MouseButtons.Right
        Dim CTRLdown As Boolean = My.Computer.Keyboard.CtrlKeyDown
        If requestForChangingCooRecorderProgramPath Then
            Dim msg As String = ""
            Dim changeCooRecorderExeFileName As Boolean = False
            CooRecorderCommunication.twinProgram_getHelpToFindYourVersion(msg, changeCooRecorderExeFileName)
            Exit Sub

        End If
        If winOnTop IsNot Nothing Then
            If winOnTop.isFrmSample Then
                ' The extension is upper-cased first, so ".wid" and ".WID" both match.
                Dim isWID As Boolean = UCase(winOnTop.myRingchain.fullFileName).EndsWith(".WID")
                If isWID And Not CTRLdown Then
                    MsgBox("To open a .wid file as your reference in CooRecorder," & vbCrLf & "please press the control key before you click the CooRecorder icon!")
                    Exit Sub
                End If
                If winOnTop.unSaved Then
                    If MsgBox("You have unsaved data which cannot be displayed in CooRecorder." & vbCrLf & "Anyhow turn over to CooRecorder?", MsgBoxStyle.OkCancel) = vbCancel Then Exit Sub
                End If

            End If
        End If

        CooRecorderCommunication.enterTwinProgram(CTRLdown)
    End Sub

#End Region

#Region "twin Program (CooRecorder) Communication"
    ''' <summary>
    ''' Message number 1024 carries one byte in WParam and one in LParam, which are handed to the
    ''' string builder. All other messages go to the base form handler, so normal window behaviour
    ''' is kept.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim dummy As String
        twinMessages.Listen(Me) ' once: CooRecorder's messages come to this window (stubs/twinMessages.vb)
        Select Case m.Msg
            Case 1024
                If CInt(m.WParam) = 0 And CInt(m.LParam) = 0 Then
                    dummy = ""
                End If
                ' CByte needs each parameter to lie within 0 to 255; a larger value raises an
                ' overflow error inside WndProc.
                CooRecorderCommunication.BS.BuildString(CByte(CInt(m.WParam)), CByte(CInt(m.LParam)))
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

    ''' <summary>
    ''' Receives the completed string from the builder and treats it, trimmed, as a file name. If an
    ''' open sample window already shows that file, switchToSample returns it and the window
    ''' reloads. Otherwise the file is loaded as new. When a reference chain exists and the newly
    ''' topmost window is a sample, cmdDoKorr3_Click is run on it, and finally the menus are
    ''' re-enabled.
    ''' </summary>
    Private Sub SB_StringOK(ByVal Result As String) Handles BS.StringOK
        Result = Trim(Result)
        Dim FexistCheck As Boolean
        Dim loadFileAlternatives As fileTypeT = fileTypeT.NOTYPE
        FexistCheck = False
        Dim sampleForm As frmSample = Nothing
        If switchToSample(Result, "", sampleForm) Then
            sampleForm.cmdReload_Click()
        Else
            loadSampleDataFile(Result, loadFileAlternatives, FexistCheck)
            If refChain IsNot Nothing AndAlso winOnTop IsNot Nothing AndAlso winOnTop.isFrmSample Then
                CType(winOnTop.frm, frmSample).cmdDoKorr3_Click()
            End If
            enableMenues()
        End If
    End Sub

    ''' <summary>
    ''' Adapts twinCommunication to this application by supplying the executable path from the
    ''' shared p_CooRecorderExeFileName and the command naming the current file.
    ''' </summary>
    Private Class _CooRecorderCommunication
        Inherits twinCommunication
        Public Sub New(ByVal _prgId1 As String, ByVal _prgId2 As String, ByVal _BS As BuildPostString)
            MyBase.New(_prgId1, _prgId2, _BS)
        End Sub
        ''' <summary>
        ''' Updates the shared field first so that it is used at once, then persists it with
        ''' setParameter so that the choice survives a restart.
        ''' </summary>
        Public Overrides Sub save_TwinProgramExeFileName(ByVal filename As String)
            mdiDendro.p_CooRecorderExeFileName = filename
            setParameter(pNameT.eCOORECORDEREXEFILE, mdiDendro.p_CooRecorderExeFileName, True)
            MsgBox("Ok! From now on " & mdiDendro.p_CooRecorderExeFileName & vbCrLf & " will be used when you click the CooRecorder icon in CDendro!" & vbCrLf & vbCrLf & "You can change this selection if you right-click on the CooRecorder icon!")
        End Sub
        Public Overrides Function get_TwinProgramExeFileName() As String
            Return mdiDendro.p_CooRecorderExeFileName

        End Function
        ''' <summary>
        ''' Returns an empty string unless the top window is a sample. A .pos-type sample or a .wid
        ''' file is named by its full path, and any other sample by its alias name. requestAsRef
        ''' prefixes "SETREF:", so a .wid file at C:\d\a.wid becomes "SETREF:C:\d\a.wid".
        ''' </summary>
        Public Overrides Function CurrentPOS_Or_WIDFilenameCMD(Optional ByVal requestAsRef As Boolean = False) As String

            If mdiDendro.winOnTop Is Nothing Then Return ""
            If mdiDendro.winOnTop.isFrmSample Then
                Dim isWID As Boolean = UCase(mdiDendro.winOnTop.myRingchain.fullFileName).EndsWith(".WID")
                Dim religionDoesntWorkHere As String = ""
                If requestAsRef Then religionDoesntWorkHere = "SETREF:"
                If mdiDendro.winOnTop.fileType = fileTypeT.POSTYPE Or isWID Then
                    Return religionDoesntWorkHere & mdiDendro.winOnTop.myRingchain.fullFileName
                Else
                    Return religionDoesntWorkHere & mdiDendro.winOnTop.aliasName
                End If
            Else
                Return ""
            End If
        End Function
        ''' <summary>
        ''' Always reports no changed data.
        ''' </summary>
        Public Overrides Function changedDataWithinACurrentPosfile() As Boolean
            Return False
        End Function

    End Class


#End Region

    Private Sub SetHeavyDetrendParametersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetHeavyDetrendParametersToolStripMenuItem.Click
        frmSetHeavyDetrend.setHeavyDetrendParametersFromMenu()
    End Sub

    ''' <summary>
    ''' The count is shown only when the refresh function returns True; updatedMembers is filled
    ''' through ByRef.
    ''' </summary>
    Private Sub mnuRefreshReloadPosFilesOf_a_filCollection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefreshReloadPosFilesOf_a_filCollection.Click
        Dim updatedMembers As Integer = 0
        If winOnTopIsDotFilWithPosMembers_RefreshHandling(True, updatedMembers) Then
            MsgBox(updatedMembers.ToString & " members updated!")
        End If
    End Sub

    Private Sub TryRetrieveOldParametersFromAnOldCDendroVersionParameterFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TryRetrieveOldParametersFromAnOldCDendroVersionParameterFile.Click
        ' Passes True to readParameters; the flag's meaning is defined there.
        parameters.readParameters(True)
    End Sub

    Private Sub mnuSyreniaWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSyreniaWebHelp.Click
        ' Any failure to start the browser lands at Error_Renamed and is reported with the error
        ' text.
        On Error GoTo Error_Renamed
        openHelp("http://www.vendor.example/forfun/dendro")
        Exit Sub
Error_Renamed:
        MsgBox("Could not start your browser" & vbCrLf & Err.Description)

    End Sub

    Private Sub mnuOpenSyreniaNews_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenSyreniaNews.Click
        ' The two flags passed here differ from the unread-news handler only in the first
        ' argument.
        frmNewsBrowser.displaySyreniaNews(True, True)

    End Sub

    Private Sub mnuShowUnreadNews_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuShowUnreadNews.Click
        frmNewsBrowser.displaySyreniaNews(False, True)

    End Sub

    ''' <summary>
    ''' Does nothing until IAmLoaded is set. Otherwise it flips the automatic news flag, shows the
    ''' check mark when display is disabled, and persists the flag as "T" or "F".
    ''' </summary>
    Private Sub mnuSyreniaNewsLookupDisable_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSyreniaNewsLookupDisable.Click
        If IAmLoaded = False Then Exit Sub
        p_enableAutomaticNewsDisplay = Not p_enableAutomaticNewsDisplay
        mnuSyreniaNewsLookupDisable.Checked = Not p_enableAutomaticNewsDisplay
        setParameter(pNameT.eENABLEAUTOMATICNEWSDISPLAY, IIf(p_enableAutomaticNewsDisplay, "T", "F"), True)
        Dim msg As String = "Checking weekly for CDendro & CooRecorder news" & vbCrLf & "has been turned " & IIf(p_enableAutomaticNewsDisplay, "ON", "OFF")
        MsgBox(msg, , "Syrenia news display")
    End Sub

    ''' <summary>
    ''' Adds every .pos file, and optionally every .wid file, under a chosen folder tree to the
    ''' target collection. Files are counted first to size the progress display, and then added in
    ''' one pass per file type. The ErrorHandler label is also reached on normal completion;
    ''' Err.Number is then 0, so no message appears, and the dialog and wait cursor are always
    ''' released.
    ''' </summary>
    Private Sub mnuSelectDirectoryTreeToAddFrom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSelectDirectoryTreeToAddFrom.Click
        On Error GoTo ErrorHandler
        If Not targetCollectionSelected() Then Exit Sub

        Dim specificFileNameSpecifications As String
        Dim targetCollection As ringChain
        Dim directory As String
        Dim FExist As Boolean
        Dim datedYear As Integer
        Dim isDated As Boolean
        Dim memberOffset As Integer
        Dim memberYears As Integer
        Dim FD As System.Windows.Forms.FolderBrowserDialog
        Dim WidTypeAsWell As Boolean
        FD = New System.Windows.Forms.FolderBrowserDialog
        FD.Description = "Select the topmost directory from where to pick your .pos files"
        FD.ShowNewFolderButton = False
        FD.SelectedPath = p_lastInputDirectory
        Dim cCount As Integer 'counting fils to add and name them 1 to x at listing in a collection
        Dim msgBoxSelection As MsgBoxResult
        cCount = 0
        If FD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            directory = FD.SelectedPath
            p_lastInputDirectory = directory
            WidTypeAsWell = False
            msgBoxSelection = MsgBoxResult.Cancel
            ' Cancel skips the whole add, No adds .pos files only, and Yes adds both types.
            msgBoxSelection = MsgBox("Add also all .wid files?", MsgBoxStyle.YesNoCancel)
            If msgBoxSelection <> MsgBoxResult.Cancel Then
                WidTypeAsWell = msgBoxSelection = MsgBoxResult.Yes

                Dim di As New IO.DirectoryInfo(directory)
                cCount = 0
                ' This counting pass exists only for the progress display; the files are
                ' enumerated again when they are added.
                For Each aFd As IO.FileInfo In di.GetFiles("*.pos", IO.SearchOption.AllDirectories)
                    cCount += 1
                Next

                If WidTypeAsWell Then
                    For Each aFd As IO.FileInfo In di.GetFiles("*.wid", IO.SearchOption.AllDirectories)
                        cCount += 1
                    Next
                End If

                Dim foundFileName As String
                Dim posFExist As String = ""
                Dim aSequenceWasFound As Boolean = False
                Dim PosOrWidCount As Integer = 0
                Dim newFileTypeT As fileTypeT

                'cDendro 2019 possibility to display initial info and speed dito
                Dim UseTimeLeftCounter As Boolean = False
                Dim targetCollectionForTimeCounter As dendroCollection = Nothing
                Dim FRM As frmCollection = Nothing
                targetCollectionForTimeCounter = getTargetCollection()
                If targetCollectionForTimeCounter IsNot Nothing Then
                    FRM = targetCollectionForTimeCounter.frm
                    ' The time-left counter is used only for more than 200 files and only when the
                    ' collection has a form; for example, 150 .pos plus 60 .wid files gives 210
                    ' and turns it on.
                    UseTimeLeftCounter = cCount > 200 And FRM IsNot Nothing
                    If UseTimeLeftCounter Then
                        targetCollectionForTimeCounter.startJobCount(cCount, FRM.prgBar, FRM.lblTimeLeft)
                        FRM.lblTimeLeft.Text = "Adding the data..."
                        FRM.lblTimeLeft.Visible = True
                        syrenia_DoEvents(0)
                    End If
                End If
                useWaitCursorSet()

                ' With .wid files chosen, the loop below runs twice, pass 0 for .pos and pass 1
                ' for .wid; otherwise it runs only pass 0.
                Dim bothTypeFilesLooped As Integer = CInt(IIf(WidTypeAsWell, 1, 0))

                For accordanceWithWidChoice As Integer = 0 To bothTypeFilesLooped

                    If accordanceWithWidChoice = 0 Then
                        specificFileNameSpecifications = "*.pos"
                        newFileTypeT = fileTypeT.POSTYPE
                    Else
                        specificFileNameSpecifications = "*.wid"
                        newFileTypeT = fileTypeT.WIDTYPE
                    End If

                    For Each posFI As IO.FileInfo In di.GetFiles(specificFileNameSpecifications, IO.SearchOption.AllDirectories)
                        foundFileName = posFI.DirectoryName & "\" & posFI.Name
                        targetCollection = Nothing
                        posFExist = ""
                        FExist = True
                        ' getDatingInfo fills the dating, offset, length and target collection
                        ' through ByRef; only a True result adds the file. On a False result,
                        ' FExist turned False counts the file in PosOrWidCount.
                        If getDatingInfo(foundFileName, newFileTypeT, "", datedYear, isDated, memberOffset, memberYears, posFExist, targetCollection, FExist, aSequenceWasFound) Then
                            Call addToCollection(sampleAddingT.eFROMSAMPLE, False, foundFileName, "", 0, memberOffset, memberYears, aSequenceWasFound, targetCollection, False, Nothing)
                        Else
                            If Not FExist Then
                                PosOrWidCount += 1
                            End If
                        End If
                        If UseTimeLeftCounter Then
                            targetCollectionForTimeCounter.stepJobCount(FRM.prgBar, FRM.lblTimeLeft)
                        End If

                        ' Exit For leaves only the inner file loop. aSequenceWasFound is not reset
                        ' between passes.
                        If PosOrWidCount > 0 Or aSequenceWasFound Then Exit For
                    Next
                Next
                ' The list view is refreshed once after all additions rather than per file.
                getTargetCollection.updateListView(True)
            End If
        End If
ErrorHandler:
        If Err.Number <> 0 Then MsgBox("mnuSelectDirectoryTreeToAddFrom_Click: Could not add all files, because" & vbCrLf & Err.Number & " " & Err.Description)
        If FD IsNot Nothing Then FD.Dispose()
        useWaitCursorReset()


    End Sub

    ''' <summary>
    ''' Opens any number of selected files and sends each one by upper-cased extension: .wid and
    ''' .pos to the sample loader, decadal formats to openDecadalCollection, .crn and .rwl_crns to
    ''' one load per chosen tag, .fil to the collection opener and .dat to openCollectionFiles. An
    ''' FexistCheck set by any loader stops the remaining files.
    ''' </summary>
    Private Sub mnuOpenANYCDendroFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenANYCDendroFile.Click
        Dim fileNames() As String
        Dim numOfFileNames As Integer
        Dim FexistCheck As Boolean
        Dim aExtension As String
        Dim i As Integer


        On Error GoTo ErrorHandler

        ReDim fileNames(-1)
        aExtension = ""
        FexistCheck = False

        If select_OpenDendroFiles("Open CDendro common data files", CDendroFilter, fileNames, numOfFileNames) Then
            Dim correctFileType As fileTypeT = fileTypeT.NOTYPE
            ' fileNames is 1-based here; index 0 is not used.
            For i = 1 To numOfFileNames
                aExtension = UCase(fileNameExtension(fileNames(i)))
                p_lastInputDirectory = ""
                ' removePath writes the file's directory into p_lastInputDirectory, so the next
                ' dialog starts where this file was.
                removePath(fileNames(i), p_lastInputDirectory)
                If aExtension = ".WID" Or aExtension = ".POS" Then
                    correctFileType = fileTypeT.NOTYPE
                    Call loadSampleDataFile(fileNames(i), "", correctFileType, FexistCheck, False)
                ElseIf aExtension = ".DEC" Or aExtension = ".RWL" Or aExtension = ".RWC" Or aExtension = ".FH" Or aExtension = ".TXT" Then
                    correctFileType = fileTypeT.NOTYPE
                    Call openDecadalCollection(fileNames(i), correctFileType, True, FexistCheck)
                ElseIf aExtension = ".CRN" Or aExtension = ".RWL_CRNS" Then
                    correctFileType = fileTypeT.CRNTYPE
                    Dim arrOfCRN_FileTags() As String
                    ' A .crn-type file may hold several chronologies; each tag the user picks is
                    ' loaded as its own sample.
                    arrOfCRN_FileTags = frmSelectCRNAlternatives.getRWL_CRNS_FileTags(fileNames(i), FexistCheck)
                    If FexistCheck Then Exit For
                    Dim warningAlreadyDone As Boolean = False
                    If arrOfCRN_FileTags IsNot Nothing Then
                        For j As Integer = 0 To arrOfCRN_FileTags.Length - 1
                            correctFileType = fileTypeT.CRNTYPE
                            Call loadSampleDataFile(fileNames(i), arrOfCRN_FileTags(j), correctFileType, FexistCheck, warningAlreadyDone)
                        Next
                    End If
                ElseIf aExtension = ".FIL" Then
                    open_FIL_fileCollection(fileNames(i))
                ElseIf aExtension = ".DAT" Then
                    ' A two-element array is built so that the single name sits at index 1,
                    ' matching the 1-based convention openCollectionFiles is given.
                    Dim singleFileAsCollection(1) As String
                    singleFileAsCollection(1) = fileNames(i)
                    openCollectionFiles(singleFileAsCollection, 1)

                End If
                If FexistCheck Then Exit For
            Next

        End If
        enableMenues()
        Exit Sub
ErrorHandler:
        MsgBox("Error in mnuOpenANYCDendroFile_Click: " & Err.Description)
    End Sub


    ''' <summary>
    ''' Shows a multi-select open dialog and returns True only when the user confirms and the names
    ''' could be retrieved into fileName with their count in fileNames. The start folder is the top
    ''' window's file folder when that setting is on and the folder exists, and p_lastInputDirectory
    ''' otherwise. Cancel or error leaves the result False.
    ''' </summary>
    Function select_OpenDendroFiles(ByVal header As String, ByVal filter As String, ByRef fileName() As String, ByRef fileNames As Integer) As Boolean
        On Error GoTo ErrorHandler
        Dim CD As System.Windows.Forms.OpenFileDialog

        Dim initialDirectory As String = ""
        Dim curDir As String = ""

        CD = New System.Windows.Forms.OpenFileDialog

        If frmMoreSettings.p_usePathOfCurrentWindow And winOnTop IsNot Nothing Then
            removePath(winOnTop.fullFilename, initialDirectory)
            If Not IO.Directory.Exists(initialDirectory) Then initialDirectory = ""
        End If

        If initialDirectory = "" Then initialDirectory = p_lastInputDirectory
        CD.Filter = filter
        ' FilterIndex is 1-based, so the second entry of the supplied filter is preselected.
        CD.FilterIndex = 2
        CD.ShowReadOnly = False
        CD.Multiselect = True
        CD.Title = header
        CD.InitialDirectory = initialDirectory

        If CD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If retrieveFileNamesFromOpenFileDialog(CD, fileName, fileNames) Then select_OpenDendroFiles = True
        End If

        CD.Dispose()
        Exit Function
ErrorHandler:
        If CD IsNot Nothing Then CD.Dispose()

        ' Error number 32755 returns False without a message.
        If Err.Number = 32755 Then Exit Function
        MsgBox("Select_OpenDendroFiles: Could not open any file, because" & vbCrLf & Err.Number & " " & Err.Description & vbCrLf & "Program stored in a write protected directory? (could probably not save current path info)" & vbCrLf & "Directory to open was: " & initialDirectory)

    End Function
#Region "Import"
    ''' <summary>
    ''' Imported columns come back as paths of .wid files. Each path that lookfile accepts is loaded
    ''' as a .wid sample; a Nothing or empty result ends the sub.
    ''' </summary>
    Private Sub ImportASingleColumnOfDataFromATable_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportASingleColumnOfDataFromATable.Click
        Dim pathsOfImportedWidFiles() As String = frmColumnExtractor.extractColumntextToWidFiles()
        If pathsOfImportedWidFiles Is Nothing Then Exit Sub
        If pathsOfImportedWidFiles.Length = 0 Then Exit Sub
        For i As Integer = 0 To pathsOfImportedWidFiles.Length - 1
            If lookfile(pathsOfImportedWidFiles(i)) Then
                Dim loadFileAlternatives As fileTypeT
                Dim FexistCheck As Boolean
                loadFileAlternatives = fileTypeT.WIDTYPE
                FexistCheck = False
                Call loadSampleDataFile(pathsOfImportedWidFiles(i), loadFileAlternatives, FexistCheck)

            End If
        Next
        Exit Sub

    End Sub

    Private Sub mnuImportAMulticolumnTableOfData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportAMulticolumnTableOfData.Click
        frmTabReader.importData()
    End Sub
#End Region


    ''' <summary>
    ''' Copies the member report only when the top window is a collection. Any error falls through
    ''' to the label and is dropped without a message.
    ''' </summary>
    Private Sub mnuCopyMemberInfoToClipboard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCopyMemberInfoToClipboard.Click
        On Error GoTo ErrorHandler
        If Not winOnTop Is Nothing Then
            If winOnTop.isFrmCollection Then
                CType(winOnTop.frm, frmCollection).copyMemberReportToClipboard()
            End If
        End If
ErrorHandler:


    End Sub
#End Region
End Class

#Region "Class"
''' <summary>
''' Holds one collection member's file identity, dating offset, status flags, stem grouping and
''' best-correlation results, together with its list item and optional decadal header.
''' </summary>
Friend Class memberFile
    Public fName As String
    Public fType As fileTypeT
    Public shortFilename As String
    Public path As String

    Public origFileInfo As String

    Public offset As Integer
    Public dated As Boolean
    Public years As Integer
    Public blocked As Boolean
    Public disConnected As Boolean
    Public disabled As Boolean
    Public wasDisconnectedAtCall As Boolean


    Public coreId As String
    Public familyId As String
    Public newCoreId As String
    Public Property memberIdent() As String
        Get
            Return _memberIdent
        End Get
        Set(ByVal Value As String)
            _memberIdent = Value
        End Set
    End Property
    Private _memberIdent As String

    Public tag As Short

    Public failedMember As Boolean
    Public zeroValues As Integer

    Public sameStem As Boolean
    Public stemNumber As Integer
    ''' <summary>
    ''' Starts at 1 so that a member counts itself before any same-stem grouping.
    ''' </summary>
    Public membersOfSameStem As Integer = 1

    Public bestCorr_Exist As Boolean
    Public bestCorr_niceName As String
    Public bestCorr_Corr As Single
    Public bestCorr_TTest As Single
    Public bestCorr_Year As Integer
    Public bestCorr_Offset As Integer
    Public bestCorr_overlap As Integer
    Public bestCorr_refLng As Integer
    Public bestCorr_comment As String
    Public bestcorr_Info As String
    Public warning As String

    Public bestcorr_AsDatedCorr As Single
    Public bestcorr_AsDatedTTest As Single
    Public bestcorr_asDatedOverlap As Integer
    Public bestcorr_skeletonChi2 As Single
    Public bestcorr_skeletonCorrx As Single
    Public done As Boolean
    Public bestQualityPosExtendedSaved As selectorDef.qualityOfPosExtendedT
    Public listVItem As System.Windows.Forms.ListViewItem = Nothing
    Public columnWidth As Integer

    Public presentedRingChain As ringChain = Nothing

    Public decHeader As clsTextBlock 'the part of a fh or rwl file (header part)
    ''' <summary>
    ''' Yields the member's dated year from the collection. A dated collection gives its year minus
    ''' offset, so 1990 with offset 5 gives 1985; an undated one gives -offset. Nothing for the
    ''' collection returns Nothing, which is 0 as an Integer.
    ''' </summary>
    Default Public ReadOnly Property yearDated(ByVal myCollection As dendroCollection) As Integer
        Get
            If myCollection Is Nothing Then
                Return Nothing
            ElseIf myCollection.dated Then
                Return myCollection.yearDated - offset
            Else
                Return -offset
            End If
        End Get
    End Property
    ''' <summary>
    ''' A non-empty newCoreId wins and gets a trailing hyphen, so "A12" gives "A12-"; otherwise the
    ''' stored identity is returned unchanged.
    ''' </summary>
    Public Function memberIdentRenamed() As String
        If newCoreId <> "" Then
            Return newCoreId & "-"
        Else
            Return _memberIdent
        End If
    End Function
    ''' <summary>
    ''' MemberwiseClone copies fields shallowly, so decHeader gets its own copy here, while
    ''' listVItem and presentedRingChain still refer to the original's objects.
    ''' </summary>
    Public Function getcopy() As memberFile
        Dim tmp As memberFile = Me.MemberwiseClone
        If Me.decHeader IsNot Nothing Then
            tmp.decHeader = Me.decHeader.getcopy
        End If
        Return tmp
    End Function

    ''' <summary>
    ''' Returns the header's member info, or an empty string when the member has no decadal header.
    ''' </summary>
    Public Function memberInfo() As String
        If decHeader IsNot Nothing Then Return decHeader.memberInfo
        Return ""
    End Function
End Class
#End Region
