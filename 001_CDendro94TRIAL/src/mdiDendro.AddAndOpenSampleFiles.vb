' Opens collection group files, saves the names of the open collections as a group, adds sample
' files to the target collection, and opens single sample files, all started from the main form's
' menu handlers. A group file is plain text with one full collection path per line:
' saveOpenCollectionsAsAGroup writes it and doOpenCollectionGroupFiles reads it back. Both adding
' commands first call targetCollectionSelected, then use frmOpenAsFileType to bind a file's
' extension to a fileTypeT. Multi-sample formats then go through addBigDecfileToCollection and
' other formats through getDatingInfo followed by addToCollection. openSampleFiles takes a 1-based
' name array from selectOpenSampleFiles and hands each file to loadSampleDataFile, which forwards
' to loadDataFile. Shared state includes winOnTop, the lastPath/saveParam folder memory,
' p_lastInputDirectory and lastPosFilePath.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop
Imports System.Math
Imports VB6 = Microsoft.VisualBasic.Compatibility
Partial Friend Class mdiDendro
    Inherits System.Windows.Forms.Form

    'Variables available to all procedures
    'MUST be saved between NEW versions!!

    Private Function collectionsToFirstSave() As String
        ' Walks all windows through getCWindows/nextCWindow and collects, one per line, the names
        ' of collection windows that are not closing and are either unsaved or not exactly as read
        ' from an original rwl/fh file. An empty result means nothing blocks saving a group. A
        ' saved collection that did not come from an original file gets a temp-file note after its
        ' name.
        Dim theWin As Integer
        Dim theInfo As formInfoClass = Nothing
        collectionsToFirstSave = ""
        getCWindows(theWin)
        Do While nextCWindow(theInfo, theWin)
            If (theInfo.isFrmCollection And Not theInfo.nowClosing) Then
                If (theInfo.unSaved Or Not theInfo.asReadFromOriginalRwlOrFhFile) Then
                    ' The separator goes only between names, so the text has no leading blank
                    ' line.
                    If collectionsToFirstSave <> "" Then collectionsToFirstSave &= vbCrLf
                    collectionsToFirstSave &= theInfo.fileNameNoPath()
                    If (Not theInfo.unSaved And Not theInfo.asReadFromOriginalRwlOrFhFile) Then collectionsToFirstSave &= " (Temp file, cannot be included! Close it!"
                End If
            End If
        Loop
    End Function

    ''' <summary>
    ''' Reads the chosen group file line by line and skips lines starting with "#". Existing .FIL
    ''' files go to open_FIL_fileCollection and existing .DEC/.RWL/.RWC/.FH files go to
    ''' openDecadalCollection; existing files with other extensions are passed over without a
    ''' message. Missing files are listed in a message at the end.
    ''' </summary>
    Private Sub doOpenCollectionGroupFiles()
        'open collections in a file. This file contains a list of collection files
        Dim ofd As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Dim fNameExt As String
        Dim itemNo As Integer
        Dim fileType As fileTypeT
        Dim fLine As String
        Dim openName As String
        Dim lineCount As Integer
        Dim errorCount As Integer
        Dim maxLinesToList As Integer
        Dim msg As String
        Dim errM As String
        Dim cancelled As Boolean = False

        ' Normal completion, cancel and runtime errors all end at endAddData, so the dialog is
        ' disposed, the file number closed and the menus re-enabled on every path.
        On Error GoTo endAddData

        ' The file number is reserved before the dialog so the shared cleanup at endAddData always
        ' has a number to close.
        itemNo = FreeFile()
        ofd.InitialDirectory = lastPath(fileTypeT.fGROUPFILE)
        ofd.Filter = "Collection group files (*.cdendrogrp)|*.cdendrogrp"
        ofd.FilterIndex = 1
        ofd.ShowReadOnly = False
        ofd.Title = "Open a collection group file"
        ofd.ShowDialog()
        ' The dialog result is not tested; a cancelled dialog leaves FileName empty, and this jump
        ' skips reading and saving the group path.
        If ofd.FileName = "" Then
            GoTo endAddData
        End If
        fLine = ""
        errM = ""
        fNameExt = ""
        fileType = fileTypeT.NOTYPE

        FileOpen(itemNo, ofd.FileName, OpenMode.Input)
        msg = ""
        lineCount = 0
        maxLinesToList = 10
        Do While (Not EOF(itemNo))
            fLine = LineInput(itemNo)
            ' Only the first character is checked, so a "#" later in a line does not make it a
            ' comment.
            If (Mid(fLine, 1, 1) <> "#") Then 'skip comment lines
                If lookfile(fLine) Then
                    fNameExt = UCase(fileNameExtension(fLine))
                    If fNameExt = ".FIL" Then
                        open_FIL_fileCollection(fLine)
                    ElseIf (fNameExt = ".DEC" Or fNameExt = ".RWL" Or fNameExt = ".RWC" Or fNameExt = ".FH") Then
                        ' Each decadal file starts from NOTYPE.
                        fileType = fileTypeT.NOTYPE
                        openDecadalCollection(fLine, fileType, True, cancelled)
                        ' A cancel here stops the whole group: later lines are not read and
                        ' saveParam is skipped, so the group folder is not remembered.
                        If cancelled Then
                            GoTo endAddData
                        End If
                    End If
                Else
                    ' lineCount counts missing files, but only the first maxLinesToList names are
                    ' listed. When the 11th file is missing, one note is appended, and any further
                    ' files are only counted. Example: 13 missing files give 10 names plus the
                    ' note.
                    If lineCount < maxLinesToList Then
                        If msg <> "" Then msg &= vbCrLf
                        msg &= fLine
                    ElseIf lineCount = maxLinesToList Then
                        msg &= vbCrLf & vbCrLf & "There are more files missing than those listed above..."
                    End If
                    lineCount += 1
                End If
            End If
        Loop
        ' The folder is remembered only after the whole group file was read without an error or
        ' cancel.
        saveParam(fileTypeT.fGROUPFILE, ofd.FileName)
        If lineCount > 0 Then
            MsgBox("The following file(s) could not be opened:" & vbCrLf & vbCrLf & msg)
        End If

