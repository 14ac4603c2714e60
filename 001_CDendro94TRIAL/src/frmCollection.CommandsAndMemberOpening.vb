' Runs the collection window's commands: building the mean value sample, dating tests against the
' reference, trying to add members to a target collection, opening members as sample windows, and
' closing the window. The long handlers share one pattern: a Static computing flag per handler
' plus the form-wide operating()/setOperating()/resetOperating() state block re-entry, and
' stopReport is cleared before each run and handed to the long calls. Before computing, each
' command copies the list view's check states into myCollection with updateFromListView. Results
' come back through the collection's ring chain window, the report pane or newly opened sample
' windows.
Imports CDendro94TRIAL.treelib
Imports WindowsControlLibraryCybis1.clsVirtualGraphic
Imports WindowsControlLibraryCybis1
Imports System.IO
Imports System.ComponentModel
Imports CDendro94TRIAL.Mathlib
Partial Friend Class frmCollection
	Inherits System.Windows.Forms.Form
#Region "clickHandlers"

	''' <summary>
	''' Edits only the focused member, not the whole selection; the window is marked unsaved and the
	''' menus refreshed only when editMember reports a change.
	''' </summary>
	Private Sub cmdEdit_Click() Handles cmdEdit.Click
		' The Static flag blocks re-entry, for example from a second click handled while
		' syrenia_DoEvents pumps messages. Every exit path has to clear it, or the button stops
		' working.
		Static computing As Boolean
		If operating() Then Exit Sub
		If Not computing Then
			computing = True

			' Both the error path and normal flow reach badExit, so the flag is cleared either
			' way.
			On Error GoTo badExit
			If lstVSamples.FocusedItem Is Nothing Then
				MsgBox("There is no member selected!")
			Else
				Dim memberFile As memberFile = lstVSamples.FocusedItem.Tag
				If myCollection.editMember(memberFile) Then
					formInfo.unSaved = True
					mdiDendro.enableMenues()
				End If
				' Set after any edit attempt, whether or not it changed anything.
				disableLstVSamplesHeadersMenu = True
			End If
