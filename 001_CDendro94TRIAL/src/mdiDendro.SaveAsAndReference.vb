' Provides the main window's save-as flow plus assorted menu handlers. doSaveAs checks whether the
' top window can be saved in the chosen format and builds a suggested name from its sample or
' collection file. It may show a SaveFileDialog, then passes the target name to makeSaveAs, which
' fixes the extension and calls the ring-chain or collection writer. Afterwards doSaveAs rebinds
' the window to the new file, updates captions and reports the result. Other members store the
' window-state parameter, pick default save folders, clear reference samples across child windows,
' refresh the MDI window list and open help. These members share the winOnTop, refChain and
' refChainSecondary state.
Partial Friend Class mdiDendro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' fType, commentWriting and asOther are passed ByRef but only read here. asOther, or a source
    ''' file named "Untitled…", forces the dialog. Otherwise the window's own file name, with its
    ''' extension adjusted, is written directly.
    ''' </summary>
    Public Sub doSaveAs(ByRef fType As fileTypeT, ByRef commentWriting As eCommentWriting, ByRef asOther As Boolean,
                        ByVal woodType As seasonWoodTypeT, ByVal cropInfo As collectionCropInfoT, ByVal withPointLabels As Boolean, ByVal saveByStem As eSumByStem)
        Dim newCoreId As String
        Dim allWasWritten As Boolean
        Dim isCancelled As Boolean
        Dim errMsg As String = ""
        Dim shortFileName As String
        Dim orgFileName As String
        Dim errorWherePossible As String
        Dim thatPath As String = ""
        Dim cleanUpDone As Boolean = False
        Dim unNamedOrigin As Boolean
        ' Any runtime error in the body jumps to NoGoodError. That handler reports the name pieces
        ' built so far; any still unassigned appear as empty text in the concatenation.
        On Error GoTo NoGoodError
        Dim hmsg As String
        Dim niceCoreId As String
        Dim stateMsg As String
        Dim fileNamePlusArgument As String
        Dim fullNamelessName As String
        Dim lastDot As Integer
        Dim finalMessage As String
        Dim myForm As frmSample
        Dim secondToLastChar As String
        Dim dialog As SaveFileDialog
        Dim multCollName As String
        Dim mainName As String

        ' Without a top window there is nothing to save. The sub returns before the dialog exists,
        ' so nothing needs disposing.
        If winOnTop Is Nothing Then
            Exit Sub
        End If
        dialog = New SaveFileDialog

        '2011-11-15: Wrong earlywood/latewood in filesave corrected 
        Dim useRefForm As Boolean
        ' useRefForm stays True only for full-ring saves. Earlywood and latewood saves clear it,
        ' so that after writing, the sample window keeps its file name, type and core id instead
        ' of being rebound to the seasonal file.
        useRefForm = True
        Dim dd As String = ""
        ' The first matching case sets the title: earlywood, latewood, detrended, by stem,
        ' cropped, then plain. For example, fType RWLLATEWOODTYPE with a full-ring woodType takes
        ' the latewood branch.
        If fType = fileTypeT.RWLEARLYWOODTYPE Or woodType = seasonWoodTypeT.eEARLYWOOD Then
            dialog.Title = "Save ** EARLYWOOD ** As"
            useRefForm = False
        ElseIf fType = fileTypeT.RWLLATEWOODTYPE Or woodType = seasonWoodTypeT.eLATEWOOD Then
            dialog.Title = "Save ** LATEWOOD ** As"
            useRefForm = False
        ElseIf woodType = seasonWoodTypeT.eFULLRINGDETRENDED Then
            If (Not (winOnTop Is Nothing)) Then
                If winOnTop.isFrmCollection Then
                    ' dd keeps the collection's detrend request text. It is reused in the title
                    ' and in the suggested file name for detrended saves, and stays empty when the
                    ' top window is not a collection.
                    dd = CType(winOnTop.frm, frmCollection).RWSumDetrendRequestTxt()
                End If
            End If
            dialog.Title = "Save ** " & dd & " DATA ** As"
        ElseIf Not (saveByStem = eSumByStem.eNO_SUMBYSTEM) Then
            dialog.Title = "Save By Stem As"
        Else
            If Not cropInfo Is Nothing Then
                dialog.Title = "Save As a CROPPED file"
            Else
                dialog.Title = "Save As"
            End If
        End If

        ' Decadal-like, Heidelberg, tabular and marker outputs need the collection's years. For an
        ' undated collection the save stops at doneSaveAs, which disposes the dialog but does not
        ' call enableMenues.
        If winOnTop.isFrmCollection Then
            'Undated collections cannot be saved with Decadal format
            If (fType = fileTypeT.DECTYPE Or
                fType = fileTypeT.RWCTYPE Or
                fType = fileTypeT.RWLLATEWOODTYPE Or
                fType = fileTypeT.RWLEARLYWOODTYPE Or
                fType = fileTypeT.rwlType Or
                fType = fileTypeT.HEIDELBERG) AndAlso
                Not winOnTop.myCollection.dated Then
                MsgBox("An undated collection cannot be written as a decadal (or Heidelberg) file! You have to first date it!")
                GoTo doneSaveAs
            End If
            If (fType = fileTypeT.TABULARFORMAT Or fType = fileTypeT.MARKERFORMAT) AndAlso Not winOnTop.myCollection.dated Then
                MsgBox("An undated collection cannot be written in tabular format!")
                GoTo doneSaveAs
            End If
        End If
        If winOnTop.isFrmSample Then
            orgFileName = winOnTop.myRingchain.fullFileName
            ' removePath returns the bare file name and passes the folder part back through
            ' thatPath. The error handler reports thatPath.
            shortFileName = removePath(orgFileName, thatPath)
            Dim chainext2 As String = ""
            Dim chainMain2 As String = ""
            Dim chainsuff2 As String = ""
            Call takeFileNameIntoPieces(orgFileName, chainext2, chainMain2, chainsuff2)
            Dim myForm2 As frmSample = CType(winOnTop.frm, frmSample)
            ' 2024-10-10, export mean of: corrected _woodtypespecific to _mean rwl 
            If myForm2.myRingchain.sonOfCollection And (fType = fileTypeT.rwlType Or fType = fileTypeT.HEIDELBERG) And Not myForm2.myRingchain.parentCollection Is Nothing Then
                Dim org_chainext2 As String = ""
                Dim org_chainMain2 As String = ""
                Dim org_chainsuff2 As String = ""
                Call takeFileNameIntoPieces(myForm2.myRingchain.parentCollection.fullFileName, org_chainext2, org_chainMain2, org_chainsuff2)
                If UCase(chainMain2) = UCase(org_chainMain2) Then shortFileName = chainMain2 & "_MEAN"
            End If
        Else
            orgFileName = winOnTop.myCollection.fullFileName
            shortFileName = removePath(orgFileName, thatPath)
        End If
        fullNamelessName = removeKnownFilenameExtension(shortFileName)

        ' Names of three characters or more lose a trailing "_l" or "_e" in any case. Example:
        ' "site_L" has length 6, Mid from position 5 gives "_l", and the name becomes "site". The
        ' wood-type suffix added below then cannot double up to "site_L_L".
        If fullNamelessName.Length > 2 Then
            If fType = fileTypeT.MARKERFORMAT Then ' 2014-02-12 Added for marked positional file
                fullNamelessName = fullNamelessName & "_POSFILE-LABELS"
            End If
            ' Mid is 1-based, so starting at Length - 1 returns the last two characters.
            secondToLastChar = LCase(Mid(fullNamelessName, fullNamelessName.Length - 1))
            If secondToLastChar = "_l" Or secondToLastChar = "_e" Then
                fullNamelessName = Mid(fullNamelessName, 1, (fullNamelessName.Length - 2))
            End If
        End If
        If winOnTop.isFrmSample Then
            ' A sample not tied to its own file gets its core id appended unless the name already
            ' ends with it. Colons become underscores, e.g. name "site" with coreId "A:1" gives
            ' "site_A_1".
            If Not CType(winOnTop.frm, frmSample).fileNameForThisSample And
               winOnTop.myRingchain.coreId <> "" And
               fullNamelessName <> winOnTop.myRingchain.coreId Then
                niceCoreId = Replace(winOnTop.myRingchain.coreId, ":", "_")
                If Not fullNamelessName.EndsWith(niceCoreId) Then
                    fullNamelessName = fullNamelessName & "_" & niceCoreId
                End If
            End If
        End If

        If fType = fileTypeT.RWLLATEWOODTYPE Or woodType = seasonWoodTypeT.eLATEWOOD Then
            fullNamelessName = fullNamelessName & "_L"
        ElseIf fType = fileTypeT.RWLEARLYWOODTYPE Or woodType = seasonWoodTypeT.eEARLYWOOD Then
            fullNamelessName = fullNamelessName & "_E"
        End If
        ' A source name starting with "Untitled" has never been saved, so it is treated like
        ' asOther and always goes through the dialog.
        unNamedOrigin = (Mid(shortFileName, 1, 8) = "Untitled")
        ' lastPath never returns an empty string, so the suggestion always has a folder part
        ' before the backslash.
        fileNamePlusArgument = lastPath(fType) & "\" & fullNamelessName

        ' Tabular output gets "TAB" appended unless the name already ends in it in any case. Mid
        ' from Length - 2 takes the last three characters, so "C:\d\site" becomes "C:\d\siteTAB".
        If fType = fileTypeT.TABULARFORMAT Or fileNamePlusArgument.Length < 3 Then
            Dim tt As String
            tt = UCase(Mid(fileNamePlusArgument, fileNamePlusArgument.Length - 2))
            If tt <> "TAB" Then fileNamePlusArgument = fileNamePlusArgument & "TAB"
        End If
        Dim iV As String = New String(System.IO.Path.GetInvalidFileNameChars)
        ' The suggested name gets a marker chosen in this order: by stem, detrend text, stripped
        ' Heidelberg, cropped block, comment-to-text, plain. typeT(fType) always supplies the
        ' extension.
        If (asOther Or unNamedOrigin) Then
            If saveByStem <> eSumByStem.eNO_SUMBYSTEM Then
                dialog.Title = "Save " & shortFileName & " BY STEM as ..."
                dialog.FileName = fileNamePlusArgument & "ByStem" & typeT(CInt(fType))
            Else
                If woodType = seasonWoodTypeT.eFULLRINGDETRENDED Then
                    dialog.FileName = fileNamePlusArgument & dd & typeT(CInt(fType))
                ElseIf commentWriting = eCommentWriting.eWRITESTRIPPEDHEIDELBERGWITHDISTTOPITH Then
                    dialog.FileName = fileNamePlusArgument & "_STRIPPED" & typeT(CInt(fType))
                ElseIf Not cropInfo Is Nothing Then
                    dialog.FileName = fileNamePlusArgument & p_croppedBlockExtension & typeT(CInt(fType))
                ElseIf commentWriting = eCommentWriting.eWRITECOMMENTTOTXT Then
                    dialog.FileName = fileNamePlusArgument & "_NOMEMBCOMMENT" & typeT(CInt(fType))
                Else
                    dialog.FileName = fileNamePlusArgument & typeT(CInt(fType))
                End If
            End If
            ' The filter follows the file type. FilterIndex 1 selects its first (and only) entry.
            dialog.FilterIndex = 1
            If fType = fileTypeT.POSTYPE Then
                dialog.Filter = "pos-files (*.pos)|*.pos"
            ElseIf fType = fileTypeT.WIDTYPE Then
                dialog.Filter = "wid-files (*.wid)|*.wid"
            ElseIf fType = fileTypeT.DXXTYPE Then
                dialog.Filter = "Normalized files (" & wildTypeT(3) & ") |" & wildTypeT(3)
            ElseIf (fType = fileTypeT.DECTYPE Or
                   fType = fileTypeT.rwlType Or
                   fType = fileTypeT.RWCTYPE Or
                   fType = fileTypeT.RWLLATEWOODTYPE Or
                   fType = fileTypeT.RWLEARLYWOODTYPE Or
                   fType = fileTypeT.HEIDELBERG Or
                   fType = fileTypeT.BESANCON1992) Then
                If Not winOnTop Is Nothing Then
                    If winOnTop.isFrmSample Then
                        ' An undated sample written in a decadal family format is dated here with
                        ' yearDated equal to its ring count, making StartYear 1. This happens
                        ' before the dialog opens, so the sample stays dated even if the dialog is
                        ' then cancelled.
                        If Not winOnTop.myRingchain.dated Then
                            hmsg = "WARNING: This sample is UNDATED and will be given StartYear = 1 and EndYear = " & winOnTop.myRingchain.rings.ToString & vbCrLf & vbCrLf &
                                  "To change this, click Cancel and then Date your sample properly and try again!" & vbCrLf & vbCrLf &
                                   "OK to continue?"
                            If MsgBox(hmsg, MsgBoxStyle.OkCancel, "WARNING: Undated sample will be given its length as EndYear") = MsgBoxResult.Cancel Then
                                GoTo doneSaveAs
                            End If
                            With winOnTop.myRingchain
                                .yearDated = .rings
                                .dated = True
                                .frm.upd_Caption()
                            End With
                        End If
                        If fType = fileTypeT.RWCTYPE Then
                            dialog.Filter = "Decadal-alike files (*.rwc)|*.rwc"
                        Else
                            dialog.Filter = "Decadal files (*.dec;*.rwl;*.fh)|*.dec;*.rwl;*.fh"
                        End If
                    ElseIf winOnTop.isFrmCollection Then
                        If fType = fileTypeT.RWLLATEWOODTYPE Then
                            dialog.Filter = "Real decadal only LATEwood files (*.rwl)|*.rwl"
                        ElseIf fType = fileTypeT.RWLEARLYWOODTYPE Then
                            dialog.Filter = "Real decadal only EARLYwood files (*.rwl)|*.rwl"
                        ElseIf fType = fileTypeT.RWCTYPE Then
                            dialog.Filter = "Decadal ALIKE files (*.rwc)|*.rwc"
                        ElseIf fType = fileTypeT.HEIDELBERG Then
                            dialog.Filter = "Decadal HEIDELBERG type files (*.fh)|*.fh"
                        ElseIf fType = fileTypeT.BESANCON1992 Then
                            dialog.Filter = "Decadal BESANCON type files (*.txt)|*.txt"
                        Else
                            dialog.Filter = "Decadal files (*.dec;*.rwl)|*.dec;*.rwl"
                        End If
                    End If
                End If

            ElseIf fType = fileTypeT.FILTYPE Then
                dialog.Filter = "Collection files (*.fil)|*.fil"
            ElseIf (fType = fileTypeT.TABULARFORMAT Or fType = fileTypeT.MARKERFORMAT) Then
                dialog.Filter = "Text files (*.txt)|*.txt"
            ElseIf fType = fileTypeT.CRNTYPE Then
                dialog.Filter = "Chronology type files (*.crn)|*.crn"
            End If

            ' The dialog opens in the folder of the suggested name. removePath passes that folder
            ' back through thatFPath.
            dialog.OverwritePrompt = True
            Dim thatFPath As String = ""
            Call removePath(dialog.FileName, thatFPath)
            dialog.InitialDirectory = thatFPath

            ' Any result other than OK skips the write. The skip jumps past enableMenues and only
            ' disposes the dialog.
            If dialog.ShowDialog() <> DialogResult.OK Then
                GoTo doneSaveAs
            End If
            ' errorWherePossible holds the target path from here on; makeSaveAs may replace it
            ' through its ByRef parameter.
            errorWherePossible = dialog.FileName
        Else
            If winOnTop.isFrmSample Then
                ' Without a dialog, a sample is written beside its current file under the name
                ' typedFileName gives for fType. A collection is written to its current full name.
                errorWherePossible = typedFileName(winOnTop.myRingchain.fullFileName, fType)
            Else
                errorWherePossible = winOnTop.myCollection.fullFileName
            End If
        End If
        hmsg = ""
        newCoreId = ""
        stateMsg = ""
        ' On success, makeSaveAs has already changed errorWherePossible to the name with the
        ' type's extension, so every message and rename below uses the final name. On failure,
        ' stateMsg carries the writer's error text.
        If makeSaveAs(fType, errorWherePossible, commentWriting, allWasWritten, isCancelled, woodType, cropInfo, withPointLabels, newCoreId, saveByStem, stateMsg) Then
            If saveByStem <> eSumByStem.eNO_SUMBYSTEM Then
                stateMsg = errorWherePossible & " saved BY STEM!"
            Else
                stateMsg = errorWherePossible & " saved!"
            End If
            ' Tabular and cropped saves only report where the data went. The window's unsaved
            ' flag, name and caption are left as they were.
            If fType = fileTypeT.TABULARFORMAT Or fType = fileTypeT.MARKERFORMAT Then
                MsgBox("Tabular data created in " & errorWherePossible)
            ElseIf Not cropInfo Is Nothing Then
                MsgBox("Cropped data saved in " & errorWherePossible)
            Else
                winOnTop.unSaved = False
                ' After a full-ring save from a sample window, the window refers to the new file.
                ' A collection-with-data type gives the sample newCoreId and marks it as not
                ' loaded from a sample file. Any other type clears the core id.
                If winOnTop.isFrmSample And useRefForm Then
                    winOnTop.myRingchain.fullFileName = errorWherePossible
                    winOnTop.myRingchain.fType = fType
                    If fTypeIsCollectionWithData(fType) Then
                        winOnTop.myRingchain.coreId = newCoreId
                        winOnTop.myRingchain.loadedFromSampleFile = False
                    Else
                        winOnTop.myRingchain.coreId = ""
                    End If
                    myForm = CType(winOnTop.frm, frmSample)
                    ' fileNameForThisSample becomes the inverse of fTypeIsCollectionWithData. This
                    ' flag decides on later saves whether the core id is appended to the suggested
                    ' name.
                    myForm.fileNameForThisSample = Not fTypeIsCollectionWithData(fType)
                    myForm.upd_Caption()
                    myForm = Nothing
                End If
                If winOnTop.isFrmCollection And allWasWritten And useRefForm Then
                    ' Only a .fil window saved again as .fil takes the new file name. An untitled
                    ' collection saved in another format is renamed from the chosen main name plus
                    ' ".fil". Otherwise the name stays and hmsg explains why.
                    If winOnTop.fileType = fileTypeT.FILTYPE And fType = fileTypeT.FILTYPE Then '2005-11-16 this correction prevents caption set to filename in a multi-window pgm
                        winOnTop.myCollection.setFilename(errorWherePossible, "")
                        CType(winOnTop.frm, frmCollection).upd_Caption()
                    ElseIf (UCase(Mid(winOnTop.myCollection.fullFileName, 1, 8)) = "UNTITLED") Then
                        multCollName = ""

                        mainName = removePath(errorWherePossible, multCollName)
                        lastDot = 1
                        mainName = scantoLastOf(mainName, lastDot, ".")
                        winOnTop.myCollection.fullFileName = mainName & ".fil"
                        CType(winOnTop.frm, frmCollection).upd_Caption()
                        hmsg = vbCrLf & vbCrLf & "Please note: The members of this collection still refer to the original file(s)," & vbCrLf & "though the name of the collection has been changed!"
                    ElseIf asOther Then
                        hmsg = vbCrLf & vbCrLf & "Please note: The name of this collection window has not been" & vbCrLf & " changed as its members still refer to the original file(s)."
                    End If
                End If

                ' saveParam runs only for full saves and after the naming above, with the final
                ' path and type.
                Call saveParam(fType, errorWherePossible)

                finalMessage = stateMsg
                ' By-stem saves show only the state message, without the collection-naming notes
                ' in hmsg.
                If saveByStem = eSumByStem.eNO_SUMBYSTEM Then
                    finalMessage = finalMessage & hmsg
                End If
                MsgBox(finalMessage)
            End If
        ElseIf Not isCancelled Then
            If stateMsg = "" And cleanUpDone Then
                errMsg = vbCrLf & "Write protected??"
            End If
            hmsg = stateMsg & errMsg
            ' A failed cropped save may mean there was simply nothing to write, so its message
            ' names both causes.
            If cropInfo Is Nothing Then
                hmsg = hmsg & vbCrLf & "Could not write to " & errorWherePossible
            Else
                hmsg = hmsg & vbCrLf & "There was no data to write" & vbCrLf & "or could not write to " & errorWherePossible
            End If
            If hmsg <> "" Then
                MsgBox(hmsg, MsgBoxStyle.Critical)
            End If
        End If
        ' enableMenues is reached only after a write attempt. The early GoTo exits bypass it.
        enableMenues()
doneSaveAs:
        ' Every path through doneSaveAs disposes the dialog; NoGoodError disposes it separately.
        If dialog IsNot Nothing Then
            dialog.Dispose()
        End If
        Exit Sub

NoGoodError:
        ' The diagnostic text is copied to the clipboard before it is shown, so the user can paste
        ' the name pieces that led to the error.
        errMsg = "An error occurred: " & Err.Description & vbCrLf &
               "Please check your filename for e.g. unusual characters!" & vbCrLf &
               "orgFileName:" & orgFileName & vbCrLf &
               "shortFileName:" & shortFileName & vbCrLf &
               "thatPath:" & thatPath & vbCrLf &
               "niceCoreId:" & niceCoreId & vbCrLf &
               "pathedName:" & fileNamePlusArgument
        My.Computer.Clipboard.SetText(errMsg)
        MsgBox(errMsg & vbCrLf & vbCrLf & "The message has been copied to the clipboard. Paste it into an email and send it to Syrenia!", MsgBoxStyle.Critical)
        If dialog IsNot Nothing Then
            dialog.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Heidelberg core ids may have 16 characters; every other type allows 8. The prompt starts
    ''' with the current core id or one taken from the file name, and repeats until the entry fits.
    ''' A cancelled InputBox returns an empty string of length 0, which ends the loop and is
    ''' returned.
    ''' </summary>
    Private Function getCoreIdFromUser(ByRef fName As String, ByVal fType As fileTypeT) As String
        Dim nCoreId As String
        Dim maxCharacters As Integer = 16

        If fType <> fileTypeT.HEIDELBERG Then
            maxCharacters = 8
        End If
        If winOnTop.myRingchain.coreId <> "" Then
            nCoreId = winOnTop.myRingchain.coreId
        Else
            nCoreId = coreId_of_fname(fName)
        End If
        Dim mCoreId As String = nCoreId
        Do
            mCoreId = InputBox("Enter core identity (max " & maxCharacters.ToString & " characters):", "Store sample data as decadal file", mCoreId)
        Loop While Len(mCoreId) > maxCharacters
        getCoreIdFromUser = mCoreId
    End Function

    ''' <summary>
    ''' Returns True only when a detrended sample is on top and the user cancels the warning.
    ''' Without a top window, for collections or with no detrend, it returns the default False.
    ''' </summary>
    Private Function cancelIfInproperDetrend() As Boolean
        If winOnTop Is Nothing Then Exit Function
        If winOnTop.isFrmSample Then
            If winOnTop.myRingchain.detrendRequestRW = eDETRENDED.eNODETREND Then
            Else
                'Protest if samples currently shown as detrended are being saved:
                cancelIfInproperDetrend = (MsgBoxResult.Cancel = MsgBox("WARNING:" & vbCrLf & "Ring widths will be written as detrended (as shown in the diagram)!" & vbCrLf & "If this is not what you wanted, click cancel!" & vbCrLf & "Then change your ""Detrend for RW display"" settings and try again!", MsgBoxStyle.OkCancel, "Really write detrended ring width data?"))
            End If
        End If
    End Function

    ''' <summary>
    ''' Forces the target name onto the extension of fType and asks about overwriting if that
    ''' changed the name, then calls the writer for the type. The result is False unless a writer
    ''' branch sets it. For example, "C:\d\site.txt" as POSTYPE becomes the directory part, then
    ''' "site", then typeT(POSTYPE).
    ''' </summary>
    Private Function makeSaveAs(ByRef fType As fileTypeT, ByRef fName As String, _
                                ByRef commentWriting As eCommentWriting, _
                                ByRef allWasWritten As Boolean, _
                                ByRef cancelled As Boolean, _
                               ByVal woodType As seasonWoodTypeT, _
                               ByVal cropInfo As collectionCropInfoT, _
                               ByVal withPointLabels As Boolean, _
                               ByRef newCoreId As String, _
                               ByVal sumByStem As eSumByStem, _
                               ByRef errMsg As String) As Boolean
        errMsg = ""
        On Error GoTo IOerror ' 2016-08.10 Tillfällig, lösning hitta ut vad problem enligt klagomål
        cancelled = False
        Dim F1 As Integer
        Dim shortFileName As String
        Dim fullFileName As String
        Dim orgFileName As String
        Dim namelessName As String = ""
        ' removePath returns the file part and passes the directory part back through
        ' namelessName. The two are joined directly when the full name is rebuilt.
        orgFileName = removePath(fName, namelessName)
        shortFileName = removeKnownFilenameExtension(orgFileName)
        fullFileName = namelessName & shortFileName & typeT(CInt(fType))

        ' The extra prompt appears only when the extension change produced a different existing
        ' file. An unchanged name was already covered by the dialog's OverwritePrompt or is the
        ' window's own file.
        If lookfile(fullFileName) And fullFileName <> fName Then
            If MsgBoxResult.Ok <> MsgBox(fullFileName & " already exist! Overwrite?", MsgBoxStyle.OkCancel) Then
                cancelled = True
                Exit Function
            End If
        End If
        ' Writing fName back through ByRef gives the caller the name that was actually used.
        fName = fullFileName

        ' Position, width and normalized files are written only from sample windows; collections
        ' in these types return False. License info is set on the header first, and allWasWritten
        ' mirrors the result.
        If fType = fileTypeT.POSTYPE Or fType = fileTypeT.WIDTYPE Or fType = fileTypeT.DXXTYPE Then
            If winOnTop.isFrmSample Then
                Call winOnTop.myRingchain.decHeader.setOutputlicenseInfo()
                makeSaveAs = winOnTop.myRingchain.pwdWrite(fType, fName, woodType, withPointLabels)
                allWasWritten = makeSaveAs
            End If
        ElseIf fType = fileTypeT.CRNTYPE Then
            If winOnTop.isFrmSample Then
                Call winOnTop.myRingchain.decHeader.setOutputlicenseInfo()
                makeSaveAs = winOnTop.myRingchain.writeChronologyData(fName, errMsg)
            End If

        ElseIf fType = fileTypeT.FILTYPE Then
            Call winOnTop.myCollection.decHeader.setOutputlicenseInfo()
            Call winOnTop.myCollection.updateFromListView()
            winOnTop.myCollection.recalculateOffsets(True)
            makeSaveAs = CType(winOnTop.frm, frmCollection).doSaveCollectionInDotFilFormat(fName, allWasWritten, cancelled)
        ElseIf winOnTop.isFrmSample And (fType = fileTypeT.DECTYPE Or
                                             fType = fileTypeT.rwlType Or
                                             fType = fileTypeT.RWCTYPE Or
                                             fType = fileTypeT.RWLLATEWOODTYPE Or
                                             fType = fileTypeT.RWLEARLYWOODTYPE Or
                                             fType = fileTypeT.HEIDELBERG Or
                                             fType = fileTypeT.BESANCON1992) Then
            MsgBox(noDecadalWriteMsg)
            Exit Function
        End If

        Exit Function
' A runtime error closes F1, shows a message with the error text and any writer text in errMsg,
' and returns False. The write-protection hint is added only when Err.Description is non-empty.
IOerror: '2016-08.10 Tillfällig, lösning hitta ut vad problem enligt klagomål
        FileClose(F1)
        Dim openErrMsg As String
        openErrMsg = "Could not write file " & fName & " " & Err.Description & vbCrLf
        If Err.Description <> "" Then openErrMsg = openErrMsg & "Write protected directory?" & vbCrLf
        openErrMsg = openErrMsg & errMsg
        MsgBox(openErrMsg, MsgBoxStyle.Critical)
    End Function


    ''' <summary>
    ''' Stores "M" for maximized or "N" otherwise. Before the form is loaded, the stored initial
    ''' choice is used instead of the live window state.
    ''' </summary>
    Public Sub tellParameters()
        Dim maxFlag As String

        If IAmLoaded Then
            maxFlag = IIf(Me.WindowState = FormWindowState.Maximized, "M", "N").ToString
        Else
            maxFlag = IIf(initialWindowStateMax, "M", "N").ToString
        End If
        Call setParameter(pNameT.INITWINDOWSTATEMAX, maxFlag, False)
    End Sub
    Public Sub pickupParameters()
        Dim parameterTxt As String
        parameterTxt = getParameter(pNameT.INITWINDOWSTATEMAX)
        ' An empty parameter defaults to maximized; otherwise only "M" gives True. For example,
        ' "N" becomes False.
        initialWindowStateMax = CBool(IIf((parameterTxt = ""), True, (parameterTxt = "M")))
    End Sub
    Public Function currentWindowsPath() As String
        Dim topPath As String = ""
        If Not winOnTop Is Nothing Then
            topPath = winOnTop.path
        End If
        currentWindowsPath = topPath
    End Function


    ''' <summary>
    ''' Folder order: the top window's path if that setting is on and the path is non-empty; then
    ''' the remembered DEC/rwl path; the group-file path; the standard path. An empty result falls
    ''' back to the application folder's demo subfolder.
    ''' </summary>
    Private Function lastPath(ByRef fType As fileTypeT) As String
        Dim lpath As String
        Dim currentPath As String
        currentPath = currentWindowsPath()
        If frmMoreSettings.p_usePathOfCurrentWindow And Not currentPath = "" Then
            ' The trailing backslash is removed because doSaveAs adds its own. "C:\data\" becomes
            ' "C:\data".
            If Mid(currentPath, currentPath.Length, 1) = "\" Then currentPath = Mid(currentPath, 1, currentPath.Length - 1)
            lpath = currentPath
        ElseIf frmMoreSettings.p_rememberDECPaths And (fType = fileTypeT.DECTYPE Or fType = fileTypeT.rwlType) Then
            lpath = getParameter(pNameT.DECPATHP)
        ElseIf fType = fileTypeT.fGROUPFILE Then
            lpath = getParameter(pNameT.eGROUPFILEPATH)
        Else
            lpath = getParameter(pNameT.STDPATHP)
        End If
        'No luck so far:
        If lpath = "" Then lpath = My.Application.Info.DirectoryPath & "\demo"
        lastPath = lpath
    End Function

    ''' <summary>
    ''' Returns True when a primary reference chain is set. Otherwise it shows a prompt and returns
    ''' the default False.
    ''' </summary>
    Public Function referenceExist() As Boolean
        If refChain Is Nothing Then
            MsgBox("Please, first select a sample as a Reference for the analysis!", MsgBoxStyle.OkOnly)
        Else
            referenceExist = True
        End If
    End Function

    Private Sub WindowsMenu_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWindows.DropDownOpening
        UpdateOpenWindowsList()
    End Sub

    Private Sub UpdateOpenWindowsList()
        Static sLastWindowItem As String = String.Empty
        ' Nothing happens without an active child or when its caption matches the last one
        ' handled.
        If ActiveMdiChild Is Nothing OrElse sLastWindowItem = ActiveMdiChild.Text Then
            Return
        End If

        Dim activeChild As Form = ActiveMdiChild

        ' Reactivating the same child makes the MDI window list pick up a
        ' changed caption. The static value limits this to when the active child's text
        ' differs from the last one handled.
        ActivateMdiChild(activeChild)

        sLastWindowItem = activeChild.Text

    End Sub

    Private Sub HowToInsertOrRemoveAZeroRingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HowToInsertOrRemoveAZeroRingToolStripMenuItem.Click
        MsgBox("Right-click on a curve-diagram to insert one or more ZERO width rings." & vbCrLf &
               "Shift-right-click near an inserted zero ring in a curve-diagram to remove a zero ring." & vbCrLf & vbCrLf &
               "After such an edit operation on a .pos file, it can be saved in CDendro and then reloaded in CooRecorder!" & vbCrLf & vbCrLf &
               "Zero rings can be inserted in CooRecorder by setting a (point-)label like ZERO2 at a coordinate point." & vbCrLf &
               "Such a point may be a ""double-point"" (group) in which case the distance between these points is ignored by CDendro." & vbCrLf &
               "Thus you may skip measuring over a number of broken rings and instead put a double-point around that region and label it ZERO5." & vbCrLf & vbCrLf &
               "NOTE: You can also use Shift-right-click anywhere on a curve which is not a .pos-file to remove a NON-zero ring!" & vbCrLf &
               "You will then be presented with a dialogue where you can decide on what to do with the width of the removed ring (e.g. add it to another ring)." & vbCrLf &
               "(There is no mechanism to SPLIT an existing ring into two rings! For that you have to edit a .wid file with a text editor.)" & vbCrLf & vbCrLf &
               "Use the ""Reload datafile"" button under your curve diagram to undo any insert or remove ring operations.",
               MsgBoxStyle.OkOnly,
               "How to insert or remove rings")
    End Sub

    ''' <summary>
    ''' getHelpPath supplies the help location or stops the handler. Any error while starting it is
    ''' shown as a browser failure.
    ''' </summary>
    Public Sub mnuHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelp.Click
        On Error GoTo Error_Renamed
        Dim helppath As String = ""
        If Not getHelpPath(helppath) Then Exit Sub
        openHelp(helppath)
        Exit Sub
