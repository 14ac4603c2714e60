' Runs the main window's startup and the menu commands for members and writing files. Load reads
' settings, sets the menus and can open one collection file named on the command line. The first
' activation after Load checks the disclaimer and registration. Member menu items all go through
' doMemberOperation, which acts on the collection in the top window; the uncheck prompts keep
' their last values in the "Uncheck variables" fields. The write items call doSaveAs, or only show
' noDecadalWriteMsg and write nothing. The IAmLoaded flag keeps the Activated and Resize handlers
' idle until Load has finished.
Option Strict Off
Option Explicit On
Partial Friend Class mdiDendro
    Inherits System.Windows.Forms.Form

#Region "Variable declarations"

#End Region
    ''' <summary>
    ''' Does the disclaimer and registration check once, on the first activation after Load has set
    ''' IAmLoaded. Activations that come before Load ends do not count.
    ''' </summary>
    Private Sub mdiDendro_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        If Not IAmLoaded Then Exit Sub

        hasBeenActivated = True
        ' Static counter that stops at 2. The first counted activation takes it from 0 to 1 and
        ' the check runs. The second takes it to 2 and exits. After that it stays at 2, so every
        ' later activation exits at once.
        Static freeCountdown As Integer
        If freeCountdown < 2 Then freeCountdown = freeCountdown + 1

        If freeCountdown > 1 Then Exit Sub

        frmRegister.seeDisclaimerAcceptance()
        ' End stops the whole process at once, so an unregistered copy gets no further than this
        ' point.
        If Not frmRegister.isRegistered() Then End
        frmRegister.inRunMode = True

    End Sub

    ''' <summary>
    ''' Clears winOnTop, so code that tests winOnTop for Nothing sees that there is no top window.
    ''' Errors are reported with the prefix "1:", which tells them apart from the "2:" errors in
    ''' Load.
    ''' </summary>
    Private Sub MDIForm_doInitialize()
        On Error GoTo initErr:
        winOnTop = Nothing

        Exit Sub
initErr:
        MsgBox("1: CDendro starting error: " & Err.Number & "#" & Err.Description & vbCrLf & "Debug: " & Err.Source)

    End Sub

    ''' <summary>
    ''' The order of the steps matters. programName is set before setlicenseTerms uses it. Defaults
    ''' are set before readParameters. The menu check states are set after readParameters, so they
    ''' show the flags as they stand once the parameters are read.
    ''' </summary>
    Private Sub mdiDendro_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo initErr

        frmRegister.programName = "CDendro"
        ' The title ends in "64Bit" when IntPtr.Size is 8, which means a 64-bit process, and in
        ' "32Bit" otherwise.
        Me.Text = "CDendro " & frmAbout.CDendroVersion() & " - Syrenia dendro dating program TRIAL VERSION" & _
                  IIf(System.IntPtr.Size() = 8, "  64Bit", "  32Bit").ToString

        ErrorReportsToolStripMenuItem.Visible = False

        frmErrorReports.MdiParent = Me

        frmRegister.setlicenseTerms(frmRegister.programName, 1)
        setupPNames()
        initialize()
        stdSettings()

        readParameters()
        setCheckingForCrossDatingQualityTesting()
        setEnableSaveWidthAndPointLabels()
        enableMenues()

        mnuSyreniaNewsItems.Visible = False

        mnuDoCancel.Visible = False
        ' The window state comes from initialWindowStateMax: Maximized when it is True, Normal
        ' otherwise.
        WindowState = IIf(initialWindowStateMax = True, System.Windows.Forms.FormWindowState.Maximized, System.Windows.Forms.FormWindowState.Normal)
        ' Set only after the window state is applied. Resize and Activated events raised before
        ' this point return without doing anything.
        IAmLoaded = True

        If p_enableAutomaticNewsDisplay Then
            ' News is shown only when automatic display is on and the stored next-news day is
            ' today or earlier, both values being in the compactToday form.
            If p_nextNewsDay <= compactToday() Then
                frmNewsBrowser.displaySyreniaNews(False, False)
            End If
        End If

        Dim args As String()
        ' Element 0 of GetCommandLineArgs is the program path, so a length of 2 means exactly one
        ' argument, such as a file dropped on the program.
        args = System.Environment.GetCommandLineArgs()

        If args.Length = 2 Then
            If lookfile(args(1)) Then
                Dim s As String()
                ' openCollectionFiles gets a 1-based array: s(1) holds the file name, s(0) is not
                ' used, and the count is 1.
                ReDim s(1)
                s(1) = args(1)
                openCollectionFiles(s, 1)
                enableMenues()
            Else
                ' A file named on the command line that cannot be found ends the program after
                ' this message, instead of leaving it open with nothing loaded.
                MsgBox("CDendro cannot find " & args(1))
                End
            End If
        End If

        Exit Sub