badExit:
			computing = False
		End If
	End Sub

	''' <summary>
	''' Handled on MouseDown so the button can tell left from right: left rebuilds the collection's
	''' own mean sample, right builds it in a new window. The pointer-years checkbox only applies to
	''' this one run; it is unchecked afterwards, and a middle click still clears it and refreshes.
	''' </summary>
	Private Sub cmdNormalize_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdNormalize.MouseDown
		parameters.p_pointerYearsDoCollect = chkCalcPointerYears.Checked
		If eventArgs.Button = Windows.Forms.MouseButtons.Left Then cmdDoNormalize(False)
		If eventArgs.Button = Windows.Forms.MouseButtons.Right Then cmdDoNormalize(True)
		chkCalcPointerYears.Checked = False

		refreshForCollectionUpdate()
	End Sub
	
	''' <summary>
	''' All samples are refreshed with recalculated correlations only when this collection's mean
	''' sample is the current reference chain; otherwise nothing happens.
	''' </summary>
	Private Sub refreshForCollectionUpdate()
		If (Not myCollection.myRingchain Is Nothing) AndAlso (myCollection.myRingchain Is mdiDendro.refChain) Then
			mdiDendro.refreshSamplesWithRecalcCorr() 'for updating with the right plots after changing the curve/root size!
		End If
	End Sub

	''' <summary>
	''' Public entry that always behaves like a left click (same window).
	''' </summary>
	Public Sub doNormalizeUpdate(ByVal allowFocus As Boolean)
		cmdDoNormalize(False, allowFocus)
		refreshForCollectionUpdate()
	End Sub

	Private Sub cmdDoNormalize(ByVal rightClick As Boolean, Optional ByVal allowFocus As Boolean = True)
		cmdDoNormalize(rightClick, allowFocus, Nothing)
	End Sub

	''' <summary>
	''' Builds the mean value sample of the checked members. A right click puts it into a new
	''' window and then asks for names of the previous and the new mean value sample windows. With
	''' a time lines request only that request is filled.
	''' </summary>
	Private Sub cmdDoNormalize(ByVal rightClick As Boolean, ByVal allowFocus As Boolean, ByVal tmReq As timeLinesRequest)
		' Guarded by operating() and its own Static flag; exitSub clears the flag on every path
		' after it was set.
		Static computing As Boolean
		Dim previousChain As ringChain = Nothing
		If operating() Then Exit Sub
		If computing Then Exit Sub
		computing = True

		On Error GoTo badExit
		myCollection.updateFromListView()
		' Or does not short-circuit; either count being zero aborts. A time lines request gets no
		' message box.
		If myCollection.actualMembers = 0 Or checkedMembers = 0 Then
			If tmReq Is Nothing Then MsgBox("No members checked!")
			GoTo exitSub
		End If
		' The current mean sample is detached and kept in previousChain, so the run leaves it
		' alone and badExit can hand it back.
		If rightClick Then
			previousChain = myCollection.myRingchain
			myCollection.myRingchain = Nothing
		End If
		myCollection.normalizeSonOfCollection(False, rightClick, False, tmReq)
		' Display refresh and window naming happen only for an interactive run that produced a
		' chain.
		If tmReq Is Nothing And Not myCollection.myRingchain Is Nothing Then
			myCollection.myRingchain.frm.setCurveDisplay()
			myCollection.myRingchain.frm.doRefreshCmd(allowFocus)
			If rightClick Then
				' The first argument is Nothing when the collection had no mean sample before.
				frmSet2AliasName.setNamesToSampleWindows(If(previousChain Is Nothing, Nothing, previousChain.frm), myCollection.myRingchain.frm)
			End If
		End If

badExit:
		' A failed new-window run gives the collection its previous mean value sample back.
		If myCollection.myRingchain Is Nothing Then myCollection.myRingchain = previousChain
' Early exits jump here, past the restore; previousChain is still Nothing at that point anyway.
exitSub:
		computing = False
	End Sub

	Private Sub cmdPlotParallel_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdPlotParallel.Click

		Static computing As Boolean
		If operating() Then Exit Sub
		If computing Then Exit Sub
		computing = True

		On Error GoTo badExit
		myCollection.updateFromListView()
		If myCollection.actualMembers = 0 Or checkedMembers = 0 Then
			MsgBox("No members checked!")
			GoTo exitSub
		End If

		' Same normalization as a left click but with the third flag True, followed by fetching
		' member data for the parallel plot.
		myCollection.normalizeSonOfCollection(False, False, True)
		myCollection.fetchMemberData(True)

		' Focus goes to the mean sample window unless it is the current reference, but
		' plotCollectionMembers forces focus even then.
		Dim doFocus As Boolean = ((Not myCollection.myRingchain.frm.formInfo.isCurrentReference) Or myCollection.myRingchain.plotCollectionMembers)
		myCollection.myRingchain.frm.setCurveDisplay()
		myCollection.myRingchain.frm.doRefreshCmd(doFocus)

' Errors end silently here, with only the flag cleared.
badExit:
exitSub:
		computing = False

	End Sub

	''' <summary>
	''' Hides the cancel button and the report view and puts the open caption back on the clear/open
	''' button.
	''' </summary>
	Private Sub closeReportBox()
		btnCancelOrCloseReport.Visible = False
		hideWeb()
		btnClearOrOpenReport.Text = openReportTxt
	End Sub

	''' <summary>
	''' True turns the button into a white Cancel button and pumps messages so it shows before a
	''' long run; False relabels it as the close-report button and keeps it visible.
	''' </summary>
	Public Sub setRefreshCancelAndSaveCloseReportCmd(ByVal doRefresh As Boolean)
		Static OldColor As System.Drawing.Color
		If doRefresh Then
			btnCancelOrCloseReport.Text = cancelOpTxt
			' Comparing with Nothing tests for the default Color, so the original colour is
			' captured only on the first True call; a False call before any True call leaves the
			' colour alone.
			If OldColor = Nothing Then OldColor = btnCancelOrCloseReport.BackColor
			btnCancelOrCloseReport.BackColor = System.Drawing.Color.White
			btnCancelOrCloseReport.Visible = True
			syrenia_DoEvents(0)
		Else
			btnCancelOrCloseReport.Text = closeReportTxt
			If Not OldColor = Nothing Then btnCancelOrCloseReport.BackColor = OldColor
		End If
	End Sub

	Public Function tellBadDating() As Boolean
		tellBadDating = (chkTellBadDating.CheckState = CheckState.Checked)
	End Function

	''' <summary>
	''' Tests dated placement against the reference; a right click first asks for search limits.
	''' </summary>
	Private Sub cmdTowRef_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdTowRef.MouseDown
		Dim SpecialSampleSearch As Boolean = False
		cmdTowRef_Handler(eventArgs.Button = Windows.Forms.MouseButtons.Right, False, SpecialSampleSearch)
	End Sub

	''' <summary>
	''' Same handler, but the reference is treated as undated and specialSampleSearch is passed on
	''' as displayMembersBest.
	''' </summary>
	Private Sub cmdTowUndatedRef_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdTowUndatedRef.MouseDown
		Dim specialSampleSearch As Boolean = True
		cmdTowRef_Handler(eventArgs.Button = Windows.Forms.MouseButtons.Right, True, specialSampleSearch)
	End Sub

	Private Sub cmdTowRef_Handler(ByVal rightButton As Boolean, ByVal setReferenceUndated As Boolean, ByVal displayMembersBest As Boolean)
		Static computing As Boolean
		' Nothing happens without a reference or a collection; these checks come before computing
		' is set, so they need no cleanup.
		If Not mdiDendro.referenceExist() Then Exit Sub
		If myCollection Is Nothing Then Exit Sub
		If computing Then Exit Sub
		If operating() Then Exit Sub
		computing = True

		On Error GoTo badExit

		Dim wasDated As Boolean = False
		Dim refYear As Integer = mdiDendro.refChain.yearDated
		myCollection.updateFromListView()
		' This early exit and the cancelled limits dialog go to exitSub, which runs resetOperating
		' before setOperating was ever called.
		If checkedMembers = 0 Then
			MsgBox("No members checked!")
			GoTo exitSub
		End If
		If rightButton Then ' right mouse button
			If frmLimitSearch.getSearchLimits(mdiDendro.refChain, Nothing, True) = False Then
				GoTo exitSub
			End If
		End If


		stopReport = False
		showWeb()
		If frmMoreSettings.p_ClearReportBeforeTestToward Then clearReport()
		setOperating()
		' For the undated test the reference is marked undated for the run only; wasDated makes
		' exitSub mark it dated again and write refYear back.
		If setReferenceUndated And mdiDendro.refChain.dated Then
			mdiDendro.refChain.dated = False
			refYear = mdiDendro.refChain.yearDated
			wasDated = True
		End If
		setRefreshCancelAndSaveCloseReportCmd(True)
		' The bestFind collects the best results during getQuality and is reused by the condensed
		' report.
		Dim bestF As New bestFind
		bestF.setup(myCollection)

		' Differs from cmdTowRest_Click in passing True first and a bestFind.
		myCollection.getQuality(True, (chkBlockCheck.CheckState = CheckState.Checked), False, stopReport, prgBar, lblTimeLeft, bestF, displayMembersBest)
		If selectorDef.limitedSearch Then
			' Element 0 lies outside the 1-to-actualMembers range looped over in
			' cmdTryAddMembers_Click; here it carries the report warning. It is reset to empty
			' when the search was not limited, so an old warning does not carry over.
			myCollection.members(0).warning = vbCrLf & "WARNING: The search was LIMITED for dating the reference only within the year interval " & selectorDef.limitedSearch_firstYear & " to " & selectorDef.limitedSearch_endYear
		Else
			myCollection.members(0).warning = ""
		End If
		setRefreshCancelAndSaveCloseReportCmd(False)
		If chkWithCondensedReport.Checked Then
			myCollection.createCondensedReport(False, bestF)
		End If
		' On success resetOperating and limitedSearchReset run here and again in exitSub; the GoTo
		' only skips the error message.
		resetOperating()
		selectorDef.limitedSearchReset()
		GoTo exitSub

