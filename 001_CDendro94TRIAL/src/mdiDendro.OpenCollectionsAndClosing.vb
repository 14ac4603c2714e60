' Handles the main window's menu commands for opening collection files in several ring-width
' formats, copying headers and members from the top collection window into the target collection,
' building reference data, and shutting down. Every open command follows one path: a menu item
' passes a file-dialog filter to openCollectionMenuAlternative, select_OpenCollections returns a
' 1-based list of names, and openCollectionFiles routes each name by extension and chosen format
' to openDecadalCollection, which reads a dendroCollection and sets up its window. The copy
' commands rely on checkTargetExist and getTopCollection, which read the shared winOnTop window
' and the target collection. closeDown closes windows through closeSomeWindows, saves window
' parameters and then ends the process, while several write commands only show a message.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class mdiDendro
    Inherits System.Windows.Forms.Form

    Private Sub mnuWriteBesanconFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWriteBesanconFormat.Click
        MsgBox(noDecadalWriteMsg)
    End Sub

    Public Sub mnuWriteTucsonNOComments_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWriteTucsonNOComments.Click
        Dim answer As MsgBoxResult

        ' Cancel leaves before any message is shown. Yes and No choose between the two
        ' comment-writing modes, with and without the three-line .rwl header.
        answer = MsgBox("Anyhow write with standard three-lines rwl header?" & vbCrLf & "Cofecha sometimes fail because of the header, if this happens select ""No""", MsgBoxStyle.YesNoCancel, "Anyhow write the standard rwl header?")
        If answer = MsgBoxResult.Cancel Then Exit Sub

        Dim writeStandardRwlHeader As treelib.eCommentWriting

        If answer = MsgBoxResult.Yes Then writeStandardRwlHeader = treelib.eCommentWriting.eWRITECOMMENTTOTXT Else writeStandardRwlHeader = treelib.eCommentWriting.eWRITECOMMENTTOTXT_NORWLHD
        MsgBox(noDecadalWriteMsg)
    End Sub

    Public Sub mnuWriteCollectionInTabularFormat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWriteCollectionInTabularFormat.Click
        MsgBox("This function is not available within the TRIAL version of CDendro!")
    End Sub

    Public Sub mnuWriteFilLbl_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWriteFilLbl.Click
        MsgBox("This function is not available within the TRIAL version of CDendro!")
    End Sub

    Public Sub mnuWriteRWLCompressed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWriteRWLCompressed.Click
        MsgBox(noDecadalWriteMsg)
    End Sub

    ''' <summary>
    ''' Builds a display name for a file that is already open by adding "_" and a number before the
    ''' extension. For example, "oak.rwl" with newNum 2 gives "oak_2.rwl", provided scantoLastOf
    ''' returns the part before the last dot. The extension is passed in with its leading dot.
    ''' </summary>
    Private Function shortFileNameWithNum(ByRef fName As String, ByRef newNum As Integer, ByRef ext As String) As String
        Dim tmp As String = ""
        Dim toAdd As String
        Dim shortfName As String
        Dim basePart As Integer = 1

        ' removePath returns the bare file name and puts the folder into tmp, which is not used
        ' further.
        shortfName = removePath(fName, tmp)

        shortfName = scantoLastOf(shortfName, basePart, ".")
        toAdd = shortfName & "_" & Trim(newNum) & ext

        shortFileNameWithNum = toAdd
    End Function

    Public Sub mnuNewCollectionFromDecadal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNewCollectionFromDecadal.Click
        ' An empty filter makes select_OpenCollections offer its default list of every collection
        ' extension.
        openCollectionMenuAlternative("")
    End Sub

    Private Sub OpenTucsonrwlCollectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenTucsonrwlCollectionToolStripMenuItem.Click
        openCollectionMenuAlternative("Open Tucson .rwl files|*.rwl;*.dec")
    End Sub

    Private Sub OpenHeidelbergCollectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenHeidelbergCollectionToolStripMenuItem.Click
        openCollectionMenuAlternative("Open Heidelberg .fh file|*.fh")
    End Sub

    Private Sub OpenBesancontxtCollectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenBesancontxtCollectionToolStripMenuItem.Click
        openCollectionMenuAlternative("Open Besancon .txt file|*.txt")
    End Sub

    Private Sub OpenCDendrorwcCollectionForSeasonWoodToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenCDendrorwcCollectionForSeasonWoodToolStripMenuItem.Click
        openCollectionMenuAlternative("Open CDendro .rwc season wood file|*.rwc")
    End Sub

    Private Sub OpenTucsonCompactFormatFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenTucsonCompactFormatFileToolStripMenuItem.Click
        openCollectionMenuAlternative("Open Tucson COMPACT format file|*.datc")
    End Sub

    Private Sub OpenDendroDBFiledatAndConvertToHeidelbergFilefhToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenDendroDBFiledatAndConvertToHeidelbergFilefhToolStripMenuItem.Click
        openCollectionMenuAlternative("Open DendroDB .dat file to convert to .fh|*.dat")
    End Sub

    ''' <summary>
    ''' Shared body of all open-collection menu items. Menus are re-enabled only after the user has
    ''' picked at least one file, and any error ends the handler without a message.
    ''' </summary>
    Private Sub openCollectionMenuAlternative(ByVal filter As String)
        Dim success As Boolean
        Dim files() As String = Nothing
        Dim fileNames As Integer = 0
        Dim tmp As String
        Dim basePart As Integer
        Dim idxCheckForCancel As Integer
        Dim readdv As Object

        On Error GoTo bck

        tmp = ""
        basePart = 1
        idxCheckForCancel = 0

        If Select_OpenCollections(files, fileNames, True, True, filter) Then
            openCollectionFiles(files, fileNames)
            enableMenues()
        End If

bck:
    End Sub

    ''' <summary>
    ''' Opens each name in the 1-based fileNameList, from index 1 to filenames. .WID files are
    ''' skipped and .FIL files go to their own reader. For any other file the user binds the
    ''' extension to a format, and a False from that dialog stops the whole loop. The error label
    ''' falls through to useWaitCursorReset, so the cursor is reset on both the normal path and the
    ''' error path.
    ''' </summary>
    Private Sub openCollectionFiles(ByVal fileNameList() As String, ByVal filenames As Integer)
        On Error GoTo bck

        Dim i As Integer = 0
        Dim incrementText As Integer = 0
        Dim orgFName As String
        Dim fName As String
        Dim retValue As Boolean
        Dim basePart As Integer
        Dim idxCheckForCancel As Integer

        fName = ""
        BasePart = 1
        incrementText = 0
        idxCheckForCancel = 0

        Dim ftyp As treelib.fileTypeT
        Dim fExt As String
        Dim coreId As String = ""
        Dim maySkipThisOne As Boolean = False
        For i = 1 To filenames
            fName = fileNameList(i)
            fExt = UCase(fileNameExtension(fName))
            If fExt = ".WID" Then
            Else
                Dim wasFil As Boolean
                If fExt = ".FIL" Then
                    wasFil = open_FIL_fileCollection(fName)
                Else
                    ' skipOption is reset for every file before the format dialog is shown.
                    frmOpenAsFileType.skipOption = False
                    retValue = frmOpenAsFileType.bindCollectionExtensionTo_FileFormat(fName, ftyp, True)
                    If Not retValue Then Exit For
                    ' DendroDB .dat input is never shown directly. It is read without a window,
                    ' written out as a Heidelberg .fh file under a name the user picks, and that
                    ' .fh file is then opened with a window.
                    If ftyp <> fileTypeT.DENDRODB Then
                        openDecadalCollection(fName, ftyp, True, maySkipThisOne)
                    Else
                        Dim cc As dendroCollection
                        cc = openDecadalCollection(fName, ftyp, False, maySkipThisOne)
                        ' maySkipThisOne is set by openDecadalCollection, and when it is True no
                        ' conversion is attempted. A Nothing result means the read failed.
                        If Not maySkipThisOne And Not cc Is Nothing Then
                            Dim rFName As String
                            Dim wasCancelled As Boolean = False
                            rFName = getHeidelbergFileNameVersion(fName, wasCancelled)
                            ' An empty name means the save dialog was cancelled or the path could
                            ' not be split, so this file gets no conversion.
                            If rFName <> "" Then
                                Dim skipSampleSelection As Boolean = False
                                If cc.writeDecadalCollection(fileTypeT.HEIDELBERG, rFName, treelib.eCommentWriting.eWRITECOMMENTTODATAFILE, False, skipSampleSelection, maySkipThisOne, treelib.seasonWoodTypeT.eFULLRING, Nothing, treelib.eSumByStem.eNO_SUMBYSTEM) Then
                                    openDecadalCollection(rFName, fileTypeT.HEIDELBERG, True, maySkipThisOne)
                                    If maySkipThisOne Then Exit For
                                End If

                            End If
                        End If
                    End If
                    ' Once any read or write sets maySkipThisOne, no further files in the list are
                    ' opened.
                    If maySkipThisOne Then Exit For
                End If
            End If
        Next