initErr:
        ' Any error during Load is shown with the prefix "2:" and the last DLL error code. Load
        ' then stops, so the steps after the failing line do not run.
        MsgBox("2: CDendro starting error: " & Err.Number & "#" & Err.Description & vbCrLf & "Debug: " & Err.Source & vbCrLf & Err.LastDllError)

    End Sub

    ''' <summary>
    ''' Every error is dropped by the empty handler, so a failing setLatency never interrupts a
    ''' resize.
    ''' </summary>
    Private Sub mdiDendro_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        On Error GoTo initErr
        If Not IAmLoaded Then Exit Sub
        setLatency()
        Exit Sub
initErr:

    End Sub
    Private Sub mdiDendro_ResizeEnd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        mdiDendro_ResizeAllWindows()
    End Sub

    ''' <summary>
    ''' Public so that other code can ask for the same layout pass as the end of a drag-resize. The
    ''' windows are re-stacked only when cascading is on.
    ''' </summary>
    Public Sub mdiDendro_ResizeAllWindows()
        If Not Me.IAmLoaded Then Exit Sub

        setLatency()
        If windowsCascading Then
            adjustWindowTops_and_Heights(True)
            bringWindowsIntoOrderOnScreen()
        End If

    End Sub
    ''' <summary>
    ''' allowKillAllWindows is True only while closeSomeWindows runs and is reset right after it.
    ''' The cancelled result is ignored here, and the windows are re-ordered whatever happens.
    ''' </summary>
    Private Sub mnuCloseAllSamples_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloseAllSamples.Click
        Dim dummy As Boolean
        dummy = False
        allowKillAllWindows = True
        closeSomeWindows(False, dummy)
        allowKillAllWindows = False
        bringWindowsIntoOrderOnScreen()
    End Sub
    Public Sub mnuCloseAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCloseAll.Click
        Dim cancelled As Boolean

        allowKillAllWindows = True
        ' A False result can mean the user cancelled or a real failure. The cancelled flag tells
        ' the two apart, so the error is shown only for a real failure.
        If Not closeSomeWindows(True, cancelled) Then
            If Not cancelled Then
                MsgBox("Error: Could not close all windows!")
            End If
        Else
            ' freeWinPos goes back to 0 only when every window closed, so the next window opens
            ' from the start position.
            freeWinPos = 0
        End If
        ' The flag is cleared on both paths, so it never stays True after this handler.
        allowKillAllWindows = False
    End Sub


    Public Sub mnuDoCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDoCancel.Click
        ' Only sets the flag. Any running operation that reads frmCancel.doCancel decides when to
        ' stop.
        frmCancel.doCancel = True
    End Sub


    Public Sub mnuEnterReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEnterReg.Click
        frmRegister.doRegister()

    End Sub

    Public Sub mnuMoreSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuMoreSettings.Click
        frmMoreSettings.chgSettings()

    End Sub

    Private Sub mnuSkeletonPlotAndPointerYearsSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSkeletonPlotAndPointerYearsSettings.Click
        frmSkeletonSettings.chgSettings()

    End Sub

    Private Sub mnuSkeletonPlotDefaultSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSkeletonPlotDefaultSettings.Click
        frmSkeletonSettings.chgSettings()

    End Sub

    Public Sub mnuPlotWinSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPlotWinSet.Click
        frmPlotWinSet.showPlotWindowSettings()
    End Sub

    ''' <summary>
    ''' Toggles the flag, then the menu check mark, then every open sample window, then saves the
    ''' new state as "T" or "F" through setParameter.
    ''' </summary>
    Public Sub mnuEnableCrossDatingQualityFunctions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEnableCrossDatingQualityFunctions.Click
        p_EnableCrossDatingQualityFunctions = Not p_EnableCrossDatingQualityFunctions
        setCheckingForCrossDatingQualityTesting()
        updateSampleWindows(sampleUpdateTypeT.eSU_CROSSDATINGQUALITY)
        setParameter(pNameT.eENABLECROSSDATINGQUALITYFUNCTIONS, IIf(p_EnableCrossDatingQualityFunctions = True, "T", "F").ToString, True)

    End Sub
    Private Sub setCheckingForCrossDatingQualityTesting()
        mnuEnableCrossDatingQualityFunctions.Checked = p_EnableCrossDatingQualityFunctions
    End Sub

    Private Sub setEnableWriteWidthAndLabelsAs()
        mnuSaveWidthAndPointLabels.Checked = p_EnableSaveWidthAndPointLabels
    End Sub
    ''' <summary>
    ''' Walks the child windows with the getCWindows and nextCWindow pair, using ic as the cursor.
    ''' Only sample windows are updated, by the kind of update asked for. With no top window there
    ''' is nothing to walk. Any error ends the walk without a message.
    ''' </summary>
    Public Sub updateSampleWindows(ByRef sampleUpdateType As sampleUpdateTypeT)
        Dim ic As Integer
        Dim cform As formInfoClass
        Dim isfirst As Boolean
        On Error GoTo err_Renamed
        If Me.winOnTop Is Nothing Then
            Exit Sub
        End If

        Me.getCWindows(ic)
        cform = Nothing
        Do While Me.nextCWindow(cform, ic)
            If cform.isFrmSample Then
                If sampleUpdateType = sampleUpdateTypeT.eSU_CROSSDATINGQUALITY Then
                    isfirst = False
                    CType(cform.frm, frmSample).setupCrossDatingQualityFrame(isfirst)
                ElseIf sampleUpdateType = sampleUpdateTypeT.eSU_SORTBYTTESTCHECKBOX Then
                    CType(cform.frm, frmSample).updateSortByTTestCheckbox()
                End If

            End If
        Loop
        Exit Sub
err_Renamed:
    End Sub
    ''' <summary>
    ''' Returns True at the first sample window it finds. With no windows, no sample window or an
    ''' error, it falls through and returns False.
    ''' </summary>
    Public Function someOpenSampleWindows() As Boolean
        Dim ic As Integer

        Dim cform As formInfoClass

        On Error GoTo err_Renamed

        If Me.winOnTop Is Nothing Then
            Exit Function
        End If

        Me.getCWindows(ic)
        cform = Nothing
        Do While Me.nextCWindow(cform, ic)
            If cform.isFrmSample Then
                Return True
            End If
        Loop

err_Renamed:
    End Function

    Private Sub mnuPlotTimeLinesDiagram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlotTimeLinesDiagram.Click

        On Error GoTo ERR1
        ' Acts only when the top window is a collection window. Any other top window, or an error,
        ' does nothing.
        If Not Me.winOnTop Is Nothing Then
            If Me.winOnTop.isFrmCollection Then
                Dim acollection As frmCollection
                acollection = CType(winOnTop.frm, frmCollection)
                acollection.timeLinesDiagram()
            End If
        End If
ERR1:

    End Sub
    ''' <summary>
    ''' Carries out one member operation, chosen by handlingType, on the collection in the top
    ''' window. It does nothing unless that window is a collection window. The correlation and
    ''' overlap cases also need refChain. They ask the user for a limit, and a cancelled prompt
    ''' stops them before anything changes.
    ''' </summary>
    Public Sub doMemberOperation(ByRef handlingType As eMembersHandling)
        Dim acollection As frmCollection
        Dim onNotHighEnough As Boolean
        Dim corrLevel As Single
        Dim retainComment As Boolean
        Dim dummyValue As Single
        ' Passed as the fourth argument of every uncheckOnCorrLevelOrOverlap call. No case here
        ' sets another value.
        dummyValue = -100
        Dim commentToSet As String
        Dim overlap As Integer
        Dim cancelled As Boolean
        Dim retainOldComments As Boolean ' when changing to a new comment
        retainOldComments = False
        commentToSet = ""
        If Me.winOnTop Is Nothing Then Exit Sub
        If Not Me.winOnTop.isFrmCollection Then Exit Sub

        acollection = CType(winOnTop.frm, frmCollection)
        Select Case handlingType

            Case eMembersHandling.eUNCHECKALREADYINTARGET, eMembersHandling.eUNCHECKALREADYINTARGETIFSAMEENDYEAR
                Dim howmany As Integer
                howmany = 0
                howmany = acollection.myCollection.uncheckMembersAlreadyInTargetCollection(handlingType)
                ' The uncheck cases always report, including a result of zero. The check-same-stem
                ' case below reports only a count above zero.
                If howmany > 0 Then
                    MsgBox(howmany & " members unchecked.")
                Else
                    MsgBox("No member unchecked!")
                End If

            Case eMembersHandling.eCHECKIFSAMESTEMINTARGET
                Dim howmany As Integer
                howmany = 0
                howmany = acollection.myCollection.checkMembersWith_SameStem_AlreadyInTargetCollection()
                If howmany > 0 Then
                    MsgBox(howmany & " members checked.")
                End If

            Case eMembersHandling.eUNCHECKALLWITHZEROINSIDE
                acollection.myCollection.disConnectMembersWithZerovalues()

            Case eMembersHandling.eUNCHECKTOOSHORT
                acollection.myCollection.uncheckTooShortSamples(True)

            Case eMembersHandling.eUNCHECKONSAMESTEMMARK
                acollection.myCollection.uncheckSameStemMarkedMembers()

                Exit Sub
            Case eMembersHandling.eUNCHECKONCORRNOTHIGHENOUGH

                If refChain Is Nothing Then
                    MsgBox("No reference!")
                    Exit Sub
                End If

                onNotHighEnough = True
                corrLevel = corrLevelForUncheck(onNotHighEnough, cancelled)
                If cancelled Then
                    Exit Sub
                End If
                ' Here overlap is still 0, and in the overlap case below corrLevel is still 0.
                ' Only the value that fits the chosen case is set before the shared call.
                acollection.myCollection.uncheckOnCorrLevelOrOverlap(eMembersHandling.eUNCHECKONCORRNOTHIGHENOUGH, corrLevel, dummyValue, overlap, "", cancelled)

            Case eMembersHandling.eUNCHECKONCORRNOTLOWENOUGH
                If refChain Is Nothing Then
                    MsgBox("No reference!")
                    Exit Sub
                End If

                onNotHighEnough = False
                corrLevel = corrLevelForUncheck(onNotHighEnough, cancelled)

                If cancelled Then
                    Exit Sub
                End If
                acollection.myCollection.uncheckOnCorrLevelOrOverlap(eMembersHandling.eUNCHECKONCORRNOTLOWENOUGH, corrLevel, dummyValue, overlap, "", cancelled)

            Case eMembersHandling.eUNCHECKONTOOSHORTOVERLAP
                If refChain Is Nothing Then
                    MsgBox("No reference!")
                    Exit Sub
                End If
                overlap = lowOverlapLimitForUncheck(cancelled)
                If cancelled Then
                    Exit Sub
                End If
                acollection.myCollection.uncheckOnCorrLevelOrOverlap(eMembersHandling.eUNCHECKONTOOSHORTOVERLAP, corrLevel, dummyValue, overlap, "", cancelled)

            Case eMembersHandling.eCOMMENTSCLEAR
                acollection.myCollection.clearAllComments()

            Case eMembersHandling.eCOMMENTSCOPYFILENAMESTO
                acollection.myCollection.copyFilenamesIntoComments(False)

            Case eMembersHandling.eCOMMENTSCOPYMEMBERIDENT
                acollection.myCollection.copyFilenamesIntoComments(True)

            Case eMembersHandling.eCOMMENTSINSERT
                ' getComment fills commentToSet and both retain flags. A False return means
                ' nothing was entered, so the collection is left unchanged.
                If Not frmInputComment.getComment(commentToSet, retainOldComments, retainComment) Then Exit Sub

                acollection.myCollection.takeComment(commentToSet, retainOldComments, retainComment)

            Case eMembersHandling.eCLEARPROPERTIES
                frmClearProperties.clearProperties(acollection.myCollection)

            Case eMembersHandling.eRENAMEPROPERTYKEYS
                frmRenamePropertyKeys.renamePropertyKeys(acollection.myCollection)

        End Select
    End Sub

    Public Sub mnuUncheckMembersAlsoInTargetCollec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUncheckMembersAlsoInTargetCollec.Click
        doMemberOperation(handlingType:=eMembersHandling.eUNCHECKALREADYINTARGET)
    End Sub

    Private Sub mnuUncheckMembersAlsoInTargetCollecSameENDYEAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUncheckMembersAlsoInTargetCollecSameENDYEAR.Click
        doMemberOperation(handlingType:=eMembersHandling.eUNCHECKALREADYINTARGETIFSAMEENDYEAR)
    End Sub

    Private Sub mnuCheckMembersWithSameStemAlreadyInTargetCollection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckMembersWithSameStemAlreadyInTargetCollection.Click
        doMemberOperation(handlingType:=eMembersHandling.eCHECKIFSAMESTEMINTARGET)

    End Sub

    Public Sub mnuUncheckTooShortSamples_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUncheckTooShortSamples.Click
        doMemberOperation(handlingType:=eMembersHandling.eUNCHECKTOOSHORT)

    End Sub

    Private Sub mnuUncheckMembersMarkedAsSameStem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUncheckMembersMarkedAsSameStem.Click
        doMemberOperation(handlingType:=eMembersHandling.eUNCHECKONSAMESTEMMARK)
    End Sub

    Public Sub mnuUncheckZeroSamples_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUncheckZeroSamples.Click
        doMemberOperation(handlingType:=eMembersHandling.eUNCHECKALLWITHZEROINSIDE)

    End Sub

    Public Sub mnuUncheckNotHighEnoughCorr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUncheckNotHighEnoughCorr.Click
        doMemberOperation(handlingType:=eMembersHandling.eUNCHECKONCORRNOTHIGHENOUGH)
    End Sub

    Public Sub mnuUncheckNotLowEnoughCorr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUncheckNotLowEnoughCorr.Click
        doMemberOperation(handlingType:=eMembersHandling.eUNCHECKONCORRNOTLOWENOUGH)

    End Sub

    Public Sub mnuUncheckTooLowOverlap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUncheckTooLowOverlap.Click
        doMemberOperation(handlingType:=eMembersHandling.eUNCHECKONTOOSHORTOVERLAP)

    End Sub

    Public Sub mnuCommentsClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCommentsClear.Click
        doMemberOperation(handlingType:=eMembersHandling.eCOMMENTSCLEAR)

    End Sub

    Public Sub mnuCommentCopyFilenames_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCommentCopyFilenames.Click
        doMemberOperation(handlingType:=eMembersHandling.eCOMMENTSCOPYFILENAMESTO)

    End Sub

    Private Sub mnuCommentCopyMemberIdents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCommentCopyMemberIdents.Click
        doMemberOperation(handlingType:=eMembersHandling.eCOMMENTSCOPYMEMBERIDENT)

    End Sub

    Public Sub mnuCommentInsert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCommentInsert.Click
        doMemberOperation(handlingType:=eMembersHandling.eCOMMENTSINSERT)

    End Sub

    Private Sub mnuClearProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClearProperties.Click
        doMemberOperation(handlingType:=eMembersHandling.eCLEARPROPERTIES)
    End Sub

    Private Sub mnuRenamePropertyKeys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenamePropertyKeys.Click
        doMemberOperation(handlingType:=eMembersHandling.eRENAMEPROPERTYKEYS)
    End Sub
#Region "Uncheck variables"

    ''' <summary>
    ''' Remembers the last limits used for unchecking during this run. Each _Set flag stays False
    ''' until the user has confirmed a value, and until then the default is used.
    ''' </summary>
    Dim uncheckCorrLevelBelow_Set As Boolean
    Dim uncheckCorrLevelBelow_Value As Single
    Dim uncheckCorrLevelAbove_Set As Boolean
    Dim uncheckCorrLevelAbove_Value As Single
    Dim uncheckOverlapLimit_Set As Boolean
    Dim uncheckOverlapLimit_Value As Integer
#End Region

    ''' <summary>
    ''' Asks for a correlation limit. The prompt shows the last confirmed value, or a default the
    ''' first time. Input that fails isDigitOrDecimal, or any error, sets cancelled to True and
    ''' returns 0. For example, on the first "below" call the prompt shows 0.85. If the user enters
    ''' 0.6, the function returns 0.6, and the next "below" prompt shows 0.6.
    ''' </summary>
    Private Function corrLevelForUncheck(ByRef onNotHighEnough As Boolean, ByRef cancelled As Boolean) As Single

        Dim sl As String
        On Error GoTo ERR1
        ' The "below" and "above" limits have separate defaults, 0.85 and -0.85, and separate
        ' stored values, so setting one does not change the other.
        If onNotHighEnough And Not uncheckCorrLevelBelow_Set Then
            uncheckCorrLevelBelow_Value = 0.85
        ElseIf Not onNotHighEnough And Not uncheckCorrLevelAbove_Set Then
            uncheckCorrLevelAbove_Value = -0.85
        End If
        Dim oldLevel As Single
        oldLevel = IIf(onNotHighEnough, uncheckCorrLevelBelow_Value, uncheckCorrLevelAbove_Value)

        cancelled = False
        Dim s1 As String
        s1 = IIf(onNotHighEnough = True, "Uncheck all BELOW this correlation level:", "Uncheck all ABOVE this correlation level:").ToString
        ' The stored level is rounded to 2 decimals with CRound before it is shown in the prompt.
        sl = InputBox(s1, "Correlation level for unchecking", CRound(oldLevel, 2))
        If Not isDigitOrDecimal(sl) Then
            GoTo ERR1
        End If

        ' The stored value and its _Set flag change only after the input has passed the check.
        oldLevel = CVal(sl)
        corrLevelForUncheck = oldLevel
        If onNotHighEnough Then
            uncheckCorrLevelBelow_Value = oldLevel
            uncheckCorrLevelBelow_Set = True

        Else
            uncheckCorrLevelAbove_Value = oldLevel
            uncheckCorrLevelAbove_Set = True
        End If
        Exit Function
ERR1:
        cancelled = True
    End Function


    ''' <summary>
    ''' Asks for the smallest overlap that keeps a member checked, with 5 as the default until a
    ''' value is confirmed. Input that fails isDigits, or any error, sets cancelled to True. In that
    ''' case the stored limit is kept.
    ''' </summary>
    Private Function lowOverlapLimitForUncheck(ByRef cancelled As Boolean) As Integer

        Dim sl As String
        On Error GoTo ERR1
        If Not uncheckOverlapLimit_Set Then
            uncheckOverlapLimit_Value = 5

        End If

        cancelled = False
        sl = InputBox("Minimum overlap to keep checked:", "Uncheck all with lower overlap than...", uncheckOverlapLimit_Value)
        If Not isDigits(sl) Then
            GoTo ERR1
        End If

        ' Under Option Strict Off the digit string is converted to Integer here. A string of
        ' digits too long for Integer raises an error and goes to ERR1, so it counts as cancelled.
        uncheckOverlapLimit_Value = sl
        lowOverlapLimitForUncheck = uncheckOverlapLimit_Value
        uncheckOverlapLimit_Set = True
        Exit Function