' The error message falls through into exitSub, so the reference dating, operating state, list
' scale and flag are restored on both paths.
badExit:
		MsgBox("cmdTowRef_Click: " & Err.Description)
exitSub:
		If wasDated Then
			mdiDendro.refChain.dated = True
			mdiDendro.refChain.yearDated = refYear
		End If
		myCollection.updateListViewScale()
		resetOperating()
		computing = False
		selectorDef.limitedSearchReset()

	End Sub

	''' <summary>
	''' Same run as the reference test but without a reference check, search limits, bestFind or
	''' condensed report; the first getQuality argument is False.
	''' </summary>
	Private Sub cmdTowRest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTowRest.Click
		Static computing As Boolean
		If myCollection Is Nothing Then Exit Sub
		If computing Then Exit Sub
		If operating() Then Exit Sub
		computing = True

		On Error GoTo badExit
		stopReport = False
		showWeb()
		setOperating()
		setRefreshCancelAndSaveCloseReportCmd(True)
		Dim SuppressOutput As Boolean = False
		If frmMoreSettings.p_ClearReportBeforeTestToward Then clearReport()

		myCollection.getQuality(False, (chkBlockCheck.CheckState = CheckState.Checked), False, stopReport, prgBar, lblTimeLeft, Nothing, SuppressOutput)

		setRefreshCancelAndSaveCloseReportCmd(False)
		myCollection.updateListViewScale()
		resetOperating()
		computing = False
		Exit Sub