Error_Renamed:
        MsgBox("Could not start your browser" & vbCrLf & Err.Description)
    End Sub

    ''' <summary>
    ''' UseShellExecute lets the operating system open the path with its associated program, whether
    ''' it is a document or a web address.
    ''' </summary>
    Public Sub openHelp(ByVal pathInfo As String)
        Dim startInfo As New Diagnostics.Process
        startInfo.StartInfo.FileName = pathInfo
        startInfo.StartInfo.UseShellExecute = True
        startInfo.Start()
    End Sub


    Private Sub UncheckOnNotFullOverlapOnReferenceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UncheckOnNotFullOverlapOnReferenceToolStripMenuItem.Click
        If Not (winOnTop Is Nothing) Then
            ' Only a collection window on top can uncheck members that do not fully overlap the
            ' reference.
            If winOnTop.isFrmCollection Then
                CType(winOnTop.frm, frmCollection).myCollection.uncheckOnNotFullOverlap()
            End If
        End If

    End Sub
    Private Sub mnuSetNoReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetNoReference.Click
        setNoReference(True)
    End Sub

    Private Sub SetNoSecondaryReferenceSelectedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetNoSecondaryReferenceSelectedToolStripMenuItem.Click
        setNoReference(False)
    End Sub

    ''' <summary>
    ''' releaseBoth True clears the primary and secondary reference chains; False clears only the
    ''' secondary. Each sample window that loses its flag gets its caption refreshed. A former
    ''' primary also has its correlation buttons enabled and standard deviation display turned off.
    ''' </summary>
    Public Sub setNoReference(releaseBoth As Boolean)
        Dim max As Integer
        Dim myReference As formInfoClass
        Dim theForm As frmSample

        ' Any error jumps to the end label and ends the walk silently, leaving the windows not yet
        ' visited unchanged.
        On Error GoTo Error_Renamed
        myReference = Nothing
        If releaseBoth Then
            refChain = Nothing
        End If
        refChainSecondary = Nothing
        ' getCWindows sets max, which nextCWindow then uses to step myReference through the child
        ' windows.
        Call getCWindows(max)
        While nextCWindow(myReference, max)
            If myReference.isFrmSample Then
                If releaseBoth And myReference.isCurrentReference Then
                    myReference.isCurrentReference = False
                    theForm = CType(myReference.frm, frmSample)
                    '20110721: Set these figures to default values if no sample is chosen as reference:
                    With theForm
                        Call .enableCorrButtons(True)
                        Call .setShowStdDev(False)
                        Call .upd_Caption(True)
                    End With
                ElseIf myReference.isCurrentReferenceSecondary Then
                    myReference.isCurrentReferenceSecondary = False
                    With CType(myReference.frm, frmSample)
                        Call .upd_Caption(True)
                    End With
                End If
            End If
        End While
Error_Renamed:
    End Sub

    Private Sub CalculateTTestValueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CalculateTTestValueToolStripMenuItem.Click
        frmTTestCalc.showCalculator()
    End Sub

    Private Sub ShowCurveNormalizationSelectorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowCurveNormalizationSelectorToolStripMenuItem.Click
        frmSelectSet.showSelectSet()
    End Sub

    Private Sub mnuMakeSampleFromCurrentCorridorData_Click(sender As Object, e As EventArgs) Handles mnuMakeSampleFromCurrentCorridorData.Click
        If Not winOnTop Is Nothing Then
            ' A corridor sample can only be made from a sample window while sorting is by
            ' corridor; otherwise the command does nothing.
            If winOnTop.isFrmSample And p_sortBy = sortByT.eSORTBYCORRIDOR Then
                With CType(winOnTop.frm, frmSample)
                    Call .cmdMakeCorridorSample()
                End With
            End If
        End If
    End Sub

    Private Sub TechnicalSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TechnicalSettingsToolStripMenuItem.Click
        frmTechSettings.chgSettings()
    End Sub

    Private Sub WindowsListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WindowsListToolStripMenuItem.Click
        frmWindows.showWindowsList()
    End Sub
    Public Sub paintCurrentFrmSample()
        If Not winOnTop Is Nothing Then
            If winOnTop.isFrmSample Then
                ' Redraws the top sample's diagram and recalculates its correlation display, in
                ' that order.
                Dim chain As ringChain = winOnTop.myRingchain
                If Not (chain Is Nothing) Then
                    Call chain.frm.doRefreshCmd(False)
                    Call chain.frm.Calc_Display_CorrCoff(True)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Counts collection windows that are not currently closing, so a window in the middle of
    ''' closing is not included.
    ''' </summary>
    Private Function collectionsOpen() As Integer
        Dim collections As Integer

        Dim max As Integer
        Dim myForm As formInfoClass
        collections = 0

        myForm = Nothing
        getCWindows(max)
        With Me
            While nextCWindow(myForm, max)
                If myForm.isFrmCollection And Not myForm.nowClosing Then
                    collections = collections + 1
                End If
            End While

        End With

        collectionsOpen = collections
    End Function

End Class