bck:

        useWaitCursorReset()
    End Sub

    ''' <summary>
    ''' Asks where to save the .fh version of a DendroDB file and returns the chosen full path, or
    ''' "" when the dialog is cancelled or takeFileNameIntoPieces fails. The dialog starts in
    ''' dendroDBPathToStore, or in the source file's folder when that is empty.
    ''' </summary>
    Private Function getHeidelbergFileNameVersion(ByVal dendroDBFilename As String, ByRef wasCancelled As Boolean) As String
        Dim tmp As String = ""
        Dim FPath As String
        Dim FName As String
        Dim FExt As String = ""
        Dim rFName As String = ""
        FPath = ""
        FExt = ""
        rFName = ""

        If takeFileNameIntoPieces(dendroDBFilename, FPath, FName, FExt) Then
            Dim cd As SaveFileDialog
            Dim dendroDBdir As String = dendroDBPathToStore

            If dendroDBdir = "" Then dendroDBdir = FPath
            cd = New SaveFileDialog
            cd.Title = "Save DendroDB file as a Heidelberg .fh file"
            cd.InitialDirectory = dendroDBdir
            ' The suggested name is the source base name plus the Heidelberg extension from typeT.
            cd.FileName = FName & typeT(fileTypeT.HEIDELBERG)
            cd.FilterIndex = 1
            cd.Filter = "Heidelberg files (*.fh)|*.fh"

            cd.OverwritePrompt = True

            If cd.ShowDialog() = DialogResult.OK Then
                rFName = cd.FileName
                ' removePath writes the chosen folder into dendroDBPathToStore, so the next
                ' conversion starts in the same place.
                tmp = removePath(rFName, dendroDBPathToStore)
            Else
                wasCancelled = True
            End If
            cd.Dispose()
        End If
        getHeidelbergFileNameVersion = rFName
    End Function

    ''' <summary>
    ''' Reads fileName into a new dendroCollection and returns it, or returns Nothing for an empty
    ''' name or a failed read. With withForm False the collection is returned without any window
    ''' setup, which is how the DendroDB conversion uses it. wasCancelled is passed on to
    ''' DEC_readCollection.
    ''' </summary>
    Private Function openDecadalCollection(ByVal fileName As String, ByVal fType As treelib.fileTypeT, ByVal withForm As Boolean, ByRef wasCancelled As Boolean) As dendroCollection
        Dim forward As Boolean = False

        Dim firstChar As Integer = 0
        Dim addInt As Integer = 0
        Dim shortFName As String = ""
        Dim pth As String = ""
        Dim c As dendroCollection = Nothing

        If Len(fileName) > 0 Then

            ' A positive result from isAlreadyOpened leads to a numbered short name. For example,
            ' a result of 1 gives number 2 and a name such as "oak_2.rwl", so two windows of the
            ' same file can be told apart.
            firstChar = isAlreadyOpened(fileName)
            If firstChar > 0 Then
                addInt = firstChar + 1
                shortFName = shortFileNameWithNum(fileName, addInt, fileNameExtension(fileName))
            Else
                shortFName = removePath(fileName, pth)
            End If

            ' Open ANY and group files give no format: take the one the extension names, as the
            ' collection menus do, so the window knows it was read from its own .rwl/.fh file.
            If fType = treelib.fileTypeT.NOTYPE Then fType = say_ftype(fileName)
            c = New dendroCollection()

            If c.DEC_readCollection(fileName, fType, wasCancelled) Then
                ' Offsets are recalculated before setupNewCollection builds the window from the
                ' collection's members.
                c.recalculateOffsets(True)
                If withForm Then
                    c.setupNewCollection(fileName, shortFName, fType)

                    ' The window steps below run in order: sample list sorted on column 0, detrend
                    ' mode set, header shown, then size adapted to the filled content.
                    c.frm.stopReport = False

                    forward = True

                    c.frm.lstVSamples_SortByColumn(0, True)
                    c.frm.setProperDetrendMode()

                    c.frm.setHeaderUpdate(c.decHeader)
                    c.frm.adaptSize()

                    ' Only the .fh, .rwl, .rwc and early/late-wood .rwl types mark the window as
                    ' read straight from its own file. Every other format leaves the flag
                    ' unchanged.
                    If (fType = treelib.fileTypeT.HEIDELBERG) Or (fType = fileTypeT.rwlType) Or (fType = fileTypeT.RWCTYPE) Or (fType = fileTypeT.RWLEARLYWOODTYPE) Or (fType = fileTypeT.RWLLATEWOODTYPE) Then
                        c.frm.formInfo.asReadFromOriginalRwlOrFhFile = True
                    End If
                End If
            Else
                c = Nothing
            End If
        End If

        openDecadalCollection = c
    End Function

    ''' <summary>
    ''' Reads fName into a temporary collection and copies its members into the collection in
    ''' winOnTop, which must be marked as target. Returns the number added, or 0 when there is no
    ''' top window, when it is not the target, when doCancel is set, or after an error, which is
    ''' reported by message.
    ''' </summary>
    Private Function addBigDecfileToCollection(ByRef fName As String, ByRef doCancel As Boolean, ByVal fType As treelib.fileTypeT, ByVal datedAdditionIfPossible As Boolean, ByVal updateView As Boolean, ByVal askOperator As Boolean) As Integer
        Dim tmpC As dendroCollection
        Dim nAdded As Integer = 0

        On Error GoTo bck

        If winOnTop Is Nothing Then Exit Function
        If Not winOnTop.isTargetCollection Then
            MsgBox("Please, select your target collection, and see that it is set as target!")
            addBigDecfileToCollection = 0
            Exit Function
        End If

        tmpC = New dendroCollection()
        If tmpC.DEC_readCollection(fName, fType, False) Then
            tmpC.fullFileName = fName
            nAdded = tmpC.copyCollectionMembersToTargetCollection(doCancel, datedAdditionIfPossible, updateView, askOperator)
        Else
            ' On a failed read, any window the temporary collection may have created is closed.
            If Not tmpC.frm Is Nothing Then tmpC.frm.Close()
        End If

        If doCancel Then addBigDecfileToCollection = 0 Else addBigDecfileToCollection = nAdded
        Exit Function

bck:
        MsgBox("addBigDecfileToCollection" & vbCrLf & Err.Description)
    End Function

    ''' <summary>
    ''' checkTargetExist fills its first argument with the top (source) collection and its second
    ''' with the target. In this handler, therefore, targetC holds the source and c holds the target
    ''' that receives the header.
    ''' </summary>
    Public Sub mnuCopyHeaderToTarget_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCopyHeaderToTarget.Click
        Dim c, targetC As dendroCollection
        Dim asInfo As String
        Dim titel As String
        Dim replyer As Integer

        c = Nothing
        targetC = Nothing


        On Error GoTo bck

        If checkTargetExist(targetC, c) Then
            Dim anyhowAsComments As Boolean

            asInfo = targetC.decHeader.encodeAsKeyedInfo(True)
            ' The source header is encoded with its keys. Nothing is copied when that encoding is
            ' empty.
            If asInfo = "" Then
                MsgBox("No header info at all in your current collection!")
                Exit Sub
            End If
            Dim infoToBeCopied As String
            infoToBeCopied = c.decHeader.encodeAsKeyedInfo(True)
            ' The user is asked only when the receiving collection already has header info. Yes
            ' replaces its header, No copies only comments, and an empty header is always
            ' replaced.
            If infoToBeCopied <> "" Then

                titel = "Info and comments can be used as a NEW Header or comments can be added to an existing header" & vbCrLf & vbCrLf & "Copy info to be used as a NEW Header in the target?"
                replyer = MsgBox(titel, MsgBoxStyle.YesNoCancel, "As HEADER or as COMMENT?")
                If replyer = MsgBoxResult.Cancel Then Exit Sub
                anyhowAsComments = (replyer = MsgBoxResult.No)

            Else : anyhowAsComments = False
            End If

            If anyhowAsComments Then
                ' The comment path sets the receiving collection's comment(True) from the source's
                ' comment(False) and leaves its keyed properties untouched.
                c.decHeader.comment(True) = targetC.decHeader.comment(False)
            Else
                ' For a new header the old property values are cleared first, so keys missing from
                ' the source do not survive.
                c.decHeader.clearPropertyvalues()
                c.decHeader.decodeKeyedInfoAndComments(asInfo)
            End If
            ' The receiving window's header display is refreshed from the changed header.
            c.frm.setHeaderUpdate(c.decHeader)
            MsgBox("OK!")
        End If