' On error the cancel button is left as it is; only the operating state and flag are reset.
badExit:
		MsgBox("cmdTowRest_Click: " & Err.Description)
		resetOperating()
		computing = False
	End Sub

	''' <summary>
	''' Records this form as the source of successive additions; it is cleared when a run finds no
	''' further candidate or when this form closes.
	''' </summary>
	Private Sub cmdTryAddMembers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTryAddMembers.Click
		sourceForSuccessiveAddition = Me
		cmdTryAddMembers_Click(True)
	End Sub

	''' <summary>
	''' With withDialog False the options dialog is skipped and failed members keep their
	''' failedMember marks.
	''' </summary>
	Public Sub cmdTryAddMembers_Click(ByVal withDialog As Boolean)
		Dim f As memberFile = Nothing

		On Error GoTo badExit
		If myCollection Is Nothing Then Exit Sub
		If operating() Then Exit Sub

		myCollection.updateFromListView()
		If myCollection.addMembersConditionOK(True) = False Then Exit Sub

		If withDialog Then
			If frmAddSpec.getOptions() = True Then
				' Accepting the dialog clears failedMember on members 1 to actualMembers, so
				' members that failed before are tried again.
				For i As Integer = 1 To myCollection.actualMembers
					With myCollection.members(i)
						.failedMember = False
					End With
				Next
			Else
				Exit Sub
			End If
		End If

		'if I have no member and I need to check a block with blockchecking "by hand"
		If myCollection.goodMembers() = 0 And _
			frmAddSpec.withBlockChecking() = True Then
			' Only with no good members and block checking on; Cancel stops before any operating
			' state is set.
			If MsgBoxResult.Cancel = _
				MsgBox("You have to do the blockchecking ""by hand"" for the first two samples added together!", MsgBoxStyle.OkCancel) Then _
				Exit Sub
		End If

		stopReport = False
		' Messages are pumped before the report view is shown.
		syrenia_DoEvents(0)
		showWeb()
		setOperating()

		setRefreshCancelAndSaveCloseReportCmd(True)
		' Members already in the target collection are unchecked so they are not offered again.
		myCollection.uncheckMembersAlreadyInTargetCollection(treelib.eMembersHandling.eUNCHECKALREADYINTARGET)
		Dim succesTtest As Single = 0
		Dim succesOffset As Integer = 0
		Dim blockName As String = ""
		' f, succesTtest, succesOffset and blockName come back as outputs; f stays Nothing when no
		' next candidate was found.
		myCollection.tryAddMembersToAnotherCollection(stopReport, prgBar, lblTimeLeft, f, withDialog, succesTtest, succesOffset, blockName)
		setRefreshCancelAndSaveCloseReportCmd(False)
		resetOperating()
		If Not f Is Nothing Then
			' openItem focuses the candidate in the list and opens it as if double-clicked, which
			' also runs the correlation command in the new sample window.
			openItem(f)
			If (Not mdiDendro.winOnTop Is Nothing) AndAlso mdiDendro.winOnTop.isFrmSample Then
				Dim sample As frmSample = mdiDendro.winOnTop.frm
				'recall: the t-test value stored is not really the t-test value, but only the t-test / overlap^0.5
				Dim ss As String = ""
				If blockName <> "" Then ss = " ** found for block " & blockName & " **"
				With sample
					.extraAdditionInfo = "   - - >    NEXT CANDIDATE FOR ADDITION  TTest=" & CRound(succesTtest, 1) & " at offset " & succesOffset.ToString & ss & "    < - -"
					.upd_Caption()
					' When the candidate was found for a block, the sample is moved to the found
					' offset and its curves redrawn.
					If blockName <> "" Then
						.offsetWanted = succesOffset
						.offsetIsWanted = True
						.doRefreshCurves(True)
					End If
				End With
			End If
		Else
			sourceForSuccessiveAddition = Nothing 'run completed
		End If
		Exit Sub
' Reached only from steps after setOperating as well as early ones; resetOperating runs either
' way.
badExit:
		MsgBox("cmdTryAddMembers_Click: " & Err.Description)
		resetOperating()
	End Sub

