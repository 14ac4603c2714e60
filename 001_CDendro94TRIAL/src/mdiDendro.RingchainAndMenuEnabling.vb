' Loads ring chains and collection files for the main MDI window, tracks which windows already
' show a given file, and keeps the menu bar in step with the window on top. mkRingchain chooses a
' reader from the file extension and fType and returns a ringChain or Nothing.
' loadCollectionFile_dotFil opens a .FIL collection and then calls enableMenues. winOnTop is the
' shared state: tellFormActivated moves a window there, and enableMenues, saveAbleRingchain and
' the .POS refresh helper all read it to decide what the user may do. Timer1_Tick runs the first
' activation if Activated has not fired yet.
Partial Friend Class mdiDendro
    Inherits System.Windows.Forms.Form

    'This is a workaround which avoids a stupid delay after window activation for the first time:
    'The window on top corresponds to the frmProperty class depending on it probably is a window with a frmSample or a
    'frmCollection to which frmProperty is connected.
    ''' <summary>
    ''' Builds a ringChain for one file or one core of a multi-sample file, or returns Nothing when
    ''' loading fails or is refused. fType and coreId are ByRef, so an extension match or the
    ''' single-file branch changes them for the caller. doCancel is True only when the user pressed
    ''' Cancel on the final failure message.
    ''' </summary>
    Public Function mkRingchain(ByRef fName As String, ByRef fType As treelib.fileTypeT, _
            ByRef level As Integer, _
            ByRef coreId As String, _
            ByRef forcedDecadalReload As Boolean, _
            pickupComment As Boolean, _
            myCollection As dendroCollection, _
            ByRef maySkipThis As Boolean, _
            ByRef doCancel As Boolean, _
            ByRef wasMultiSample As Boolean, readBeforeSave As Boolean) _
            As ringChain
        ' Static, so it keeps its value across calls; the Case Else branch compares the current
        ' extension with it to decide whether an unrecognised type is read as a normalized file.
        Static lastFileNameExtension As String
        Dim ret_rC As ringChain
        Dim loadedOK As Boolean
        Dim giveUp As Boolean
        doCancel = False
        wasMultiSample = False
        ret_rC = New ringChain
        ' The chain records fType as it was passed in, before the extension checks below may
        ' overwrite the caller's fType.
        ret_rC.fType = fType
        Dim lookFor As String
        ' Lower-casing makes the checks case-insensitive, so "A.FH" and "a.fh" both map to
        ' HEIDELBERG.
        lookFor = LCase(fileNameExtension(fName))
        If lookFor = ".fh" Then fType = treelib.fileTypeT.HEIDELBERG
        If lookFor = ".rwl" Then fType = treelib.fileTypeT.rwlType
        ' Chronology extensions always take this branch, whatever fType or coreId arrived, and
        ' pwdRead gets the caller's coreId; the result is the chain or Nothing, with no message
        ' here.
        If lookFor = ".rwl_crns" Or lookFor = ".crn" Then
            fType = treelib.fileTypeT.CRNTYPE
            If Not ret_rC.pwdRead(fType, fName, coreId, maySkipThis, doCancel, readBeforeSave) Then
                mkRingchain = Nothing
                Exit Function
            Else
                mkRingchain = ret_rC
                Exit Function
            End If

        End If
        'Handles a single file of type fName.coreId: 
        'Yet, in case of one of the args: fName, fType, coreId was changed, it will be the previously loaded sample
        'that will be reloaded and that in the first place corresponds to the member which it originates from a .fil file:
        If coreId = "" And Not fType = treelib.fileTypeT.HEIDELBERG And Not fType = treelib.fileTypeT.rwlType _
                OrElse knownSingleSampleFilenameExtension(lookFor) Then
            ' And binds tighter than OrElse, so this runs for a file with no core id that is
            ' neither Heidelberg nor RWL, or for any extension that
            ' knownSingleSampleFilenameExtension accepts; clearing coreId reaches the caller
            ' because it is ByRef.
            coreId = ""
            If Not ret_rC.pwdRead(fType, fName, "", maySkipThis, doCancel, readBeforeSave) Then
                mkRingchain = Nothing
                Exit Function
            Else
                mkRingchain = ret_rC
                Exit Function
            End If
        End If

        'Handles a DEC file to load a specific core id or specific .FIL file:
        mkRingchain = Nothing
        If fType = treelib.fileTypeT.COMPACTFORMAT Then lookFor = ".datc"
        ' From here the result stays Nothing unless a branch sets loadedOK and nothing set giveUp.
        Select Case fType
            Case treelib.fileTypeT.FILTYPE
                level = level + 1
                ' level is ByRef and counts .FIL nesting; if the caller starts at 0, the primary
                ' .FIL gives 1, a .FIL it refers to gives 2, and a third level gives 3 and is
                ' refused with Nothing.
                If level > 2 Then
                    MsgBox("You may not have a .FIL-file in a .FIL-file which is itself referred from the primary .FIL file." _
                            & vbCrLf & fName)
                    Exit Function
                End If
                'Loads a collection via a .FIL file (not members which are ringchains):
                loadedOK = ret_rC.doNormalize(fName, level)

            ' All normalized formats share DEC_read, which also reports wasMultiSample; that flag
            ' later decides the failure message.
            Case treelib.fileTypeT.DECTYPE, treelib.fileTypeT.RWCTYPE, treelib.fileTypeT.COMPACTFORMAT, _
                    treelib.fileTypeT.BESANCON1992, treelib.fileTypeT.rwlType, treelib.fileTypeT.HEIDELBERG,
                    treelib.fileTypeT.DENDRODB