bck:
    End Sub

    Public Sub mnuCopyMembersToTarget_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCopyMembersToTarget.Click
        Dim cancelled As Boolean
        Dim nSamples As Integer
        Dim c, targetC As dendroCollection

        c = Nothing
        targetC = Nothing

        On Error GoTo bck

        If checkTargetExist(c, targetC) Then
            ' All three options are True: dated addition where possible, view update, and operator
            ' prompts. The count is shown only when the copy was not cancelled.
            nSamples = c.copyCollectionMembersToTargetCollection(cancelled, True, True, True)

            If cancelled Then Exit Sub
            MsgBox(CStr(nSamples) & " samples copied.")
        End If
        Exit Sub
bck:
    End Sub

    ''' <summary>
    ''' Returns True only when a target collection exists and the top window is a collection window
    ''' other than the target. On success fromC gets the top window's collection and targetC the
    ''' target. Every failure returns False, and some failures show a message first.
    ''' </summary>
    Private Function checkTargetExist(ByRef fromC As dendroCollection, ByRef targetC As dendroCollection) As Boolean

        On Error GoTo bck

        targetC = getTargetCollection()

        If targetC Is Nothing Then
            MsgBox("Please select a target collection!")
            Exit Function
        End If

        Dim cWin As formInfoClass
        cWin = getTopCollection()

        If cWin Is Nothing Then Exit Function

        If cWin.isTargetCollection Then
            MsgBox("Please, select the collection, FROM which you want to copy members!" & vbCrLf & "This is the TARGET collection.")
            Exit Function
        End If

        fromC = cWin.myCollection()

        checkTargetExist = True
        Exit Function
bck:
    End Function

    Private Sub mnuRenumberAllMembers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenumberAllMembers.Click
        Dim cWin As formInfoClass
        cWin = getTopCollection()

        If cWin Is Nothing Then Exit Sub

        ' Renumbers the checked members of the top collection. The handler does nothing when the
        ' top window is not a collection.
        cWin.myCollection().reNumberCheckedMembers()
    End Sub

    ''' <summary>
    ''' Returns winOnTop only when it is a collection window. It returns Nothing when there is no
    ''' top window, when the window is of another kind, or after an error.
    ''' </summary>
    Private Function getTopCollection() As formInfoClass

        On Error GoTo bck

        Dim cWin As formInfoClass
        cWin = winOnTop
        If cWin Is Nothing Then Exit Function
        If Not cWin.isFrmCollection Then Exit Function


        getTopCollection = cWin

        Exit Function
bck:
    End Function

    Public Sub mnuCreateRefofDec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateRefofDec.Click
        Dim didCancel As Boolean

        On Error GoTo bck

        Dim c As dendroCollection = Nothing
        Dim type As treelib.fileTypeT
        Dim files() As String = Nothing
        Dim fileNames As Integer = 0
        Dim i As Integer
        ' Each selected .rwl, .fh, .txt or .rwc file is normalized into its own new collection.
        ' The error label still leads to enableMenues.
        If select_OpenCollections(files, fileNames, True, True, "*.rwl, *.fh, *.txt, *.rwc|*.rwl;*.fh;*.txt;*.rwc") Then

            For i = 1 To fileNames
                If files(i).Length > 0 Then
                    c = New dendroCollection
                    ' NOTYPE leaves the format choice to DEC_normalize.
                    type = treelib.fileTypeT.NOTYPE
                    If c.DEC_normalize(files(i), type, True, didCancel) Then
                        ' The result is set as reference automatically only for a single file,
                        ' when normalizing was not cancelled and no reference chain exists yet.
                        If (fileNames = 1) And Not didCancel And refChain Is Nothing Then
                            c.myRingchain.frm.cmdSetRef_Click(False)
                        End If
                    Else
                        If Not didCancel Then
                            ' On a failed normalization, OK goes on to the next file and Cancel
                            ' stops the loop. No message is shown if the user cancelled.
                            If vbCancel = MsgBox("Could not create a normalized data set from " & files(i), MsgBoxStyle.OKCancel) Then Exit For
                        End If
                    End If
                End If

            Next
        End If
bck:
        enableMenues()
    End Sub

    ''' <summary>
    ''' Shows the open dialog and returns True with a 1-based list of names in fileName and its
    ''' count in fileNames. It returns False on cancel, on an error, or when a single selected file
    ''' is already open and checkAlreadyOpen is set.
    ''' </summary>
    Public Function select_OpenCollections(ByRef fileName() As String, ByRef fileNames As Integer, ByRef multiSelect As Boolean, ByRef checkAlreadyOpen As Boolean, ByVal filter As String) As Boolean
        Dim cdOpen As OpenFileDialog
        Dim initDir As String
        Dim tmp As String
        Dim readdvPath As String

        On Error GoTo errbck

        tmp = ""
        readdvPath = ""


        cdOpen = New OpenFileDialog

        ' The last input folder is used unless it is empty or the setting to use the current
        ' window's path is on. In those cases the saved .rwl path is used.
        If (parameters.p_lastInputDirectory <> "") And Not frmMoreSettings.p_usePathOfCurrentWindow Then
            cdOpen.InitialDirectory = parameters.p_lastInputDirectory
        Else
            cdOpen.InitialDirectory = lastPath(fileTypeT.rwlType)
        End If

        Dim allFiles As String
        allFiles = "All Files (*.*)|*.*"
        If filter <> "" Then
            cdOpen.Filter = allFiles & "|" & filter
        Else
            cdOpen.Filter = allFiles & "|Collection files (*.fil, *.dec, *.rwl, *.rwc, *.fh, *.txt, *.dat, *.datc) |*.fil;*.dec;*.rwl;*.rwc;*.fh;*.txt;*.dat;*.datc"
        End If

        ' FilterIndex is 1-based, and "All Files" is always the first entry, so index 2 preselects
        ' the passed filter or the default collection list.
        cdOpen.FilterIndex = 2

        cdOpen.ShowReadOnly = False
        If multiSelect Then cdOpen.Multiselect = True
        cdOpen.Title = "Open one or more collections"

        If cdOpen.ShowDialog() = DialogResult.OK Then
            If retrieveFileNamesFromOpenFileDialog(cdOpen, fileName, fileNames) Then
                If Not multiSelect Then
                    ' The already-open check applies only to single selection. Jumping to bck
                    ' skips the True result, so the function returns False.
                    If checkAlreadyOpen AndAlso alreadyOpen(cdOpen.FileName) Then GoTo bck
                End If
                initDir = ""
                ' The folder of the first selected name becomes the next initial folder and is
                ' saved together with that name.
                tmp = removePath(fileName(1), initDir)
                parameters.p_lastInputDirectory = initDir
                saveParam(fileTypeT.rwlType, fileName(1))
                select_OpenCollections = True
            End If
        End If