#End Region
#Region "Form Auxiliary Functions and ReadWrite Text File Functions"

	''' <summary>
	''' Builds the caption as unsaved mark, target mark, alias, path and dating. Example: an unsaved
	''' target collection with alias ABC at path dir\file dated 1850 gives "*Target: ABC
	''' (collection)  (dir\file) Dated to 1850".
	''' </summary>
	Public Sub upd_Caption()
		On Error GoTo badExit
		Dim updCaption As String
		Dim CollectionIsModified As String = ""

		If myCollection Is Nothing Then Exit Sub
		If myCollection.frm.formInfo.unSaved Then CollectionIsModified = "*"
		If formInfo.isTargetCollection Then CollectionIsModified = CollectionIsModified & "Target: "

		updCaption = CollectionIsModified & formInfo.aliasName & " (collection)"
		If formInfo.path <> "" Then
			updCaption = updCaption & "  (" & formInfo.path & ")"
		End If
		If myCollection.dated Then updCaption = updCaption & " Dated to " & CStr(myCollection.yearDated)
		Me.Text = updCaption
		' Show makes the form visible as a side effect of every caption update.
		Me.Show()

		setCmdDateCaption()
		frmWindows.upd_Caption(formInfo)
		Exit Sub
badExit:
		MsgBox("Program error in upd_Caption:" & vbCrLf & Err.Description)
	End Sub

	Public Sub cmdSetTarget_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetTarget.Click
		cmdSetTarget_Click()
	End Sub

	''' <summary>
	''' Walks every child window: this collection becomes the only target, with its set-target and
	''' uncheck buttons disabled; each other collection is cleared and its buttons enabled, and
	''' every sample window's add buttons are enabled. Errors end the walk silently.
	''' </summary>
	Public Sub cmdSetTarget_Click()
		On Error GoTo badExit
		If operating() Then Exit Sub
		Dim i As Integer
		Dim fInfo As formInfoClass = Nothing
		mdiDendro.getCWindows(i)
		Do While mdiDendro.nextCWindow(fInfo, i)
			If fInfo.isFrmCollection Then
				If fInfo Is formInfo Then
					formInfo.isTargetCollection = True
					cmdSetTarget.Enabled = False 'already set, don't set again!
					cmdUncheckMembers.Enabled = False 'it make no sense to uncheckmember a target collection!
					upd_Caption()
				Else
					fInfo.isTargetCollection = False
					With CType(fInfo.frm, frmCollection)
						.cmdSetTarget.Enabled = True
						.cmdUncheckMembers.Enabled = True
						.upd_Caption()
					End With
				End If
			ElseIf fInfo.isFrmSample Then
				With CType(fInfo.frm, frmSample)
					.cmdAddToCollection.Enabled = True
					.cmdAddToCollection2.Enabled = True
				End With
			End If

		Loop