ERR1:
        cancelled = True
    End Function

    Public Sub mnuWriteDecadalAlike_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWriteDecadalAlike.Click
        MsgBox(noDecadalWriteMsg)
    End Sub

    Public Sub mnuWriteLateWoodAsDecadal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWriteLateWoodAsDecadal.Click
        MsgBox(noDecadalWriteMsg)
    End Sub
    Public Sub mnuWriteEarlyWoodAsDecadal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWriteEarlyWoodAsDecadal.Click
        MsgBox(noDecadalWriteMsg)
    End Sub

    ''' <summary>
    ''' Differs from the "as" variant below only in the third doSaveAs argument, False here and True
    ''' there.
    ''' </summary>
    Public Sub mnuWritePos_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWritePos.Click

        doSaveAs((fileTypeT.POSTYPE), eCommentWriting.eWRITECOMMENTTODATAFILE, False, seasonWoodTypeT.eFULLRING)

    End Sub

    Public Sub mnuWritePosAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWritePosAs.Click

        doSaveAs((fileTypeT.POSTYPE), eCommentWriting.eWRITECOMMENTTODATAFILE, True, seasonWoodTypeT.eFULLRING)
    End Sub

    ''' <summary>
    ''' Returns the current wood type of the top window when that window is a sample window.
    ''' Otherwise, or on error, it returns full ring, because ERR1 is also the normal end of the
    ''' function.
    ''' </summary>
    Private Function woodTypeOfTopSample() As seasonWoodTypeT
        Dim atype As seasonWoodTypeT
        atype = seasonWoodTypeT.eFULLRING
        On Error GoTo ERR1
        If Not Me.winOnTop Is Nothing Then
            If Me.winOnTop.isFrmSample Then
                atype = CType(Me.winOnTop.frm, frmSample).currentWoodType()
            End If
        End If
ERR1:
        woodTypeOfTopSample = atype
    End Function

    Public Sub mnuWriteWidthAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWriteWidthAs.Click

        ' The cancelIfInproperDetrend check runs first. When it returns True, nothing is written.
        If cancelIfInproperDetrend() Then Exit Sub

        Dim cancel As Boolean
        Dim atype As seasonWoodTypeT
        atype = woodTypeOfTopSample()

        cancel = False
        ' Differs from the width-and-labels write below only in the sixth argument, False here and
        ' True there.
        doSaveAs((fileTypeT.WIDTYPE), eCommentWriting.eWRITECOMMENTTODATAFILE, True, atype, Nothing, False, eSumByStem.eNO_SUMBYSTEM)


    End Sub

    Private Sub mnuWriteWidthAndLabelsAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveWidthAndPointLabels.Click
        If cancelIfInproperDetrend() Then Exit Sub

        Dim cancel As Boolean
        Dim atype As seasonWoodTypeT
        atype = woodTypeOfTopSample()

        cancel = False
        doSaveAs((fileTypeT.WIDTYPE), eCommentWriting.eWRITECOMMENTTODATAFILE, True, atype, Nothing, True, eSumByStem.eNO_SUMBYSTEM)

    End Sub


    Public Sub mnuWriteDec1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWriteDec1.Click
        MsgBox(noDecadalWriteMsg)
    End Sub

    Private Sub mnuSaveSampleInHeidelberg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveSampleInHeidelberg.Click
        MsgBox(noDecadalWriteMsg)
    End Sub

    Private Sub mnuSaveSampleInChronology_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveSampleInChronology.Click
        MsgBox(noDecadalWriteMsg)
    End Sub
    Private Sub mnuWriteDecALIKE_Click()
        MsgBox(noDecadalWriteMsg)

    End Sub


    Public Sub mnuSaveNorm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveNorm.Click

        doSaveAs((fileTypeT.DXXTYPE), eCommentWriting.eWRITECOMMENTTODATAFILE, False, seasonWoodTypeT.eFULLRING)

    End Sub
    Public Sub mnuSaveNormAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveNormAs.Click

        doSaveAs((fileTypeT.DXXTYPE), eCommentWriting.eWRITECOMMENTTODATAFILE, True, seasonWoodTypeT.eFULLRING)
    End Sub

    ''' <summary>
    ''' End runs only when closeDown returns True. Otherwise the program stays open.
    ''' </summary>
    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click

        If closeDown() Then
            End
        End If


    End Sub

    ''' <summary>
    ''' A Function rather than a menu handler, called by the MouseDown handler and by other code. It
    ''' creates a collection and returns it, or returns Nothing when the naming dialog gives an
    ''' empty name or an error occurs. An empty proposedName gets an automatic name. For example,
    ''' the third automatic name is "Untitled3", and its file name is "Untitled3.fil".
    ''' </summary>
    Public Function mnuNewCollection_Click(ByVal proposedName As String) As dendroCollection

        On Error GoTo error1
        Dim acollection As dendroCollection
        acollection = New dendroCollection
        Dim newIx As Integer
        Dim asheetFilename As String
        Dim asheetName As String
        If proposedName = "" Then
            newIx = nextCollectionNum()
            asheetName = "Untitled" & Trim(CStr(newIx))

            ' The naming dialog is placed 150 to the right of and 75 below the main window's
            ' top-left corner. The user can change or clear the proposed name there.
            asheetName = getAlternativeName(asheetName, (Me.Left + 150), (Me.Top + 75))
            If asheetName = "" Then Return Nothing

        Else
            asheetName = proposedName
        End If


        asheetFilename = asheetName & ".fil"
        acollection.setupNewCollection(asheetFilename, asheetName, fileTypeT.FILTYPE)


        ' The new collection's set-target command runs before the menus are re-enabled, so the
        ' menus are set with the new collection in place.
        acollection.frm.cmdSetTarget_Click()
        enableMenues()
        Return acollection