bck:
        cdOpen.Dispose()
        Exit Function
errbck:
        If cdOpen Is Nothing = False Then cdOpen.Dispose()
        ' Error number 32755 returns False with no message. Any other error is reported.
        If Err.Number = 32755 Then Exit Function
        MsgBox("Select_Open: Could not open any file, because" & vbCrLf & CStr(Err.Number) & " " & Err.Description & vbCrLf & "Program stored in a write protected directory? (could probably not save current path info)" & vbCrLf & "Directory to open was: " & readdvPath)
    End Function

    ''' <summary>
    ''' Fills a 1-based array whose element 0 is left unused. In multi-select mode the last name in
    ''' the dialog's list stays last and the others are reversed. For example, with three names the
    ''' result is FileNames(1), FileNames(0), FileNames(2); with one name the loop does not run and
    ''' fileName(1) is FileNames(0).
    ''' </summary>
    Private Function retrieveFileNamesFromOpenFileDialog(ByVal cdOpen As OpenFileDialog, ByRef fileName() As String, ByRef fileNames As Integer) As Boolean
        Dim i As Integer

        If Not cdOpen.Multiselect Then
            ReDim fileName(1)

            fileName(1) = cdOpen.FileName

            fileNames = 1
        Else
            fileNames = cdOpen.FileNames.Length
            ReDim fileName(fileNames)
            For i = 1 To fileNames - 1
                fileName(i) = cdOpen.FileNames(fileNames - i - 1)
            Next i
            fileName(fileNames) = cdOpen.FileNames(fileNames - 1)
        End If

        retrieveFileNamesFromOpenFileDialog = (fileNames > 0)
    End Function

    Private Sub mnuMakeSortedVersionOfLastTestTowardsReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMakeSortedVersionOfLastTestTowardsReport.Click
        On Error GoTo bck

        Dim orgSortL, digitize As Boolean

        orgSortL = False

        digitize = False

        If Not winOnTop Is Nothing Then
            If winOnTop.isFrmCollection Then
                If Not refChain Is Nothing Then
                    ' With a dated reference chain the user picks current or best matches. No
                    ' clears dated only while the report is built, and the flag is set back
                    ' afterwards through digitize.
                    If refChain.dated Then
                        Dim c As MsgBoxResult

                        c = MsgBox("Display CURRENT matches (yes) or best matches (no)?", MsgBoxStyle.YesNoCancel)

                        Select Case c
                            Case MsgBoxResult.No
                                refChain.dated = False
                                digitize = True
                            Case MsgBoxResult.Cancel : Exit Sub
                        End Select
                    End If

                End If

                ' The report is built for the top collection window. Nothing happens when the top
                ' window is missing or is not a collection.
                CType(winOnTop.frm, frmCollection).myCollection.createCondensedReport(True, Nothing)

                If digitize Then refChain.dated = True
            End If
        End If