badExit:

	End Sub

	''' <summary>
	''' Ignored while the form is closing or the main window is in its latency time.
	''' </summary>
	Private Sub frmCollection_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		If formInfo.nowClosing Then Exit Sub

		If mdiDendro.latencyTime Then Exit Sub

		mdiDendro.tellFormActivated(formInfo, False)
		updateMaximizedCaption()

	End Sub

	''' <summary>
	''' A maximized form shows its caption in a label across its width; a minimized form leaves the
	''' label unchanged.
	''' </summary>
	Private Sub updateMaximizedCaption()
		If Me.WindowState = FormWindowState.Maximized Then
			With lblMaximizedCaption
				.Width = Me.Width
				.Text = "  " & Me.Text
				.Visible = True
			End With
		ElseIf Me.WindowState = FormWindowState.Normal Then
			lblMaximizedCaption.Visible = False
		End If
	End Sub

	Private Sub Form_Initialize_Renamed()
		initFormInfo()
	End Sub

	''' <summary>
	''' A close is refused only when it is not caused by the main window closing, this is not the
	''' active child and kill-all is not allowed.
	''' </summary>
	Private Sub frmCollection_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

		Dim path As String = "" ' I don't use important data... path is temporary

		If (Not UnloadMode = CloseReason.MdiFormClosing) And (Not Me Is mdiDendro.ActiveMdiChild) And (Not mdiDendro.allowKillAllWindows) Then
			Cancel = True
		End If
		' During an operation closing is always refused and stopReport set. Only on a second
		' attempt, when stopReport is already True, is the user asked; Cancel there resets the
		' operating state.
		If operating() Then
			If stopReport AndAlso MsgBoxResult.Cancel = _
			MsgBox("Click Cancel to cancel any ongoing operation NOW!", MsgBoxStyle.OkCancel) Then _
				resetOperating()
			Cancel = True
			stopReport = True
		ElseIf _
		formInfo.unSaved And _
		(Not myCollection Is Nothing) Then
			Dim extraMSGstring As String = ""
			' When only check states changed and no data, the prompt speaks of unsaved member
			' checking.
			If Not formInfo.unsavedData() Then extraMSGstring = " member checking"
			If vbCancel = MsgBox("Ignore unsaved" & extraMSGstring & " data in " & Mathlib.RemovePath(myCollection.fullFileName, path) & "?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question) Then Cancel = True
		End If
		eventArgs.Cancel = Cancel


	End Sub

	Private Sub Form_Terminate_Renamed()
	End Sub

	''' <summary>
	''' Deletes the report file, drops the collection and unregisters the window before the target
	''' cleanup.
	''' </summary>
	Private Sub frmCollection_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		Mathlib.doKill(reportNameHtm)
		myCollection = Nothing
		mdiDendro.unregisterWindow(formInfo)

		'in case I was a TargetCollection, disable the cmdAddToCollection buttons
		Dim fInfo As formInfoClass = Nothing
		' With the target gone, no sample window may add to a collection, so every sample window's
		' add buttons are disabled.
		If formInfo.isTargetCollection Then
			Dim i As Integer
			mdiDendro.getCWindows(i)
			Do While mdiDendro.nextCWindow(fInfo, i)
				If fInfo.isFrmSample Then
					Dim frmF As frmSample = CType(fInfo.frm, frmSample)
					frmF.cmdAddToCollection.Enabled = False
					frmF.cmdAddToCollection2.Enabled = False
				End If
			Loop

		End If
		If sourceForSuccessiveAddition Is Me Then sourceForSuccessiveAddition = Nothing

		formInfo.IAmLoaded = False
		' nowClosing makes the Activated handler ignore late activations.
		formInfo.nowClosing = True

		mdiDendro.enableMenues()
		close_UnUsed_decadalfiles()
	End Sub

	Public Function doSaveCollectionInDotFilFormat(ByRef Filename As String, ByRef allWasWritten As Boolean, ByRef cancelled As Boolean) As Boolean
		doSaveCollectionInDotFilFormat = myCollection.saveCollectionInDotFilFormat(Filename, allWasWritten, cancelled)
	End Function

	Private Sub cmdOpenMembers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpenMembers.Click
		On Error GoTo badExit
		openSelectedMembers()
		Exit Sub
badExit:
		MsgBox("cmdOpenMembers_Click: " & Err.Description)
	End Sub

	''' <summary>
	''' Collects the tags of all selected items, in selection order, into a zero-based array.
	''' </summary>
	Public Sub openSelectedMembers()
		Dim i As Integer
		Dim memberArr() As memberFile
		Dim memberVect As ListView.SelectedListViewItemCollection = lstVSamples.SelectedItems
		Dim memberItem As ListViewItem
		Dim nSelected As Integer = memberVect.Count

		If nSelected = 0 Then
			MsgBox(myCollection.fileNameNoPath & vbCrLf & "No member selected!")
			Exit Sub
		End If
		ReDim memberArr(nSelected - 1)
		i = 0
		For Each memberItem In memberVect
			memberArr(i) = memberItem.Tag
			i += 1
		Next
		openMembers(memberArr)
	End Sub


	''' <summary>
	''' A double-click opens only the focused item, regardless of the selection.
	''' </summary>
	Private Sub lstVSamples_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles LstVSamples.DoubleClick
		Dim memberFile(0) As memberFile
		If lstVSamples.FocusedItem IsNot Nothing Then
			memberFile(0) = lstVSamples.FocusedItem.Tag
			openMembers(memberFile)
		End If
	End Sub

	''' <summary>
	''' Opens each member as a sample window and dates and offsets it from the collection. Members
	''' already open are only switched to, without redating. An error stops the loop, so later
	''' members stay unopened.
	''' </summary>
	Private Sub openMembers(ByVal memberArr() As memberFile)
		' Once the user answers No to the dating warning, this Static flag suppresses it for the
		' rest of the session.
		Static openMessageType2 As Boolean
		Static computing As Boolean

		If Not computing Then
			computing = True
			On Error GoTo badExit

			Dim memberOffset As Integer
			Dim memberPath As String = ""
			Dim memberName As String = ""
			Dim memberComment As String = ""
			Dim member As memberFile = Nothing
			Dim offset As Integer
			Dim wantedOffset As Integer
			Dim rC As ringChain
			Dim diffDating As Integer
			Dim warningDiffDatingString As String = ""

			Dim frmF As frmSample = Nothing
			If operating() Then
				MsgBox("Please wait or cancel the ongoing operation!")
				computing = False
				Exit Sub
			End If
			For memberCounter As Integer = 0 To memberArr.Length - 1
				member = memberArr(memberCounter)
				warningDiffDatingString = ""
				If myCollection.findMember(member, memberOffset, memberPath, memberName, offset, memberComment) Then ' found ok!
					If (Not mdiDendro.switchToSample(memberPath, memberName, frmF)) Then
						Dim collFilename As String = memberPath

						rC = mdiDendro.loadDataFile(collFilename, _
						member.fType, _
						memberName, _
						True, _
						True, _
						False, _
						myCollection, _
						member.decHeader)
						If Not rC Is Nothing Then
							rC.openedFromMember = myCollection.members(memberOffset)
							If (Not member.decHeader Is Nothing) Then
								memberComment = member.decHeader.comment(False)
								' A member comment is cleared from the loaded sample when copying
								' comments is off; otherwise the member's header replaces the
								' loaded one unless the file type is POSTYPE.
								If ((Not memberComment = "")) And (Not frmMoreSettings.p_copySampleCommentsToCollections) Then
									rC.decHeader.comment(False) = ""
								ElseIf (member.fType <> treelib.fileTypeT.POSTYPE) Or (1 = 0) Then
									rC.decHeader = member.decHeader.getcopy()
								End If
							End If
							If myCollection.dated Then

								' The member's year comes from the collection's year minus its
								' offset. Example: a collection dated 1900 and an offset of 25
								' date the sample to 1875, overriding and warning about any
								' different dating in the file.
								diffDating = myCollection.yearDated - offset
								If Not rC.dated Then
									rC.yearDated = diffDating
									rC.dated = True
								Else
									If rC.yearDated <> diffDating Then
										warningDiffDatingString = "The sample is dated to " & rC.yearDated & vbCrLf & _
										"but the offset within the collection says " & diffDating & vbCrLf & _
										"Now using the collection and offset dating, i.e. " & diffDating

										rC.yearDated = diffDating
									End If
								End If
								rC.frm.upd_Caption()
								If (Not mdiDendro.refChain Is Nothing) Then
									If mdiDendro.refChain.dated Then
										' The reference's offset against this sample. Example:
										' reference dated 1880, collection 1900, member offset 25
										' gives 1880 - 1900 + 25 = 5, which equals 1880 - 1875.
										wantedOffset = mdiDendro.refChain.yearDated - myCollection.yearDated + offset
										rC.frm.offsetIsWanted = True
										rC.frm.offsetWanted = wantedOffset
										rC.frm.Calc_Display_CorrCoff(False)
										rC.frm.initialPlot()
									End If
								End If
							Else
								' For an undated collection the offset is applied only when the
								' reference itself belongs to this collection, since both then
								' share its offsets.
								If (Not mdiDendro.refChain Is Nothing) AndAlso (mdiDendro.refChain.parentCollection Is myCollection) Then
									rC.frm.offsetWanted = offset
									rC.frm.offsetIsWanted = True
									rC.frm.doRefreshCurves(False)
								End If
							End If
							rC.frm.fileNameForThisSample = False
							' clickInFrmSample is set only by openItem; it runs the correlation
							' command on the newly opened sample.
							If clickInFrmSample Then rC.frm.cmdDoKorr3_Click()

							If (Not openMessageType2) And Not (warningDiffDatingString = "") Then
								warningDiffDatingString = warningDiffDatingString & vbCrLf & vbCrLf & "Display this warning message also next time?"
								openMessageType2 = (MsgBoxResult.No = MsgBox(warningDiffDatingString, MsgBoxStyle.YesNo))
							End If
						End If
					End If
				End If
			Next
			mdiDendro.enableMenues()
			computing = False
			Exit Sub