error1:
    End Function

    ''' <summary>
    ''' Handled on MouseDown, not Click, so a right-click also creates a collection. With the right
    ''' button, the window that was on top before is activated again afterwards.
    ''' </summary>
    Private Sub mnuNewCollection_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mnuNewCollection.MouseDown
        Dim keepOldOnTop As Boolean
        Dim oldForm As formInfoClass
        keepOldOnTop = (e.Button = System.Windows.Forms.MouseButtons.Right)
        oldForm = Me.winOnTop

        mnuNewCollection_Click("")
        If keepOldOnTop And (Not oldForm Is Nothing) Then
            oldForm.frm.Activate()
        End If
    End Sub
    ''' <summary>
    ''' Static counter that gives 1, 2, 3 and so on in order. It never goes down, so numbers are not
    ''' reused after a collection closes.
    ''' </summary>
    Private Function nextCollectionNum() As Integer
        Static usedNums As Integer
        usedNums = usedNums + 1
        nextCollectionNum = usedNums

    End Function
    Private Function open_FIL_fileCollection(ByVal fil_filename As String) As Boolean
        Dim shortName As String
        Dim anIx As Integer
        Dim ic As Integer

        Dim ret As Boolean
        Dim theFilename As String
        Dim acollection As dendroCollection
        ret = False
        theFilename = ""
        ' openAnyHow decides whether to open the file and returns ic. When ic is above 0, the
        ' short name gets the number ic + 1. For example, an ic of 1 gives a name numbered 2.
        ' Otherwise the name is the file name without its path.
        If openAnyHow(fil_filename, ic) Then
            If (ic) > 0 Then
                anIx = ic + 1
                shortName = Me.shortFileNameWithNum(fil_filename, anIx, ".fil")
            Else
                shortName = removePath(fil_filename, theFilename)
            End If

            acollection = Nothing
            If loadCollectionFile_dotFil(fil_filename, shortName, acollection) Then
                ret = True
                ' The file name is stored with saveParam under the .fil type only when loading
                ' worked. A declined open or a failed load returns False.
                saveParam((fileTypeT.FILTYPE), fil_filename)
            End If
        End If
        open_FIL_fileCollection = ret


        Exit Function


    End Function
    Public Sub mnuWriteAsFil_format_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWriteAsFil_format.Click
        doSaveAs((fileTypeT.FILTYPE), eCommentWriting.eWRITECOMMENTTODATAFILE, True, seasonWoodTypeT.eFULLRING)
    End Sub

    Public Sub mnuWriteTucsonWithComments_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWriteTucsonWithComments.Click
        MsgBox(noDecadalWriteMsg)
    End Sub

    Private Sub mnuWriteHeidelbergFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWriteHeidelbergFormat.Click
        MsgBox(noDecadalWriteMsg)
    End Sub

    Private Sub mnuWriteHeidelbergFormatWithRingComments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWriteHeidelbergFormatWithRingComments.Click
        MsgBox(noDecadalWriteMsg)
    End Sub


    Private Sub mnuWriteHeidelbergFormat_NC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWriteHeidelbergFormat_NC.Click
        MsgBox(noDecadalWriteMsg)
    End Sub

    Private Sub AsStrippedHeidelbergfhAsAboveButAdaptedForDplRToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AsStrippedHeidelbergfhAsAboveButAdaptedForDplRToolStripMenuItem.Click
        MsgBox(noDecadalWriteMsg)
    End Sub

    ''' <summary>
    ''' One handler for two menu items. The sender tells them apart, and only the "extended by C"
    ''' item sets extendCoreIdIfCropped.
    ''' </summary>
    Private Sub WriteCollectionAsCroppedMembersToA_fh_File_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWriteCollectionAsCroppedMembersToA_fh_File.Click, croppedMembersExtendedBy_C.Click

        Dim crpInf As collectionCropInfoT
        crpInf = New collectionCropInfoT

        crpInf.askIfRetainComments = True
        If sender Is croppedMembersExtendedBy_C Then
            crpInf.extendCoreIdIfCropped = True
        End If
        MsgBox(noDecadalWriteMsg)
    End Sub
End Class