bck:
    End Sub

    Public Sub mnuCollecReportSaveAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCollecReportSaveAs.Click
        On Error GoTo bck

        If Not winOnTop Is Nothing Then
            If winOnTop.isFrmCollection Then
                CType(winOnTop.frm, frmCollection).doSaveAs()
            End If
        End If

bck:
    End Sub

    ''' <summary>
    ''' Resets the algorithm, plot and extra settings to their defaults. Algorithm defaults are
    ''' copied into the actual settings after the vertical order is set up, and an error is reported
    ''' by message.
    ''' </summary>
    Private Sub stdSettings()
        On Error GoTo errbck

        frmAlgoritm.setUpVerticalOrder()
        frmAlgoritm.set_Defaults(False)
        frmAlgoritm.copyToActualSettings()

        frmPlotWinSet.set_Defaults()
        frmMoreSettings.set_Defaults()

        Exit Sub
errbck:
        MsgBox("CDendro error, stdSettings: " & Err.Description)
    End Sub

    Public Sub mnuNMethod_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNMethod.Click
        ' frmSelectSet is closed before the algorithm form changes settings. The toolbox handler
        ' below follows the same order.
        frmSelectSet.Close()
        frmAlgoritm.chgAlgoritms()
    End Sub

    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub ToolboxForNormalizationAlgorithmsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolboxForNormalizationAlgorithmsToolStripMenuItem.Click
        frmSelectSet.Close()
        frmToolbox.chgToolboxData()
    End Sub

    ''' <summary>
    ''' Ends the process only when closeSomeWindows returns True. Window parameters are saved first
    ''' unless the window is minimized, and End stops the program without returning.
    ''' </summary>
    Private Function closeDown() As Boolean
        Dim someCancelled As Boolean

        If closeSomeWindows(True, someCancelled) Then
            If WindowState = FormWindowState.Maximized Or WindowState = FormWindowState.Normal Then
                saveParam(fileTypeT.NOTYPE, "")
            End If

            closeDown = True
            End
        End If

    End Function


    Private Sub mdiDendro_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' Parameters are saved only for a maximized or normal window, so a minimized window's size
        ' and position are not stored.
        If WindowState = FormWindowState.Maximized Or WindowState = FormWindowState.Normal Then
            saveParam(fileTypeT.NOTYPE, "")
        End If
    End Sub

    ''' <summary>
    ''' Closes every registered window, or only sample windows when closeAllWindows is False. A
    ''' window still loaded and not disposed after Close counts as a cancelled close and stops the
    ''' loop. The result is Not((cancelled Or closeAllWindows) And registeredWindows &gt; 0), with
    ''' registeredWindows read after the closes, so with closeAllWindows True the result is True
    ''' only when no window is registered then. An error also returns True.
    ''' </summary>
    Private Function closeSomeWindows(ByVal closeAllWindows As Boolean, ByRef someCancelled As Boolean) As Boolean
        On Error GoTo errbck

        Dim canCloseAll As Boolean
        Dim writeCancelled As Boolean = False

        allowKillAllWindows = True
        ' The windows to close are collected into a separate array before any Close call, so the
        ' second loop works on a fixed list. Slots for windows that are not picked stay Nothing.
        Dim temporary(registeredWindows - 1) As formInfoClass
        Dim i As Integer
        For i = 0 To registeredWindows - 1
            If closeAllWindows Or cWindows(i).isFrmSample Then
                temporary(i) = cWindows(i)
            End If
        Next

        For i = 0 To registeredWindows - 1
            If Not temporary(i) Is Nothing Then
                temporary(i).frm.Close()

                If temporary(i).IAmLoaded And Not temporary(i).frm.IsDisposed Then
                    writeCancelled = True
                    Exit For
                End If
            End If
        Next

        someCancelled = writeCancelled

        ' allowKillAllWindows is True only while windows are being closed, and it is reset on the
        ' error path as well.
        allowKillAllWindows = False
        canCloseAll = ((writeCancelled Or closeAllWindows) And registeredWindows > 0)

        closeSomeWindows = Not canCloseAll

        Exit Function