extensionKnownAsNormalizedFiletype:
                Dim lCoreId As String
                ' DEC_read gets a local copy, so the caller's coreId keeps its value, and the copy
                ' is what the failure message shows.
                lCoreId = coreId
                loadedOK = ret_rC.DEC_read(fName, fType, lCoreId, forcedDecadalReload, _
                    pickupComment, myCollection, wasMultiSample)
                ' A chain with rings must also have loaded OK before calcDW runs; a chain without
                ' rings counts as loaded only when dWn is above zero.
                If ret_rC.rings > 0 Then
                    If loadedOK Then
                        ret_rC.calcDW(True)
                    Else
                        MsgBox("Failed at core Id " & lCoreId)
                        'Yet something went wrong specifically at this coreId
                        giveUp = True
                    End If
                Else
                    'an 'empty' ringchain
                    loadedOK = (ret_rC.dWn > 0)
                End If
                ' fType is ByRef, so a NOTYPE result reaches the caller as rwlType.
                If fType = treelib.fileTypeT.NOTYPE Then fType = treelib.fileTypeT.rwlType
            Case Else
                ' Jumps into the normalized-file case above when this extension matches the
                ' remembered one, so it is read with DEC_read like the listed types.
                If lastFileNameExtension = lookFor Then GoTo extensionKnownAsNormalizedFiletype
                MsgBox("Cannot load a file of type " & lookFor & " with current settings." & vbCrLf _
                        & "If " & lookFor & " is expected to be a CDendro compatible normalized file type, please change settings for normalization and try again.")
                ' giveUp skips the OK/Cancel prompt below, so only this message appears, doCancel
                ' stays False and the result is Nothing.
                giveUp = True
        End Select

        ' Three outcomes: giveUp returns Nothing silently, a failed load asks OK/Cancel and
        ' returns Nothing, and a good load returns the chain.
        If Not giveUp Then
            If Not loadedOK Then
                Dim mess As String = ""
                ' The multi-sample case is checked first; then a core-specific message if coreId
                ' is set, else a plain file message.
                If wasMultiSample Then
                    mess = fName & " is a multi sample file! Will be loaded as a collection file."
                ElseIf coreId <> "" Then
                    mess = mess & "Could not load " & coreId & " of " & fName
                Else
                    mess = mess & "Could not load " & fName
                End If
                ' doCancel is True only when the user presses Cancel; either answer still returns
                ' Nothing.
                doCancel = (MsgBox(mess, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel)
            Else
                mkRingchain = ret_rC
            End If
        End If
    End Function
    Private Function loadCollectionFile_dotFil(fullFilename As String, _
                                               aliasName As String, ByRef ret_c As dendroCollection) As Boolean

        ' Any error jumps to the end, shows a message and returns False with ret_c cleared.
        On Error GoTo fail0
        ' A new collection is created on each call and replaces whatever ret_c referenced before.
        ret_c = New dendroCollection
        Dim wasAlreadyOpen As Boolean
        If Not ret_c.doOpen_dotFilCollection(fullFilename, aliasName, wasAlreadyOpen) Then
            ' When doOpen reports the file as already open, it fails without a message here, since
            ' the user has presumably been told elsewhere.
            If Not wasAlreadyOpen Then
                MsgBox("Could not load" & vbCrLf & fullFilename)
            End If
            ret_c = Nothing
            Exit Function
        End If
        loadCollectionFile_dotFil = True
        ' Menus are refreshed only on success, so a new collection window enables the collection
        ' menus at once.
        Call enableMenues()

        Exit Function
' The return value is never set on this path, so errors return False after the message.
fail0:
        MsgBox("Could not load" & vbCrLf & fullFilename & vbCrLf & Err.Description)
        ret_c = Nothing
    End Function

    Private Function alreadyOpen(fileName As String) As Boolean

        ' Collection windows and a single sample window of the file are counted here, so this
        ' reports a file already shown in either.
        If isAlreadyOpened(fileName) > 0 Then
            ' The user is told only when the count is above zero; otherwise the function returns
            ' False silently.
            MsgBox(fileName & " is already open!")
            alreadyOpen = True
        End If
    End Function

    ''' <summary>
    ''' Returns how many windows show fileName: sample windows with the whole file (empty coreId)
    ''' and collection windows whose fullFileName matches.
    ''' </summary>
    Private Function isAlreadyOpened(fileName As String) As Integer

        Dim wC As formInfoClass = Nothing
        Dim i As Integer
        Dim rc As ringChain
        Dim ret As Boolean
        Dim nRet As Integer
        nRet = 0
        On Error GoTo fail
        ' getCWindows sets up the index i, and nextCWindow advances it and fills wC until no
        ' window is left.
        Call getCWindows(i)
        While nextCWindow(wC, i)
            If wC.isFrmSample Then
                rc = CType(wC.frm, frmSample).myRingchain
                ' A sample window showing one core of a multi-sample file has a non-empty coreId
                ' and is not counted.
                If rc.fullFileName = fileName And rc.coreId = "" Then
                    'getting here it's a single file which is already open:
                    ret = True
                    nRet = nRet + 1
                    ' The scan stops at the first matching sample window, so collection windows
                    ' later in the order are not counted after it.
                    Exit While
                End If
            End If
            If wC.isFrmCollection Then
                If CType(wC.frm, frmCollection).myCollection.fullFileName = fileName Then
                    nRet = nRet + 1
                End If
            End If
        End While
        isAlreadyOpened = nRet
        Exit Function
' On error the return value stays 0, so callers go on as if the file were not open.
fail:
        MsgBox("isAlreadyOpened: Program error: " & vbCrLf & Err.Description)
    End Function

    Private Function openAnyHow(fileName As String, ByRef alreadyOpenInstances As Integer) As Boolean
        Dim ret As Boolean
        ' The count is handed back through alreadyOpenInstances whether or not the user is asked.
        alreadyOpenInstances = isAlreadyOpened(fileName)
        If alreadyOpenInstances > 0 Then
            ' Only Yes opens a duplicate; with no open instance it returns True without asking.
            ret = MsgBoxResult.Yes = MsgBox(fileName & " is already open!" & vbCrLf _
                    & "Anyhow open in a new window?", vbYesNo)
            openAnyHow = ret
        Else
            openAnyHow = True
        End If

    End Function

    Public Sub tellFormActivated(ByVal w As formInfoClass, goneNormal As Boolean)

        ' A window already on top is not shifted again unless goneNormal is set, so repeated
        ' activation of the same window does no extra work.
        If ((Not winOnTop Is w) Or goneNormal) Then

            shiftWindowToTop(w)

        End If
        ' The color marking in frmWindows runs on every call, whether or not the window was
        ' shifted.
        frmWindows.showActiveFormByColor(winOnTop)
    End Sub
    Public Function preliminaryCascadePos() As Integer
        Dim w As Integer
        ' Returns the current position and advances it by 23, so successive calls from 0 give 0,
        ' 23, 46.
        w = Me.freeWinPos
        Me.freeWinPos = Me.freeWinPos + 23
        preliminaryCascadePos = w
    End Function
    Public Function cascadeDoesRefreshing(ByRef w As formInfoClass) As Boolean
        Dim ret As Boolean
        ' True only while cascading is on and the window is not maximized; a maximized window
        ' returns False.
        ret = windowsCascading And (Not (w.frm.WindowState = System.Windows.Forms.FormWindowState.Maximized))
        cascadeDoesRefreshing = ret
    End Function
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        On Error GoTo fail
        Static inTimer As Boolean = False
        ' The static flag makes a tick that arrives while an earlier one is still running return
        ' at once.
        If inTimer Then Exit Sub
        inTimer = True
        If Me.IAmLoaded Then
            ' Runs the Activated handler directly when the form is loaded but has not yet been
            ' activated.
            If Not Me.hasBeenActivated Then
                Me.mdiDendro_Activated(Me, New System.EventArgs())
            End If
        End If
        ' End stops the whole application at once, without the normal form closing events.
        If frmRegister.inRunMode And Not (frmRegister.oldValidRegistration) Then
            End
        End If
' Both the normal path and errors fall through to here, so the flag is cleared after every tick
' that got past the guard.
fail:
    inTimer = False
    End Sub

    Public Sub enableMenues()
        Dim OK As Boolean
        Dim IS_COLLEC As Boolean
        On Error GoTo fail
        If Not Me.winOnTop Is Nothing Then
            ' A window that is no longer loaded is dropped as top window while cascading is off,
            ' so the menus below treat it as no window.
            If (NoWindowsCascading And Not winOnTop.IAmLoaded) Then
                Me.winOnTop = Nothing
            End If
        End If

        ' With no top window every menu handled below is disabled and the method returns; a new
        ' menu item must be added to both lists.
        If winOnTop Is Nothing Then
            Me.mnuWritePos.Enabled = False
            Me.mnuWritePosAs.Enabled = False
            Me.mnuWriteWidthAs.Enabled = False
            Me.mnuSaveWidthAndPointLabels.Enabled = False
            Me.mnuWriteDec1.Enabled = False
            Me.mnuSaveSampleInHeidelberg.Enabled = False
            Me.mnuSaveSampleInChronology.Enabled = False
            Me.mnuSaveNorm.Enabled = False
            mnuSaveNormAs.Enabled = False
            Me.mnuMakeSampleFromCurrentCorridorData.Enabled = False
            Me.mnuWriteAsFil_format.Enabled = False
            Me.mnuSaveCollGrp.Enabled = False
            Me.OpenMenuForSAVEOfACollection.Enabled = False
            Me.mnuSaveSumByStem.Enabled = False
            mnuMenuAddToThisCollection.Enabled = False
            mnuCreateListOfMembers.Enabled = False
            Me.mnuCopyMembersToTarget.Enabled = False
            Me.mnuCopyHeaderToTarget.Enabled = False
            Me.mnuUncheckHandling.Enabled = False
            Me.mnuUncheckMembersAlsoInTargetCollec.Enabled = False
            Me.mnuUncheckTooShortSamples.Enabled = False
            Me.mnuUncheckMembersMarkedAsSameStem.Enabled = False
            Me.mnuUncheckZeroSamples.Enabled = False
            Me.mnuUncheckNotHighEnoughCorr.Enabled = False
            Me.mnuUncheckNotLowEnoughCorr.Enabled = False
            Me.mnuUncheckTooLowOverlap.Enabled = False
            Me.mnuCommentHandling.Enabled = False
            Me.mnuRenamePropertyKeys.Enabled = False
            mnuRenumberAllMembers.Enabled = False
            ' Write Format
            Me.mnuCommentsClear.Enabled = False
            Me.mnuCommentCopyFilenames.Enabled = False
            Me.mnuCommentInsert.Enabled = False
            Me.mnuWriteTucsonWithComments.Enabled = False
            Me.mnuWriteCollectionInTabularFormat.Enabled = False
            Me.mnuWriteHeidelbergFormat.Enabled = False
            Me.mnuWriteHeidelbergFormat_NC.Enabled = False
            Me.mnuWriteHeidelbergFormatWithRingComments.Enabled = False
            Me.mnuWriteCollectionAsCroppedMembersToA_fh_File.Enabled = False
            Me.mnuWriteBesanconFormat.Enabled = False
            Me.mnuWriteFilLbl.Enabled = False
            Me.mnuWriteEarlyWoodAsDecadal.Enabled = False
            Me.mnuWriteLateWoodAsDecadal.Enabled = False
            Me.mnuWriteDecadalAlike.Enabled = False
            Me.mnuLateAndEarlyWoodMenu.Enabled = False
            Me.mnuTransformCollection.Enabled = False
            mnuRefreshReloadPosFilesOf_a_filCollection.Enabled = False
            Me.mnuWriteTucsonNOComments.Enabled = False
            Me.mnuAlignTheHeartsOfAllMembers.Enabled = False
            Me.mnuWriteRWLCompressed.Enabled = False
            Me.mnuCollecReportSaveAs.Enabled = False
            Me.mnuMakeSortedVersionOfLastTestTowardsReport.Enabled = False
            Me.mnuOpenReport.Enabled = False
            Me.mnuPlotTimeLinesDiagram.Enabled = False
            Exit Sub
        End If
        Dim IS_FIL_FILE As Boolean
        Dim rg As Boolean
        IS_FIL_FILE = winOnTop.isFrmSample
        ' OK holds only for a collection window loaded from a .FIL file, and it gates the FilLbl
        ' and two Heidelberg write items.
        OK = winOnTop.fileType = treelib.fileTypeT.FILTYPE And winOnTop.isFrmCollection

        IS_COLLEC = winOnTop.isFrmCollection


        ' Saving positions in place needs a POS file with unsaved changes; Save As needs only a
        ' POS file.
        Me.mnuWritePos.Enabled = ((winOnTop.fileType = treelib.fileTypeT.POSTYPE) And (winOnTop.unSaved))
        Me.mnuWritePosAs.Enabled = winOnTop.fileType = treelib.fileTypeT.POSTYPE
        If winOnTop.isFrmSample Then
            ' rg is True for a sample window whose chain has rings, which lets width and
            ' Heidelberg saving work for any format with data.
            rg = winOnTop.myRingchain.rings > 0
        Else
            rg = False
        End If
        ' saveAbleRingchain is False for collection windows and for samples that plot collection
        ' members, so those never get this item.
        Me.mnuWriteWidthAs.Enabled = (saveAbleRingchain()) And ((winOnTop.fileType = treelib.fileTypeT.POSTYPE) Or _
                        winOnTop.fileType = treelib.fileTypeT.WIDTYPE Or _
                         winOnTop.fileType = treelib.fileTypeT.DECTYPE _
                         Or winOnTop.fileType = treelib.fileTypeT.rwlType Or rg)
        Me.mnuSaveWidthAndPointLabels.Enabled = Me.mnuWriteWidthAs.Enabled
        Dim f As Boolean
        ' f is a fresh False on each call, so for collection windows only POS and WID types can
        ' enable the decadal write.
        If winOnTop.isFrmSample Then
            f = winOnTop.myRingchain.rings > 0
        End If
        Me.mnuWriteDec1.Enabled = saveAbleRingchain() And (winOnTop.fileType = treelib.fileTypeT.POSTYPE _
                              Or winOnTop.fileType = treelib.fileTypeT.WIDTYPE Or f)
        Me.mnuSaveSampleInHeidelberg.Enabled = (saveAbleRingchain()) And (winOnTop.fileType = treelib.fileTypeT.POSTYPE _
                              Or winOnTop.fileType = treelib.fileTypeT.WIDTYPE Or IS_COLLEC Or rg)
        Me.mnuSaveSampleInChronology.Enabled = Me.mnuSaveSampleInHeidelberg.Enabled
        ' Save needs unsaved changes in a sample window; Save As below only needs a saveable chain
        ' in a window that is not a collection.
        Me.mnuSaveNorm.Enabled = winOnTop.unSaved And winOnTop.isFrmSample And saveAbleRingchain()
        mnuSaveNormAs.Enabled = Not IS_COLLEC And saveAbleRingchain()

        ' Making a sample from corridor data also requires the global sort order to be by
        ' corridor.
        Me.mnuMakeSampleFromCurrentCorridorData.Enabled = ((winOnTop IsNot Nothing) AndAlso winOnTop.isFrmSample) And (p_sortBy = treelib.sortByT.eSORTBYCORRIDOR)
        Me.mnuWriteAsFil_format.Enabled = IS_COLLEC
        ' Saving a collection group depends on any open collection, not on which window is on top.
        Me.mnuSaveCollGrp.Enabled = collectionsOpen() > 0
        Me.OpenMenuForSAVEOfACollection.Enabled = IS_COLLEC
        Me.mnuSaveSumByStem.Enabled = IS_COLLEC
        Me.mnuCopyMembersToTarget.Enabled = IS_COLLEC
        Me.mnuMenuAddToThisCollection.Enabled = IS_COLLEC
        Me.mnuCopyHeaderToTarget.Enabled = IS_COLLEC
        Me.mnuUncheckHandling.Enabled = IS_COLLEC
        Me.mnuUncheckMembersAlsoInTargetCollec.Enabled = IS_COLLEC
        Me.mnuUncheckTooShortSamples.Enabled = IS_COLLEC
        Me.mnuUncheckMembersMarkedAsSameStem.Enabled = IS_COLLEC
        Me.mnuUncheckZeroSamples.Enabled = IS_COLLEC
        Me.mnuUncheckNotHighEnoughCorr.Enabled = IS_COLLEC
        Me.mnuUncheckNotLowEnoughCorr.Enabled = IS_COLLEC
        Me.mnuUncheckTooLowOverlap.Enabled = IS_COLLEC
        Me.mnuCommentHandling.Enabled = IS_COLLEC
        Me.mnuRenamePropertyKeys.Enabled = IS_COLLEC
        mnuRenumberAllMembers.Enabled = IS_COLLEC


        Me.mnuCommentsClear.Enabled = IS_COLLEC
        Me.mnuCommentCopyFilenames.Enabled = IS_COLLEC
        Me.mnuCommentInsert.Enabled = IS_COLLEC
        Me.mnuWriteTucsonWithComments.Enabled = IS_COLLEC
        Me.mnuWriteCollectionInTabularFormat.Enabled = IS_COLLEC
        Me.mnuWriteHeidelbergFormat.Enabled = IS_COLLEC
        Me.mnuWriteFilLbl.Enabled = OK
        Me.mnuWriteHeidelbergFormat_NC.Enabled = OK
        Me.mnuWriteHeidelbergFormatWithRingComments.Enabled = OK
        Me.mnuWriteCollectionAsCroppedMembersToA_fh_File.Enabled = IS_COLLEC
        Me.mnuWriteBesanconFormat.Enabled = IS_COLLEC
        Me.mnuWriteEarlyWoodAsDecadal.Enabled = IS_COLLEC
        Me.mnuWriteLateWoodAsDecadal.Enabled = IS_COLLEC
        Me.mnuWriteDecadalAlike.Enabled = IS_COLLEC
        Me.mnuLateAndEarlyWoodMenu.Enabled = IS_COLLEC
        Me.mnuWriteTucsonNOComments.Enabled = IS_COLLEC
        Me.mnuTransformCollection.Enabled = IS_COLLEC

        ' Asks the helper in query mode, so the refresh item is enabled when the top .FIL
        ' collection has at least one active .POS member.
        mnuRefreshReloadPosFilesOf_a_filCollection.Enabled = winOnTopIsDotFilWithPosMembers_RefreshHandling()

        Me.mnuAlignTheHeartsOfAllMembers.Enabled = IS_COLLEC
        Me.mnuWriteRWLCompressed.Enabled = IS_COLLEC
        Me.mnuCollecReportSaveAs.Enabled = IS_COLLEC
        Me.mnuMakeSortedVersionOfLastTestTowardsReport.Enabled = IS_COLLEC
        Me.mnuOpenReport.Enabled = IS_COLLEC
        Me.mnuPlotTimeLinesDiagram.Enabled = IS_COLLEC
        ' Depends on any open non-empty collection, so it can stay enabled while a sample window
        ' is on top.
        mnuCreateListOfMembers.Enabled = someNonEmptyDendroCollectionIsOpen()

        Exit Sub

' Any error stops the update part way, leaving later items as they were, and shows the message.
fail:
        Call MsgBox("enableMenues: " & Err.Description)

    End Sub
    ''' <summary>
    ''' Query-only overload: doRefresh is False, so nothing is reloaded and the update count is
    ''' discarded.
    ''' </summary>
    Private Function winOnTopIsDotFilWithPosMembers_RefreshHandling() As Boolean
        Dim u As Integer
        winOnTopIsDotFilWithPosMembers_RefreshHandling = winOnTopIsDotFilWithPosMembers_RefreshHandling(False, u)
    End Function
    Private Function winOnTopIsDotFilWithPosMembers_RefreshHandling(doRefresh As Boolean, ByRef updates As Integer) As Boolean
        Dim ret_notFound As Boolean = False
        updates = 0
        ' Unless the top window is a collection, the result is False with updates at 0.
        If winOnTop IsNot Nothing AndAlso winOnTop.isFrmCollection Then
            Dim collecFileName As String
            Dim rc As ringChain
            collecFileName = winOnTop.aliasName
            Dim collec As dendroCollection
            Dim member As memberFile
            Dim itMem As Integer

            ' A collection whose alias has no extension is handled like a .FIL file.
            Dim IS_FIL_FILE As Boolean = (UCase(fileNameExtension(collecFileName)) = ".FIL") Or fileNameExtension(collecFileName) = ""
            If IS_FIL_FILE Then
                collec = CType(winOnTop.frm, frmCollection).myCollection
                ' Members are 1-based up to actualMembers; disabled or disconnected ones and
                ' non-.POS files are skipped.
                For itMem = 1 To collec.actualMembers
                    If Not collec.members(itMem).disabled And Not collec.members(itMem).disConnected AndAlso UCase(fileNameExtension(collec.members(itMem).shortFilename)) = ".POS" Then
                        ' In query mode the first qualifying member is enough to return True.
                        If Not doRefresh Then
                            ret_notFound = True
                            Exit For
                        End If
                        member = collec.members(itMem)
                        'force decadal reload is actually handled by winOnTop.reCalcNow:
                        rc = loadDataFile(member.fName, member.fType, member.coreId, False, False, False, collec, Nothing)

                        ' The member takes the header from the reloaded chain through getcopy, and
                        ' resetOutputlicenseInfo is then applied to the member's header.
                        member.decHeader = rc.decHeader.getcopy
                        member.decHeader.resetOutputlicenseInfo()
                        ret_notFound = True
                        updates = updates + 1
                        member = Nothing
                        ' The comment and distance-to-pith columns are rebuilt from the member's
                        ' new header.
                        collec.updateCommentColumn(collec.members(itMem))
                        collec.updateDistanceToPithColumn(collec.members(itMem))
                        ' The collection is marked unsaved, so the Save item can become enabled on
                        ' the next menu update.
                        winOnTop.unSaved = True
                    End If
                Next

            End If
        End If
        ' For example, with two active .POS members among five, refresh mode returns True with
        ' updates = 2; query mode returns True with updates = 0.
        winOnTopIsDotFilWithPosMembers_RefreshHandling = ret_notFound
    End Function
    Private Function saveAbleRingchain() As Boolean
        On Error GoTo fail0
        ' No top window jumps to the end, leaving the default False.
        If winOnTop Is Nothing Then
            GoTo fail0
        End If
        ' Collection windows never set the result, so they always return False.
        If winOnTop.isFrmSample Then
            saveAbleRingchain = Not winOnTop.myRingchain.plotCollectionMembers
        End If
fail0:
    End Function
    Public Sub doSaveAs(ByRef fType As treelib.fileTypeT, _
                        ByRef commentWriting As treelib.eCommentWriting, _
                        ByRef asOther As Boolean)
        ' Defaults to the full ring when no wood type is given.
        doSaveAs(fType, commentWriting, asOther, treelib.seasonWoodTypeT.eFULLRING)
    End Sub
    Public Sub doSaveAs(ByRef fType As treelib.fileTypeT, _
                        ByRef commentWriting As treelib.eCommentWriting, _
                        ByRef asOther As Boolean, woodType As treelib.seasonWoodTypeT)
        ' Forwards with Nothing, False and eNO_SUMBYSTEM, so this path never sums members by stem.
        doSaveAs(fType, commentWriting, asOther, woodType, Nothing, False, treelib.eSumByStem.eNO_SUMBYSTEM)
    End Sub
End Class