badExit:
			MsgBox("openMembers: " & Err.Description)
			computing = False
		End If
	End Sub

	''' <summary>
	''' Resets the counter so the next ItemChecked starts a new multi-check batch. A double-click
	''' arms a flag so the check toggle it would cause is undone in ItemCheck.
	''' </summary>
	Private Sub LstVSamples_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LstVSamples.MouseDown
		itemCheckedMultipleEventCounter = -1
		If eventArgs.Button = MouseButtons.Left AndAlso eventArgs.Clicks >= 2 Then 'double click, I disable the LstVSamples_ItemCheck
			checkBlockingOnDoubleClick = True
		End If
	End Sub

	Private Sub LstVSamples_ItemCheck(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.ItemCheckEventArgs) Handles LstVSamples.ItemCheck
		If checkBlockingOnDoubleClick Then
			' Keeps the old check state, and the flag is consumed by this one event.
			eventArgs.NewValue = eventArgs.CurrentValue
			checkBlockingOnDoubleClick = False
		End If
	End Sub

	Private Sub LstVSamples_ItemChecked(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.ItemCheckedEventArgs) Handles LstVSamples.ItemChecked
		If lstSamplesItemCheckBlock Then Exit Sub

		Dim item As ListViewItem = eventArgs.Item
		Dim memberF As memberFile

		'Multiple Selector and Unselector Block
		If itemCheckedMultipleEventCounter = -1 And item.Selected And lstVSamples.SelectedItems.Count > 1 Then
			Dim tmpBool As Boolean = item.Checked
			itemCheckedMultipleEventCounter = 0
			For index As Integer = 0 To lstVSamples.Items.Count - 1
				If lstVSamples.Items(index).Selected And Not lstVSamples.Items(index).Checked = tmpBool Then
					itemCheckedMultipleEventCounter += 1
				End If
			Next
		End If
		If itemCheckedMultipleEventCounter > 0 Then
			itemCheckedMultipleEventCounter -= 1
		End If
		'End Multiple Unselector Block

		memberF = item.Tag
		If Not memberF Is Nothing Then
			' A member is disconnected when disabled or unchecked; a disabled member is forced
			' back to unchecked, which raises ItemChecked once more.
			memberF.disConnected = memberF.disabled Or (Not item.Checked)
			If memberF.disabled And item.Checked Then item.Checked = False
			formInfo.checkingUnSaved = True
		End If

		If itemCheckedMultipleEventCounter < 1 Then ' multiple knockout
			myCollection.updNumberOfMembers()
			mdiDendro.enableMenues()
		End If
	End Sub

	Private Sub LstVSamples_MouseUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LstVSamples.MouseUp
		' Right-button release opens the edit of the focused member; otherwise, with Alt held, the
		' focused member starts a new target collection.
		If eventArgs.Button = MouseButtons.Right Then
			cmdEdit_Click()
		ElseIf My.Computer.Keyboard.AltKeyDown Then
			disableLstVSamplesHeadersMenu = True
			openMemberInNewTarget()
		End If
	End Sub

	Private Sub openMemberInNewTarget()
		On Error GoTo badExit
		If lstVSamples.FocusedItem Is Nothing Then
			MsgBox("There is no member selected!")
			Exit Sub
		End If
		Dim mF As memberFile = lstVSamples.FocusedItem.Tag
		' The member's value for this collection becomes the new collection's dated year.
		Dim cOldMemb As Integer = mF(myCollection)
		Dim tC As String = InputBox("Name for new target collection", , "COL_" & mF.memberIdent)
		Dim newCollection As dendroCollection = Nothing
		' An empty or cancelled name creates no collection, and the method only reactivates this
		' form.
		If tC <> "" Then newCollection = mdiDendro.mnuNewCollection_Click(tC)

		If Not newCollection Is Nothing Then
			' The member is accepted at offset 0 and marked dated, so the new collection starts
			' from its dating and is marked unsaved.
			Dim newMember As memberFile = newCollection.acceptNextMemberOfMine(mF, 0)
			newMember.dated = True
			newCollection.yearDated = cOldMemb
			newCollection.dated = True
			newCollection.decHeader.comment(False) = "First member: " & mF.coreID & ", Source: " & formInfo.aliasName
			newCollection.updateListView()
			newCollection.frm.formInfo.unSaved = True
		End If
		Me.Activate()