errbck:
        allowKillAllWindows = False
        closeSomeWindows = True
    End Function

    ''' <summary>
    ''' Short overload that passes local outcome flags into the full version and discards them,
    ''' returning only the ring chain or Nothing.
    ''' </summary>
    Public Function loadDataFile(ByVal fName As String, ByVal fType As treelib.fileTypeT, ByRef coreId As String, ByRef selectCurves As Boolean, ByRef display As Boolean, ByRef forceDecadalReload As Boolean, ByVal myCollection As dendroCollection, Optional ByRef headerToUse As clsTextBlock = Nothing) As ringChain
        Dim tmpR As ringChain = Nothing
        Dim maySkipThisOne As Boolean = False
        Dim wasCancelled As Boolean = False
        Dim ok As Boolean
        Dim wasMultiSample As Boolean = False

        tmpR = loadDataFile(fName, fType, coreId, selectCurves, display, forceDecadalReload, myCollection, wasCancelled, maySkipThisOne, wasMultiSample, headerToUse)

        loadDataFile = tmpR
    End Function

    ''' <summary>
    ''' Returns Nothing when the file is missing, which is reported by message, or when mkRingchain
    ''' yields nothing. doCancel and wasMultiSample are reset before the call, so callers never see
    ''' stale values.
    ''' </summary>
    Public Function loadDataFile(ByVal fName As String, ByRef fType As treelib.fileTypeT, ByRef coreId As String, ByVal selectCurves As Boolean, ByRef display As Boolean, ByRef forceDecadalReload As Boolean, ByVal myCollection As dendroCollection, ByRef maySkipThis As Boolean, ByRef doCancel As Boolean, ByRef wasMultiSample As Boolean, Optional ByRef headerToUse As clsTextBlock = Nothing) As ringChain
        Dim tmpR As ringChain
        Dim ok As Boolean

        doCancel = False
        wasMultiSample = False

        loadDataFile = Nothing

        On Error GoTo bck

        If Not lookfile(fName) Then
            MsgBox("File " & fName & " not found!")
            Exit Function
        End If

        tmpR = mkRingchain(fName, fType, 1, coreId, forceDecadalReload, True, myCollection, maySkipThis, doCancel, wasMultiSample, False)

        ' A supplied header replaces the one read from the file.
        If Not headerToUse Is Nothing Then tmpR.decHeader = headerToUse

        If tmpR Is Nothing Then GoTo bck

        tmpR.openedFromCollection = myCollection

        ' VB.Timer gives seconds since midnight, used here as the chain's time stamp.
        tmpR.timeStamp = VB.Timer()
        tmpR.coreId = coreId


        If display Then
            Dim yr As Boolean
            tmpR.setupDisplay("", fType, True, yr)
            ' selectCurves is passed to doDisplay as 1 or 0.
            tmpR.doDisplay(IIf(selectCurves = True, 1, 0), False)
        End If
        loadDataFile = tmpR
        ' A displayed chain's window is marked as stored in a file and not as having its own
        ' sample file name.
        If Not tmpR.frm Is Nothing Then
            tmpR.frm.storedInFile = True
            tmpR.frm.fileNameForThisSample = False
        End If

bck:
    End Function

    ''' <summary>
    ''' Convenience overload with level 1, no core id, no forced reload, no comment pickup, no
    ''' owning collection and no read-before-save.
    ''' </summary>
    Public Function mkRingchain(ByVal fName As String, ByRef fType As treelib.fileTypeT) As ringChain
        mkRingchain = mkRingchain(fName, fType, 1, "", False, False, Nothing, False)
    End Function



    ''' <summary>
    ''' Fills the skip, cancel and multi-sample flags with locals and discards them after the full
    ''' mkRingchain returns.
    ''' </summary>
    Public Function mkRingchain(ByRef fName As String, ByRef fType As treelib.fileTypeT, ByRef level As Integer, ByRef coreId As String, ByRef forcedDecadalReload As Boolean, ByVal pickupComment As Boolean, ByVal myCollection As dendroCollection, ByVal readBeforeSave As Boolean) As ringChain
        Dim maySkipThisOne As Boolean = False
        Dim doCancel As Boolean = False
        Dim wasMultiSample As Boolean = False
        mkRingchain = mkRingchain(fName, fType, level, coreId, forcedDecadalReload, pickupComment, myCollection, maySkipThisOne, doCancel, wasMultiSample, readBeforeSave)
    End Function
End Class