endAddData:
        ' Err.Number is non-zero only when an error caused the jump; a normal finish or a cancel
        ' arrives here with 0 and shows nothing.
        If Err.Number <> 0 Then
            MsgBox("The collection group could not be opened completely, because" & vbCrLf & CStr(Err.Number) & " " & Err.Description)
            If lineCount > 0 Then MsgBox("The following file(s) could not be opened:" & vbCrLf & vbCrLf & msg)
        End If
        ofd.Dispose()
        FileClose(itemNo)
        enableMenues()
    End Sub

    ''' <summary>
    ''' Refuses to write when no collection is open or when collectionsToFirstSave reports unsaved
    ''' or temp collections. Otherwise it writes each collection window's full path on its own line,
    ''' the format doOpenCollectionGroupFiles reads back.
    ''' </summary>
    Private Sub saveOpenCollectionsAsAGroup()
        Dim sfd As System.Windows.Forms.SaveFileDialog
        Dim fNameExt As String
        Dim theFnameExt As Integer = 0
        Dim itemNo As Integer
        Dim theFullName As String
        Dim theWin As Integer
        Dim theInfo As formInfoClass = Nothing
        Dim cc As String

        If collectionsOpen() = 0 Then
            MsgBox("No open collections to save name of!")
        Else
            cc = collectionsToFirstSave()
            If cc <> "" Then
                MsgBox("You have to first save these collections:" & vbCrLf & cc)
            Else
                sfd = New System.Windows.Forms.SaveFileDialog()
                sfd.Title = "Save names of currently open collections"
                sfd.InitialDirectory = lastPath(fileTypeT.fGROUPFILE)
                sfd.Filter = "collection group files (*.cdendrogrp)|*.cdendrogrp"
                sfd.FilterIndex = 1
                sfd.OverwritePrompt = True
                If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    theFullName = sfd.FileName
                    fNameExt = UCase(fileNameExtension(theFullName))
                    ' The comparison is case-insensitive, and any other extension is kept with the
                    ' group extension added after it. Example: "trees" becomes "trees.cdendrogrp"
                    ' and "trees.txt" becomes "trees.txt.cdendrogrp".
                    If fNameExt <> ".CDENDROGRP" Then
                        theFullName &= ".cdendrogrp"
                    End If
                    itemNo = FreeFile()
                    FileOpen(itemNo, theFullName, OpenMode.Output)
                    getCWindows(theWin)
                    Do While nextCWindow(theInfo, theWin)
                        ' Only paths are written, with no header or "#" lines, so the file has one
                        ' line per collection window.
                        If theInfo.isFrmCollection Then PrintLine(itemNo, theInfo.fullFilename())
                    Loop
                    FileClose(itemNo)
                    saveParam(fileTypeT.fGROUPFILE, theFullName)
                End If
                sfd.Dispose()
            End If
        End If
    End Sub

    Private Sub OpenAGroupOfCollectionFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenAGroupOfCollectionFilesToolStripMenuItem.Click
        doOpenCollectionGroupFiles()
    End Sub

    Private Sub SaveAGroupOfCollectionFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveCollGrp.Click
        saveOpenCollectionsAsAGroup()
    End Sub

    ''' <summary>
    ''' Keeps the menu item's visibility and the toggle's check mark equal to
    ''' p_EnableSaveWidthAndPointLabels; it is called after every toggle.
    ''' </summary>
    Private Sub setEnableSaveWidthAndPointLabels()
        mnuSaveWidthAndPointLabels.Visible = p_EnableSaveWidthAndPointLabels
        mnuEnableSaveRingWidthAndPointLabelsData.Checked = p_EnableSaveWidthAndPointLabels
    End Sub

    Private Sub mnuEnableSaveRingWidthAndPointLabelsData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnableSaveRingWidthAndPointLabelsData.Click
        p_EnableSaveWidthAndPointLabels = Not p_EnableSaveWidthAndPointLabels
        setEnableSaveWidthAndPointLabels()
        ' The setting is stored as the text "T" or "F"; IIf returns an Object, hence the ToString.
        setParameter(pNameT.eENABLESAVEWIDTHANDPOINTLABELS, VB.IIf(p_EnableSaveWidthAndPointLabels, "T", "F").ToString(), True)
    End Sub

    Private Sub mnuAlignTheHeartsOfAllMembers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlignTheHeartsOfAllMembers.Click
        'set the pith of all the members of a coll
        'for example, this kind of data can be read frra Adams file
        Dim theCollection As formInfoClass
        Dim theAnswer As MsgBoxResult
        Dim obeyYtp As Boolean

        ' Nothing happens when there is no top collection.
        theCollection = getTopCollection()
        If theCollection Is Nothing Then
            Exit Sub
        End If
        theAnswer = MsgBox("Obey YearsToPith property when available?", MsgBoxStyle.YesNoCancel)
        ' Yes means obey YearsToPith, No means align without it, and Cancel aborts before
        ' alignHearts runs.
        obeyYtp = (theAnswer = MsgBoxResult.Yes)
        If (theAnswer = MsgBoxResult.Cancel) Then Exit Sub
        theCollection.myCollection().alignHearts(obeyYtp)
    End Sub

    ''' <summary>
    ''' Adds every file in the chosen file's folder whose extension matches the chosen file's
    ''' extension, ignoring case. The format is bound once from the chosen file and every matching
    ''' file is read as that fType.
    ''' </summary>
    Private Sub mnuSelectSingleDirectoryToAddFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectSingleDirectoryToAddFrom.Click

        'add data files withing the selected directory
        Dim ofd As System.Windows.Forms.OpenFileDialog
        Dim fName, fNameExt, msg As String
        Dim theRing As ringChain
        Dim nRingsAdded As Integer
        Dim theAddYear As Integer
        Dim dated As Boolean
        Dim notDated As Boolean
        Dim aCollection As dendroCollection
        Dim theFrm As frmCollection

        Dim ii As Integer
        Dim twpTmp As Integer
        Dim ringsWidths As String
        Dim lts, lte, lyr As Integer

        Dim m As Integer 'n of files of proper type
        Dim cnt As Integer
        Dim lastAdded As Integer
        Dim errCount As Integer
        Dim noMoreFiles As Boolean
        Dim lastYearAdded As Integer
        Dim adding As Boolean
        Dim cancelled As Boolean
        Dim openProgBar As Boolean
        Dim canScan As Boolean

        Dim theFnameExt As String 'the fil name extension
        Dim theInfo As formInfoClass = Nothing
        Dim theWin As Integer
        Dim theFName As String
        Dim fil As System.IO.FileInfo
        Dim dirInfo As System.IO.DirectoryInfo
        Dim startDir As String

        Dim expectedTimeDisp As String
        Dim theFilter As String

        'open only one kind of files to add from a selected directory
        Dim fType As fileTypeT
        Dim sampleType As sampleAddingT

        On Error GoTo endAdding
        ' Adding needs a target collection; targetCollectionSelected may ask the user to make the
        ' top collection window the target.
        canScan = targetCollectionSelected()
        If Not canScan Then Exit Sub

        '####################Select add from dir###################
        ofd = New System.Windows.Forms.OpenFileDialog
        ofd.Title = "Select first file to add! ALL files of that type within the directory will then be added."

        Dim i As Integer
        adding = True
        theFilter = "All Files (*.*)|*.*"
        ofd.Filter = theFilter
        ofd.FilterIndex = 1
        ofd.Multiselect = False
        ofd.ShowReadOnly = False

        If (ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            theFName = ofd.FileName

            lts = 1
            theAddYear = 0
            lts = 1
            ringsWidths = ""
            msg = "Starting to add "

            Dim theFullFilter As String
            Dim dendrochronologyDates As ringChain

            startDir = ""
            ' removePath returns the bare name and puts the folder into startDir; full paths are
            ' later built as startDir & fName.
            fName = removePath(theFName, startDir)

            fType = fileTypeT.NOTYPE
            frmOpenAsFileType.skipOption = False
            ' If the format cannot be bound, nothing is added and only the cleanup runs.
            If Not frmOpenAsFileType.bindFileNameExtensionTo_FileFormat(fName, fType, False) Then
                GoTo endAdding
            End If
            fNameExt = LCase(fileNameExtension(fName))
            dirInfo = New System.IO.DirectoryInfo(startDir)
            ' This first pass only counts matching files into m, to size the progress bar. The bar
            ' is used only when m > 200 and the target collection has a form. Example: 150 files
            ' run without a bar.
            m = 0
            For Each fil In dirInfo.GetFiles
                fName = fil.Name
                If LCase(fileNameExtension(fName)) = fNameExt Then m += 1
            Next

            noMoreFiles = False

            errCount = 0
            lastYearAdded = 0 '1 dendroyear before first year ever
            openProgBar = False
            aCollection = getTargetCollection()
            theFrm = Nothing
            If Not aCollection Is Nothing Then
                theFrm = aCollection.frm
                openProgBar = (m > 200 And Not (theFrm Is Nothing))
                If openProgBar Then
                    With aCollection
                        .startJobCount(m, theFrm.prgBar, theFrm.lblTimeLeft)
                    End With
                    theFrm.lblTimeLeft.Text = "Adding the data..."
                    theFrm.lblTimeLeft.Visible = True
                    syrenia_DoEvents(0)
                End If
            End If

            useWaitCursorSet()
            cnt = 0
            ' The second pass adds the files in the order GetFiles returns them, which .NET does
            ' not guarantee to be sorted.
            For Each fil In dirInfo.GetFiles
                fName = fil.Name
                If LCase(fileNameExtension(fName)) = fNameExt Then
                    'add files of the same format in this dir
                    theFullFilter = startDir & fName
                    ' A .fil collection ends the loop with a message. Multi-sample formats are
                    ' read whole, and their returned counts are summed into cnt. All other formats
                    ' are dated and added one sample per file.
                    Select Case fType
                        Case fileTypeT.FILTYPE
                            MsgBox("Cannot add a .fil-type collection with this command!")
                            Exit For
                        Case fileTypeT.DECTYPE, fileTypeT.HEIDELBERG, fileTypeT.BESANCON1992, fileTypeT.rwlType, _
                        fileTypeT.COMPACTFORMAT, fileTypeT.RWCTYPE
                            cnt += addBigDecfileToCollection(theFullFilter, noMoreFiles, fType, False, False, False)
                        Case Else
                            'process the file that was selected and the rest of all other files
                            'of the same type within this same directory.
                            dendrochronologyDates = Nothing
                            msg = ""
                            notDated = True
                            ' A True result adds the sample using the add year, last year and
                            ' dates filled in here. A False result with notDated cleared counts as
                            ' a file error. A False result with notDated still True is skipped
                            ' without a message.
                            If getDatingInfo(theFullFilter, fType, "", nRingsAdded, dated, theAddYear, lyr, _
                                msg, dendrochronologyDates, notDated, noMoreFiles) Then
                                sampleType = sampleAddingT.eFROMSAMPLE
                                addToCollection(sampleType, False, theFullFilter, "", 0, theAddYear, _
                                lyr, noMoreFiles, dendrochronologyDates, False, Nothing)
                            ElseIf Not notDated Then
                                'a file error
                                errCount += 1
                            End If
                    End Select
                    If openProgBar Then
                        With aCollection
                            .stepJobCount(theFrm.prgBar, theFrm.lblTimeLeft)
                        End With
                    End If
                    ' One file error, or noMoreFiles being set by an adder, ends the whole
                    ' directory run.
                    If errCount > 0 Or noMoreFiles Then Exit For
                End If
            Next
            ' The list is refreshed once after the loop, also after an early stop; a runtime error
            ' jumps past this refresh.
            getTargetCollection().updateListView(True)
        End If
endAdding:
        ' This cleanup is also reached when the dialog is cancelled, so the wait cursor is always
        ' reset.
        If Not ofd Is Nothing Then ofd.Dispose()
        useWaitCursorReset()
    End Sub

    Private Sub mnuCreateListOfMembers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCreateListOfMembers.Click
        frmCreateListOfMembers.createListOfMembers()
    End Sub

    ''' <summary>
    ''' Returns True only when the top window is a collection that already is, or that the user
    ''' agrees to make, the target collection. The user's Cancel, a non-collection top window or any
    ''' runtime error leave the default False.
    ''' </summary>
    Public Function targetCollectionSelected() As Boolean
        On Error GoTo errHandler

        If Not winOnTop Is Nothing Then
            If winOnTop.isFrmCollection Then
                'OK
            Else
                MsgBox("Please, first select your target collection window!")
                Exit Function
            End If
        Else
            MsgBox("Please, first select your target collection window!")
            Exit Function
        End If

        If Not winOnTop.isTargetCollection Then
            'select it as the target collection
            If MsgBox("Now we first select this collection" & vbCrLf & _
            "as your target collection!", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                Exit Function
            End If
            ' The target is set through the collection form's own Set Target handler, as if its
            ' button were clicked.
            CType(winOnTop.frm, frmCollection).cmdSetTarget_Click()
        End If

        targetCollectionSelected = True
        Exit Function

errHandler:

    End Function

    ''' <summary>
    ''' Adds each selected file to the target collection. Files the user skips in the format dialog
    ''' jump to endOfLoop. A file whose format cannot be bound jumps to errHandler with no error
    ''' set, which quietly ends the command without a message or list refresh.
    ''' </summary>
    Private Sub mnuAddTheseFilesToCollection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddTheseFilesToCollection.Click
        Dim ofd As System.Windows.Forms.OpenFileDialog
        Dim adding As Boolean
        Dim fileNamesSelected As Integer
        Dim fName, fNameExt, msg As String
        Dim wasError As Boolean
        Dim yoh, errCount, crnsMembersAdded, crnsErrCount, addedMember As Integer
        Dim theRing As ringChain
        Dim mustScan As Boolean
        Dim nRingsAdded As Integer
        Dim theAddYear As Integer
        Dim dated As Boolean
        Dim notDated As Boolean
        Dim aCollection As dendroCollection

        Dim ii As Integer
        Dim twpTmp As Integer
        Dim ringsWidths As String
        Dim lts, lte, lyr As Integer
        Dim lastYearAdded As Integer

        Dim cancelled As Boolean
        Dim theFnameExt As String 'the fil name extension
        Dim theWin As Integer
        Dim canScan As Boolean
        Dim theFilter As String
        Dim fType As fileTypeT
        Dim sampleType As sampleAddingT


        On Error GoTo errHandler
        canScan = targetCollectionSelected()
        If Not canScan Then Exit Sub

        ofd = New System.Windows.Forms.OpenFileDialog
        ofd.Title = "Select files to add to your target collection!"
        theFilter = "All Files (*.*)|*.*"
        ofd.Filter = theFilter
        ofd.FilterIndex = 1
        ofd.Multiselect = True
        ofd.ShowReadOnly = False
        ofd.InitialDirectory = p_lastInputDirectory

        Dim i As Integer

        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            fileNamesSelected = ofd.FileNames.Length
            fName = ""
            adding = False
            Dim startDir As String


            Dim dendrochronologyDates As ringChain

            'open only one kind of files to add this time
            Dim notYetFName As Boolean
            Dim dated2 As Boolean
            Dim notDated2 As Boolean

            lts = 1
            theAddYear = 0
            lts = 1
            crnsErrCount = 0
            ringsWidths = ""
            msg = "Starting to add "
            crnsMembersAdded = 0
            yoh = 0
            addedMember = 0
            errCount = 0
            lastYearAdded = 0
            dated = False
            notYetFName = True

            For i = 0 To fileNamesSelected - 1
                fName = ofd.FileNames(i)
                startDir = ""
                ' removePath stores the file's folder in p_lastInputDirectory, so the next add
                ' dialog opens there.
                removePath(fName, p_lastInputDirectory)
                fType = fileTypeT.NOTYPE
                frmOpenAsFileType.skipOption = True
                adding = frmOpenAsFileType.bindFileNameExtensionTo_FileFormat(fName, fType, True)
                If frmOpenAsFileType.wasSkipped Then
                    GoTo endOfLoop
                End If
                If Not adding Then
                    GoTo errHandler
                End If
                Select Case fType
                    Case fileTypeT.FILTYPE
                        MsgBox("Cannot add a .fil-type collection with this command!" & vbCrLf & _
                        "Open the .fil file as a separate collection and then add its members with the command" & vbCrLf & _
                        "Copy collection members to target collection!")
                        Exit For
                    Case fileTypeT.DECTYPE, fileTypeT.HEIDELBERG, fileTypeT.BESANCON1992, fileTypeT.rwlType, _
                    fileTypeT.COMPACTFORMAT, fileTypeT.RWCTYPE
                        ' The last two flags are True only when exactly one file was selected; the
                        ' returned sample count is added to errCount, which here totals samples
                        ' copied, as the messages show.
                        nRingsAdded = addBigDecfileToCollection(fName, cancelled, fType, True, fileNamesSelected = 1, _
                        fileNamesSelected = 1)
                        errCount += nRingsAdded
                        If fileNamesSelected = 1 Then
                            If Not cancelled Then
                                MsgBox(CStr(nRingsAdded) & " samples copied.")
                            End If
                        End If
                    Case Else
                        theRing = Nothing
                        msg = ""
                        notYetFName = True
                        Dim selFnam() As String
                        ReDim selFnam(0)
                        ' A chronology file may hold several members; the tags the user picks are
                        ' each added. Other types use one empty tag, so the inner loop runs once.
                        ' A Nothing result adds nothing.
                        If fType = fileTypeT.CRNTYPE Then
                            selFnam = frmSelectCRNAlternatives.getRWL_CRNS_FileTags(fName, cancelled)
                        Else
                            selFnam(0) = ""
                        End If
                        If Not cancelled AndAlso Not selFnam Is Nothing Then
                            For ii = 0 To selFnam.Length - 1
                                ' Here lts receives the sample's dated year and lte the value
                                ' passed on as the add's year argument.
                                If getDatingInfo(fName, fType, selFnam(ii), lts, dated, lte, lyr, msg, _
                                theRing, notYetFName, cancelled) Then
                                    If theRing.dated Then
                                        lastYearAdded = theRing.yearDated
                                    Else
                                        lastYearAdded = 0
                                    End If
                                    If dated Then
                                        aCollection = CType(winOnTop.frm, frmCollection).myCollection
                                        ' The first dated sample dates an undated collection at
                                        ' its own year.
                                        If Not aCollection.dated Then
                                            aCollection.dated = True
                                            aCollection.yearDated = lts
                                            aCollection.frm.upd_Caption()
                                        End If
                                        ' Example: the first dated sample has lts 1600, so
                                        ' yearDated becomes 1600 and the offset is 0; a later
                                        ' sample with lts 1650 gets theAddYear = -50.
                                        theAddYear = aCollection.yearDated - lts
                                        crnsMembersAdded += 1
                                        aCollection = Nothing
                                    Else
                                        ' Undated samples are still added, at offset 0, and
                                        ' counted in crnsErrCount.
                                        theAddYear = 0
                                        crnsErrCount += 1
                                        ringsWidths &= fName & vbCrLf
                                        yoh += 1
                                    End If
                                    sampleType = sampleAddingT.eFROMSAMPLE
                                    ' Each successful add raises the copied count by one.
                                    If addToCollection(sampleType, False, fName, selFnam(ii), theAddYear, lte, lyr, cancelled, theRing, False, Nothing) Then
                                        errCount += 1
                                    End If

                                End If
                            Next ii
                        End If
                End Select
                ' A cancel from any step ends the remaining files; skipped files reach endOfLoop
                ' without this check.
                If cancelled Then Exit For
endOfLoop:
            Next
            getTargetCollection().updateListView()
            ' The total is shown only for several files; a single multi-sample file was reported
            ' above, and a single other file gets no message.
            If fileNamesSelected > 1 And Not cancelled Then
                MsgBox("A total of " & errCount.ToString & " samples copied.")
            End If
        End If
errHandler:
        ' On a runtime error the partial count is reported and the list refreshed, so samples
        ' already added show up.
        If Err.Number <> 0 Then
            MsgBox("Adding files stopped, because" & vbCrLf & CStr(Err.Number) & " " & Err.Description & vbCrLf & errCount.ToString & " samples copied.")
            getTargetCollection().updateListView()
        End If
        If Not ofd Is Nothing Then ofd.Dispose()
    End Sub

    Private Sub mnuOpenSingleSampleFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenSingleSampleFiles.Click
        ' An empty filter makes selectOpenSampleFiles offer its default sample-file filter list.
        openSampleFiles("Open single sampleFiles", "")
    End Sub

    Private Sub mnuOpenPosFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenPosFile.Click
        openSampleFiles("Open Coordinate .pos files", "Coordinate files *.pos|*.pos")
    End Sub

    Private Sub mnuOpenWidFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenWidFile.Click
        openSampleFiles("Open CDendro .wid files", ".wid files *.wid|*.wid")
    End Sub

    Private Sub mnuOpenSingleHeidelbergFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenSingleHeidelbergFile.Click
        openSampleFiles("Open Single sample Heidelberg files", ".fh files *.fh|*.fh")
    End Sub

    Private Sub mnuOpenSingleRwlFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenSingleRwlFile.Click
        openSampleFiles("Open Single sample Tucson .rwl files", ".rwl files *.rwl|*.rwl")
    End Sub

    Private Sub mnuOpenBelfastAppleFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenBelfastAppleFile.Click
        openSampleFiles("Open Belfast Apple files", "Belfast Apple files *.datw|*.datw")
    End Sub

    Private Sub mnuOpenSheffieldDFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenSheffieldDFile.Click
        openSampleFiles("Open Sheffield D-files", "Sheffield D-files *.d|*.d")
    End Sub

    Private Sub mnuOpenCatrasFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenCatrasFile.Click
        openSampleFiles("Open Catras files", "Catras files *.cat|*.cat")
    End Sub

    Private Sub mnuOpenTucsonChronologyFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenTucsonChronologyFile.Click
        openSampleFiles("Open Tucson Chronology files", "Chronology files *.crn, .rwl_crns|*.crn;*.rwl_crns")
    End Sub

    Private Sub mnuOpenNormalizedFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenNormalizedFile.Click
        ' wildTypeT(3) supplies both the filter's label and its pattern.
        openSampleFiles("Open normalized files " & wildTypeT(3), "Normalized files (" & _
        wildTypeT(3) & ") |" & wildTypeT(3))
    End Sub

    Private Sub mnuResetRememberFileFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetRememberFileFormat.Click
        frmOpenAsFileType.reset_RememberSingleSampleFileFormat()
    End Sub

    Private Sub mnuResetRememberFileFormat2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetRememberFileFormat2.Click
        ' Both menu items reset the remembered single-sample file format in the same way.
        frmOpenAsFileType.reset_RememberSingleSampleFileFormat()
    End Sub

    Private Sub mnuCoordOpenYoungest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCoordOpenYoungest.Click
        'see if any .pos file was opened earlier
        'then select the youngest one in that dir, otherwise, generate new dialog
        Dim youngestFile As String = ""
        Dim cancelled As Boolean = False

        On Error GoTo errHandler

        ' With a remembered .pos folder, the newest file there is loaded directly as POSTYPE. When
        ' no folder is remembered or getYoungestFile gives an empty name, the normal dialog opens
        ' instead.
        If lastPosFilePath <> "" Then youngestFile = getYoungestFile(lastPosFilePath)
        If youngestFile = "" Then
            openSampleFiles("Open Coordinate .pos files", "Coordinate files *.pos|*.pos")
        Else
            loadSampleDataFile(youngestFile, fileTypeT.POSTYPE, cancelled)
        End If
        Exit Sub

errHandler:
        ' Any error clears the remembered folder, so the next use falls back to the dialog.
        lastPosFilePath = ""
    End Sub

    Private Overloads Sub openSampleFiles(ByVal header As String, ByVal filter As String)
        ' The short form always allows selecting several files.
        openSampleFiles(header, filter, True)
    End Sub

    ''' <summary>
    ''' Opens each selected file in turn. Files ending in .RWL_CRNS or .CRN, or any file when
    ''' says_RWL_CRNS is True, go through member-tag selection, and each chosen tag is loaded as
    ''' CRNTYPE. Other files are loaded with NOTYPE, and when the loader reports a multi-sample file
    ''' they are opened as a collection instead.
    ''' </summary>
    Private Overloads Sub openSampleFiles(ByVal header As String, ByVal filter As String, ByVal multiSelect As Boolean, Optional ByVal says_RWL_CRNS As Boolean = False)

        Dim fileNames() As String = Nothing 'list of selected files
        Dim theFile As String = "" 'selected files
        Dim cancelled, isRwlCrns, minusOne As Boolean
        Dim fType As fileTypeT
        Dim fNameExt As String
        Dim free As Integer
        Dim inputFiles() As String
        Dim rwl_RWC_tagNames() As String

        On Error GoTo errHandler

        cancelled = False
        minusOne = False
        If selectOpenSampleFiles(header, fileNames, filter, multiSelect) Then
            ' The names array is 1-based, matching selectOpenSampleFiles, which saves fileName(1)
            ' as the first file; element 0 is not read.
            For i = 1 To fileNames.Length - 1
                theFile = fileNames(i)
                fNameExt = fileNameExtension(theFile)
                If UCase(fNameExt) = ".RWL_CRNS" Or says_RWL_CRNS Or UCase(fNameExt) = ".CRN" Then
                    rwl_RWC_tagNames = frmSelectCRNAlternatives.getRWL_CRNS_FileTags(theFile, cancelled)
                    ' Cancelling the tag selection ends all remaining files.
                    If cancelled Then Exit For
                    If rwl_RWC_tagNames IsNot Nothing Then
                        For iii = 0 To rwl_RWC_tagNames.Length - 1
                            fType = fileTypeT.CRNTYPE
                            loadSampleDataFile(theFile, rwl_RWC_tagNames(iii), fType, cancelled, minusOne)
                        Next iii
                    End If
                Else
                    fType = fileTypeT.NOTYPE
                    loadSampleDataFile(theFile, "", fType, cancelled, minusOne)
                    If minusOne Then
                        If Not cancelled Then
                            ' openCollectionFiles is given a 1-based array holding just this file.
                            inputFiles = New String(1) {}
                            inputFiles(1) = theFile
                            openCollectionFiles(inputFiles, 1)
                            enableMenues()
                        Else
                            ' A cancel while loading a multi-sample file is cleared here, so the
                            ' loop goes on with the next file.
                            cancelled = False
                        End If
                    End If
                    If cancelled Then Exit For
                    If fType = fileTypeT.POSTYPE Then
                        ' lastPosFilePath is the folder of theFile (Mono's file dialog leaves the
                        ' current directory as it was). The Open-youngest command later searches it.
                        removePath(theFile, lastPosFilePath)
                    End If
                End If
            Next i
        End If
        ' Menus and window layout are refreshed once after all files; an error stops the remaining
        ' files and only re-enables the menus.
        enableMenues()
        mdiDendro_ResizeAllWindows()
        Exit Sub
errHandler:
        MsgBox("Could not open " & theFile & vbCrLf & CStr(Err.Number) & " " & Err.Description)
        enableMenues()
    End Sub

    Public Overloads Function loadSampleDataFile(ByVal fName As String, ByRef fType As fileTypeT, ByRef cancelled As Boolean) As ringChain
        Dim wasMultiSample As Boolean = False
        ' Loads with an empty member id and discards the multi-sample flag.
        Return loadSampleDataFile(fName, "", fType, cancelled, wasMultiSample)
    End Function

    Public Overloads Function loadSampleDataFile(ByVal fName As String, ByVal crnMemberId As String, ByRef fType As fileTypeT, ByRef cancelled As Boolean, ByRef wasMultiSample As Boolean) As ringChain
        Dim unusedFlag As Boolean = False
        ' Passes Nothing for two object arguments and a throwaway flag, whose value is not
        ' returned.
        Return loadDataFile(fName, fType, crnMemberId, True, True, False, Nothing, unusedFlag, cancelled, wasMultiSample, Nothing)
    End Function

    ''' <summary>
    ''' Shows the open dialog and returns True only when file names were retrieved; the first file's
    ''' path is then saved for the NOTYPE folder memory.
    ''' </summary>
    Public Function selectOpenSampleFiles(ByVal header As String, ByRef fileName() As String, ByVal specialFilter As String, ByVal multiSelect As Boolean) As Boolean
        Static lastFilterIndex As Integer = 0
        Dim theFilter As String
        Dim ofd As System.Windows.Forms.OpenFileDialog
        Dim dirToOpen As String
        Dim fullFilter As String
        Dim filterIndex As Integer = 2
        Dim nFiles As Integer

        ' The Static index keeps the filter chosen in the last successful dialog; until then
        ' filter 2 is used.
        If lastFilterIndex > 0 Then filterIndex = lastFilterIndex

        On Error GoTo errHandler

        ofd = New System.Windows.Forms.OpenFileDialog
        ofd.Title = header
        Dim fType As fileTypeT = fileTypeT.NOTYPE
        dirToOpen = lastPath(fType)
        ofd.InitialDirectory = dirToOpen
        theFilter = "All Files (*.*)|*.*"
        fullFilter = theFilter
        If specialFilter <> "" Then
            fullFilter = fullFilter & "|" & specialFilter
            ' A special filter always opens at index 2, the special entry, ignoring the remembered
            ' index. lastFilterIndex is still overwritten by this dialog, so a later
            ' default-filter dialog opens at that same position in its own list.
            filterIndex = 2
        Else
            ' In the default list, index 2 is the combined sample-files filter.
            fullFilter = fullFilter & "|Sample files (*.pos, *.wid, *.datw, *.cat, *.d, *.crn," & wildTypeT(3) & _
            ")|*.pos;*.wid;*.datw;*.cat;*.d;*.crn;" & wildTypeT(3) & _
            "|Coordinate files (*.pos)|*.pos|.wid files (*.wid)|*.wid|Normalized files (" & wildTypeT(3) & _
            ") |" & wildTypeT(3)
        End If
        ofd.Filter = fullFilter
        ofd.FilterIndex = filterIndex
        ofd.ShowReadOnly = False
        ofd.Multiselect = multiSelect
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lastFilterIndex = ofd.FilterIndex
            If retrieveFileNamesFromOpenFileDialog(ofd, fileName, nFiles) Then
                ' fileName(1) is the first selected file in the 1-based array.
                saveParam(fType, fileName(1))
                selectOpenSampleFiles = True
            End If
        End If
        ofd.Dispose()
        Exit Function

errHandler:
        If Not ofd Is Nothing Then ofd.Dispose()
        ' Error 32755 ends the function without a message; any other error shows a message that
        ' includes the folder it tried to open.
        If Err.Number = 32755 Then Exit Function
        MsgBox("Select_Open: Could not open any file, because" & vbCrLf & CStr(Err.Number) & " " & Err.Description & _
        vbCrLf & "Program stored in a write protected directory? (could probably not save current path info)" & vbCrLf & _
        "Directory to open was: " & dirToOpen)
    End Function

End Class