badExit:
	End Sub

	''' <summary>
	''' Temporarily lowers the minimum overlap to the addition dialog's value when that is smaller.
	''' Example: 50 and 30 give 30 while the member opens and its correlation runs, then 50 again.
	''' </summary>
	Public Sub openItem(ByVal member As memberFile)
		On Error GoTo badExit
		Dim oldOverlap As Integer = parameters.p_minOverlap
		Dim newOverlap As Integer = frmAddSpec.OverlapAtLeast
		If newOverlap < parameters.p_minOverlap Then parameters.p_minOverlap = newOverlap
		If member.listVItem IsNot Nothing Then lstVSamples.FocusedItem = member.listVItem
		' The flag makes openMembers run the correlation in the opened sample and is cleared right
		' after the simulated double-click.
		clickInFrmSample = True
		lstVSamples_DoubleClick(lstVSamples, New System.EventArgs)
		clickInFrmSample = False
		If newOverlap < oldOverlap And Not minOverlapWarningAlreadyGiven Then
			MsgBox("The standard setting of overlap was changed from " & oldOverlap & " to " & newOverlap & " for the correlation report." & vbCrLf & "This message will not be shown again!")
			minOverlapWarningAlreadyGiven = True
		End If
' Reached on success and on error, so the original overlap is always restored.
badExit:
		parameters.p_minOverlap = oldOverlap
	End Sub

#End Region
End Class
