' Handles the collection window's commands that sit outside the member list itself. These cover
' saving the report as text or HTML, picking the detrend mode and editing the header. They also
' cover selecting members by correlation against the selected reference, sorting the sample list,
' running the cross-correlation report and building time-lines diagrams. Most handlers read the
' shared myCollection and mdiDendro.refChain and act through their methods. The select-by-criteria
' panel needs a fixed order: selectOnCriteria snapshots each member's disconnected state,
' cmdSelectNow_Click applies the criteria and sets applyDone, and cmdCancel_Click uses that
' snapshot to undo them. Long operations are guarded by busy or operating flags, so a second call
' arriving through DoEvents is refused.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO
Imports WindowsControlLibraryCybis1
Imports Scripting
Imports System.Math
Imports cdendroDatingWizEng
Partial Friend Class frmCollection
	Inherits System.Windows.Forms.Form

	' ===============================================
	' Methods to retrieve files information and files
	' ===============================================
	Public Sub doSaveAs()
        ' Any runtime error in the dialog or the write ends the save silently, with no message.
        On Error GoTo L1

        ' Static, so the folder persists between calls and the next dialog opens there; it is
        ' passed to removePath each time a name is chosen.
        Static lastDirectory As String
        Dim saveDialog As New SaveFileDialog
        Dim fName, fExt, removedPathName As String
        Dim retVal As Boolean
        ' The dialog is shown again until the chosen name ends in .TXT, .HTM or .HTML
        ' (case-insensitive), so any other extension reopens it.
        Do
            If lastDirectory <> "" Then saveDialog.InitialDirectory = lastDirectory

            saveDialog.Filter = "html-file (*.htm)|*.htm|.txt-file (*.txt)|*.txt"
            saveDialog.FilterIndex = 2
            saveDialog.FileName = myCollection.shortenedFileName & ".txt"

            retVal = (saveDialog.ShowDialog = System.Windows.Forms.DialogResult.OK)

            ' Cancel or an empty file name leaves without writing anything.
            If retVal = False Then Exit Sub
            fName = saveDialog.FileName
            If fName = "" Then Exit Sub
            removedPathName = removePath(fName, lastDirectory)

            Dim ixStart As Integer, ixEnd As String
            ixStart = 1
            ixEnd = scantoLastOf(removedPathName, ixStart, ".")
            fExt = UCase(Mid(removedPathName, ixStart))
        Loop Until fExt = ".TXT" Or fExt = ".HTM" Or fExt = ".HTML"

        ' A .txt name gets the plain-text report body; both .htm and .html get the HTML body.
        If fExt = ".TXT" Then
            writeFile_NoEdit(fName, txtBody)
        Else
            writeFile_NoEdit(fName, htmlBody)
        End If
        MsgBox(fName & " written!")
        Exit Sub
L1:
    End Sub

	' =========================
	' Some general menues et al
	' =========================
	Private Sub setDefaultDetrend()
        ' Maps the stored default onto the radio buttons; any value not listed, including
        ' eINDIVIDMEANDETREND, ends up selecting heavy detrending.
        Select Case frmMoreSettings.p_CreaRefDeTrendRequest
            Case eDETRENDED.eNODETREND
                rdNoDetrend.Checked = True
            Case eDETRENDED.eEXPDETREND
                rdNegExpDetrend.Checked = True
            Case eDETRENDED.ePOLYNOMDETREND
                rdPolynomDetrend.Checked = True
            Case eDETRENDED.eHEAVYDETREND
                rdHeavyDetrend.Checked = True
            Case Else
                rdHeavyDetrend.Checked = True
        End Select
    End Sub

	Public Sub setProperDetrendMode()
	End Sub
	''' <summary>
	''' CheckedChanged fires on the button being cleared as well as the one being set, so each
	''' handler writes RWSumDetrendRequest only when its own button becomes checked.
	''' </summary>
	Private Sub rdNoDetrend_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdNoDetrend.CheckedChanged
		If rdNoDetrend.Checked Then RWSumDetrendRequest = eDETRENDED.eNODETREND
	End Sub
	Private Sub rdNegExpDetrend_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdNegExpDetrend.CheckedChanged
		If rdNegExpDetrend.Checked Then RWSumDetrendRequest = eDETRENDED.eEXPDETREND
	End Sub
	Private Sub rdPolynomDetrend_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdPolynomDetrend.CheckedChanged
		If rdPolynomDetrend.Checked Then RWSumDetrendRequest = eDETRENDED.ePOLYNOMDETREND
	End Sub
	Private Sub rdHeavyDetrend_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdHeavyDetrend.CheckedChanged
		If rdHeavyDetrend.Checked Then RWSumDetrendRequest = eDETRENDED.eHEAVYDETREND
	End Sub

	Private Sub rdIndivMeanDetrend_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdIndivMeanDetrend.CheckedChanged
		If rdIndivMeanDetrend.Checked Then RWSumDetrendRequest = eDETRENDED.eINDIVIDMEANDETREND
	End Sub
	Private Sub chkSumByStem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSumByStem.CheckedChanged
		Dim columnWidth As Integer

		' Changes made while the form is still loading are ignored.
		If Me.formInfo.IAmLoaded = 0 Then Exit Sub
		' Column 1 holds the same-stem data: 47 pixels shows it and width 0 hides it when summing
		' by stem is off.
		columnWidth = 47

		If chkSumByStem.Checked = False Then columnWidth = 0

		LstVSamples.Columns(1).Width = columnWidth
	End Sub
	Private Sub chkSumByStem_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkSumByStem.MouseDown
		If eventArgs.Button = System.Windows.Forms.MouseButtons.Right And Me.formInfo.IAmLoaded Then
            ' A right-click refreshes the same-stem data, which only matters while summing by stem
            ' is on.
            If myCollection.stemSumming() = False Then
                MsgBox("Not necessary to do when this box is not checked!")
                Exit Sub
            End If
            ' syrenia_DoEvents lets queued clicks run in the middle of this handler; the static flag
            ' makes such a nested call beep and return.
            Static busy As Boolean = False
            If busy = True Then Beep() : Exit Sub 'not reentrant!
            busy = True
            useWaitCursorSet()
            syrenia_DoEvents(0)
            myCollection.updateSameStemInfo()
            myCollection.updateWholeSameStemColumn()
            useWaitCursorReset()
            ' busy stays set until this modal message is dismissed, so clicks in the meantime only
            ' beep.
            MsgBox("", , "Same-Stem info updated!")
            busy = False 'to avoid reenrance
        End If
	End Sub
	Private Sub txtDecHeader_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtDecHeader.MouseDown
		If eventArgs.Button = System.Windows.Forms.MouseButtons.Left Or eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            Call txtDecHeader_MouseDown()
        End If
    End Sub
    Public Sub txtDecHeader_MouseDown()
        Dim res As Boolean
        Dim console, shortName As String
        Dim WasInitiallyUp As Boolean
        WasInitiallyUp = False
        ' The short name goes in and may come back changed by the header editor.
        shortName = myCollection.shortenedFileName
        console = shortName
        res = frmEditHdInfo.editHdInfo(console, myCollection, WasInitiallyUp)
        ' A renamed header renames the collection, with a .fil extension added to the new short
        ' name.
        If res And shortName <> console Then myCollection.setFilename(console & ".fil", console)
        ' The header display is refreshed after a successful edit, or when the editor reports
        ' WasInitiallyUp.
        If res OrElse WasInitiallyUp Then setHeaderUpdate(myCollection.decHeader)
        If res Then formInfo.unSaved = True
        mdiDendro.enableMenues()
    End Sub
    Private Sub btnSelectMembers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSelectMembers.Click
        selectOnCriteria()
    End Sub
    Public Sub selectOnCriteria()
        ' These statics remember the reference from the previous call, so the fields are reset
        ' only when a different reference object is selected.
        Static firstCall As Boolean = True
        Static lastRefChain As Object = Nothing
        Static lastRefDated As Boolean = False
        Static lastRefYear As Integer = 0
        ' Does nothing while the panel is already open, so the snapshot below is not overwritten
        ' halfway through a selection.
        If panSelectBestMembers.Visible Then Exit Sub
        If mdiDendro.refChain Is Nothing Then MsgBox("Please, first select a reference to be tested towards this collection!") : Exit Sub
        Dim ix As Integer
        ' Snapshot of each member's disconnected state; cmdCancel_Click restores it if the
        ' criteria were applied.
        For ix = 1 To myCollection.actualMembers
            With myCollection.members(ix)
                .wasDisconnectedAtCall = .disConnected
            End With
        Next
        Me.applyDone = False
        ' The reference is compared by object identity. A new one resets overlap, correlation
        ' (0.40) and t-value (5.0) to defaults, while the same one keeps what the user typed.
        If firstCall OrElse (mdiDendro.refChain Is lastRefChain) = False Then 'new reference selected
            txtMinOverlap.Text = parameters.p_minOverlap.ToString()
            txtMinCorr.Text = "0.40"
            txtMinTTest.Text = "5.0"
            If mdiDendro.refChain.dated Then
                txtYear.Text = mdiDendro.refChain.yearDated.ToString
            Else
                txtYear.Text = ""
            End If
            firstCall = False
        Else
            If mdiDendro.refChain.dated = False Then
                txtYear.Text = ""
            Else
                ' The year field is overwritten only if the previous reference was dated and its
                ' year changed, so a user-typed year otherwise survives.
                If lastRefDated And lastRefYear <> mdiDendro.refChain.yearDated Then txtYear.Text = mdiDendro.refChain.yearDated.ToString()
            End If
        End If
        panSelectBestMembers.Top = 0
        ' Opens the splitter wide enough for the panel, but leaves 20 pixels of the container.
        ' Example: panel 300, splitter 200, container 250 gives Min(300, 230) = 230.
        If splitCont.SplitterDistance < panSelectBestMembers.Height Then splitCont.SplitterDistance = Min(panSelectBestMembers.Height, splitCont.Height - 20)
        panSelectBestMembers.Visible = True
        lastRefChain = mdiDendro.refChain
        lastRefDated = mdiDendro.refChain.dated
        lastRefYear = mdiDendro.refChain.yearDated
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' with slection, changes per criteria take place immediatly:
        If applyDone Then 'reactivate all members which were previously not correlating enough or overlap too short!
            Dim ix As Integer
            For ix = 1 To myCollection.actualMembers
                With myCollection.members(ix)
                    .disConnected = .wasDisconnectedAtCall
                End With
            Next
            ' The check boxes and member count are refreshed from the restored flags.
            myCollection.updateCheckBoxes()
            myCollection.updNumberOfMembers()
        End If
        cleanUp()
    End Sub
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        If panSelectBestMembers.Visible = False Then Exit Sub
        cleanUp()
    End Sub
	Private Sub cleanUp()
		panSelectBestMembers.Visible = False
	End Sub
	Private Sub cmdSelectNow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectNow.Click
        On Error GoTo L2
        Dim yearsDated As Boolean
        Dim flag, flagTtest, setDate, flagYear As Boolean
        Dim targetYear As Integer
        Dim result As Integer
        Dim corrBorder, alpha As Double
        corrBorder = 0.0
        ' Empty criteria fields are allowed and fall back to the defaults set above: correlation
        ' 0.0, t-value 0.0 and overlap 5.
        If txtMinCorr.Text <> "" Then
            If aNumber(txtMinCorr.Text) Then flag = False Else flag = True
        Else
            flag = False
        End If
        If flag Then
            txtMinCorr.Focus()
            BeepNow()
            Exit Sub
        Else
            If txtMinCorr.Text <> "" Then corrBorder = CVal(txtMinCorr.Text)
            ' The correlation limit must lie within 0 to 1; otherwise focus returns to the field
            ' with a beep.
            If corrBorder < 0.0 Or corrBorder > 1.0 Then
                txtMinCorr.Focus()
                BeepNow()
                Exit Sub
            End If
        End If
        alpha = 0.0
        If txtMinTTest.Text <> "" Then
            If aNumber(txtMinTTest.Text) Then flagTtest = False Else flagTtest = True
        Else
            flagTtest = False
        End If
        If flagTtest Then
            txtMinTTest.Focus()
            BeepNow()
            Exit Sub
        Else
            If txtMinTTest.Text <> "" Then alpha = CVal(txtMinTTest.Text)
            ' The t-value limit is accepted from 0 to 100.
            If alpha < 0.0 Or alpha > 100.0 Then
                txtMinTTest.Focus()
                BeepNow()
                Exit Sub
            End If
        End If
        result = 5
        If txtMinOverlap.Text <> "" Then
            If isDigits(txtMinOverlap.Text) Then flag = False Else flag = True
        Else : flag = False
        End If
        If flag Then
            txtMinOverlap.Focus()
            BeepNow()
            Exit Sub
        Else
            If txtMinOverlap.Text <> "" Then result = CInt(txtMinOverlap.Text)
            ' An overlap below 5 years is refused even if typed explicitly.
            If result < 5 Then
                txtMinOverlap.Focus()
                BeepNow()
                Exit Sub
            End If
        End If
        'this code is used to check if the input is correct.
        Dim targetString As String = txtYear.Text.Trim()
        ' A leading minus is stripped only for the digit check, so "-450" is tested as "450". CInt
        ' below still reads the original text and gives -450.
        If targetString.Length > 1 Then
            If Mid(targetString, 1, 1) = "-" Then targetString = Mid(targetString, 2)
        End If
        ' An empty year or any non-digit character stops the selection, so a year must always be
        ' given.
        If (targetString.Length() = 0) OrElse (isDigits(targetString) = False) Then
            txtYear.Focus()
            BeepNow()
            Exit Sub
        End If
        setDate = targetString.Length > 0
        targetYear = CInt(txtYear.Text)
        If Not mdiDendro.refChain Is Nothing Then
            ' The reference is moved to the target year before members are tested. applyDone is
            ' set here because members may already be unchecked once the following call runs.
            mdiDendro.refChain.frm.reDateSample(targetYear)
            applyDone = True
        Else
            MsgBox("Please select a reference first!")
            Exit Sub
        End If
        yearsDated = False
        ' Members whose correlation, t-value or overlap fall short are unchecked by the
        ' collection.
        myCollection.uncheckOnCorrLevelOrOverlap(eMembersHandling.eUNCHECKONCORRNOTHIGHENOUGH, CSng(corrBorder), CSng(alpha), result, txtYear.Text, yearsDated)
' Any runtime error in the steps above ends here without a message.
L2:
    End Sub
    Private Sub cmdHide1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHide1.Click
        ' Toggles the panel between its full 390-pixel width and the width of the button alone,
        ' which keeps the button visible for showing it again.
        Dim w As Integer = 390
        If cmdHide1.Text = "Hide" Then
            w = cmdHide1.Width
            cmdHide1.Text = "Show"
        Else
            cmdHide1.Text = "Hide"
        End If
        panSelectBestMembers.Width = w
    End Sub

	' ===============================
	' WWW Viewer for html text-files
	' ===============================
    Public Function openReportInNewBrowser(ByVal htmlFileName As String) As Boolean
        On Error GoTo L0
        With New System.Diagnostics.Process
            .StartInfo.FileName = htmlFileName
            ' Shell execution opens the file with whatever program the system associates with its
            ' extension.
            .StartInfo.UseShellExecute = True
            .Start()
            .Refresh()
        End With
        ' On error control jumps past this Return, so the function yields the Boolean default,
        ' False.
        Return True
L0:
    End Function

    Private Sub btnOpenInBrowser_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOpenInBrowser.Click
        Dim itWorked As Boolean
        itWorked = openReportInNewBrowser(reportHtmFilename())
    End Sub

	' =======================
	' Sort-form for LstVSamples ctrl
	' =======================
	Public Function sortedByIDAscending() As Boolean
        ' A sortColumn of -1 is treated like column 0, so the list counts as ID-ascending until
        ' another column is chosen.
        Return ((sortColumn = -1 Or sortColumn = 0) And LstVSamples.Sorting = System.Windows.Forms.SortOrder.Ascending)
	End Function
	Private Sub listView1_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles LstVSamples.ColumnClick
        lstVSamples_SortByColumn(eventArgs.Column, False)
        If LstVSamples.FocusedItem IsNot Nothing Then
            LstVSamples.FocusedItem.EnsureVisible()
        End If
    End Sub
	Public Sub lstVSamples_SortByColumn(ByVal column As Integer, ByVal setAscending As Boolean)
		' Sorting raises item-check events, and this flag keeps them from recounting members while
		' the list is reordered.
		lstSamplesItemCheckBlock = True 'if set to true, then LstVSamples_On_Itemcheck will not do memberCount
		' A newly clicked column always starts ascending. Clicking the same column again flips the
		' order, unless setAscending forces ascending.
		If column <> sortColumn Then
            sortColumn = column
            LstVSamples.Sorting = System.Windows.Forms.SortOrder.Ascending
        Else
            If setAscending Then
                LstVSamples.Sorting = System.Windows.Forms.SortOrder.Ascending
            ElseIf LstVSamples.Sorting = System.Windows.Forms.SortOrder.Ascending Then
                LstVSamples.Sorting = System.Windows.Forms.SortOrder.Descending
            Else : LstVSamples.Sorting = System.Windows.Forms.SortOrder.Ascending
            End If
        End If
        LstVSamples.Sort()
        ' Assigning ListViewItemSorter makes the ListView re-sort with the comparer for the chosen
        ' column and order.
        LstVSamples.ListViewItemSorter = New frmCollection.ListViewItemComparer(column, LstVSamples.Sorting, Me)

        lstSamplesItemCheckBlock = False 'if set to true, then LstVSamples_On_Itemcheck will not do memberCount
		' Cached so that sortByMemberId can skip a sort when the list is already ID-ascending.
		sortedByMemberID = (column = 0 And LstVSamples.Sorting = System.Windows.Forms.SortOrder.Ascending)
    End Sub
	Public Sub sortByMemberId()
		If Not sortedByMemberID Then lstVSamples_SortByColumn(0, True)
    End Sub

    ' ==============================
    ' Value setting for condensed report
    '   i.e. with chkWithCondensedReport_MouseDown
    ' ==============================
    Private Sub chkWithCondensedReport_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkWithCondensedReport.MouseDown
        Dim rightButtonPressedOnly, isChecked As Boolean
        Dim selection, mayExecute As Boolean
        ' MouseDown arrives before a left click toggles the box. For a left click, mayExecute is
        ' therefore the state the box is about to take, while a right click uses the current
        ' state.
        rightButtonPressedOnly = eventArgs.Button = System.Windows.Forms.MouseButtons.Right
        isChecked = chkWithCondensedReport.Checked
        mayExecute = isChecked
        If Not rightButtonPressedOnly Then mayExecute = Not mayExecute
        selection = Not mdiDendro.refChain Is Nothing
        If selection Then selection = mdiDendro.refChain.dated
        ' VB's And binds tighter than Or, so this reads (mayExecute And selection) Or right-click.
        ' Example: a left click on an unchecked box with a dated reference gives mayExecute True
        ' and opens the settings dialog.
        If mayExecute And selection Or rightButtonPressedOnly = True Then
            chkWithCondensedReport.Checked = mayExecute
            myCollection.CondReportEndYearDisplay = frmCondReportSetting.selectCondensedReportSetting(myCollection.CondReportEndYearDisplay)
        End If
    End Sub
    Private Sub frmCollection_SizeChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.SizeChanged
        mdiDendro.cascadeWindowsIfNecessary()
    End Sub
    Private Sub cmdShowCrossCorr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShowCrossCorr.Click
        cmdShowCrossCorr_Click()
    End Sub
    Private Sub cmdShowCorrToTargetMembers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowCorrToTargetMembers.Click
        CCMatrixToTarget.showCCMatrixToTarget(Me)
    End Sub
    Private Sub cmdShowCrossCorr_Click()
        On Error GoTo L0
        If myCollection Is Nothing Then Exit Sub
        ' operating() refuses a second report while one is running, since DoEvents can let a click
        ' re-enter.
        If operating() Then Exit Sub
        If frmCCSpec._getOptions() = False Then Exit Sub
        showWeb()
        setOperating()
        ' stopReport is passed ByRef to the long-running routines, which set it when the user
        ' cancels.
        stopReport = False
        setRefreshCancelAndSaveCloseReportCmd(True)
        Dim ccMatrix As cc_Info(,)
        Dim isTGEX() As Single
        Dim sortOrder() As Integer
        Dim res, res2 As Boolean
        Dim reportingStopped As Boolean = False
        isTGEX = Nothing
        sortOrder = Nothing
        With myCollection
            ccMatrix = Nothing
            ' If building the matrix fails because the user stopped and best offsets were
            ' requested, partial results can still be rescued. Either way, control goes to the
            ' cleanup at l1.
            If Not .createMembersCCMatrixOfCurrentOrBestMatch(frmCCSpec._showCurrentOffsets(), _
             frmCCSpec._showRestOfCollection(), ccMatrix, stopReport, prgBar, lblTimeLeft) = True Then
                If stopReport AndAlso frmCCSpec._showBestOffset Then

                    reportingStopped = rescueReport(ccMatrix, stopReport)

                End If
                GoTo l1
            End If

            ' The row order is either the list's current order, or a ranking by the N best entries
            ' of the matrix, counted by TGEX or t-value.
            If frmCCSpec._sortByCurrentOrder() Then
                res = myCollection.getSortingOrder(sortOrder)
            Else
                res = myCollection.sortMembersByNBestOfCCMatrix(frmCCSpec._sortByCountTGEX(), frmCCSpec._NBestForSort(), frmCCSpec._sortByTTest(), ccMatrix, sortOrder, isTGEX, stopReport)
            End If
            If res Then
                reportingStopped = myCollection.showCrossCorr2(ccMatrix, sortOrder, isTGEX, frmCCSpec._showRestOfCollection(), stopReport)
            End If

            ' ccMatrix is fully checked and sorted ...
            If stopReport And frmCCSpec._showBestOffset And reportingStopped = False Then
                reportingStopped = rescueReport(ccMatrix, stopReport)
            End If
        End With
l1:
        ' Pending events are processed before the cancel and close buttons are switched back and
        ' the operating flag is cleared.
        syrenia_DoEvents(0)
        Call setRefreshCancelAndSaveCloseReportCmd(False)
        resetOperating()
        Exit Sub

' The error path shows the message and clears the operating flag.
L0: MsgBox("cmdShowCrossCorr_Click: " & Err.Description)
        resetOperating()
    End Sub
    Function rescueReport(ByRef ccMatrix As cc_Info(,), ByRef stopreport As Boolean) As Boolean
        updateReport("...reporting was cancelled by you ...", refreshT.MAKEREFRESH, False, False)
        ' Yes clears stopreport and writes a best-pairs report from the matrix built so far. No
        ' keeps it set, and the function returns the default False.
        stopreport = (MsgBox("First sort out the till now found best matching cross corr data?", MsgBoxStyle.YesNo, "CDendro - Operation cancelled.") = MsgBoxResult.No)
        If Not stopreport Then
            Dim str As String
            str = myCollection.bestPairsReport(ccMatrix, stopreport)
            ' Closes an open pre element so the HTML report stays balanced.
            If myCollection.preTagIsOpen Then
                str &= vbNewLine & "</pre>"
                myCollection.preTagIsOpen = False
            End If
            updateReport(str, refreshT.MAKEREFRESH, True, False)
            Return True
        End If
    End Function

    Private Sub cmdTimeLinesDiagram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTimeLinesDiagram.Click
        timeLinesDiagram()
    End Sub
    Public Sub timeLinesDiagram()
        Dim cancel As Boolean
        ' Time lines need absolute years, so undated collections are refused.
        If Not myCollection.dated Then
            MsgBox("A time lines diagram can only be created for a DATED collection!")
            Exit Sub
        End If
        ' The time-lines form is reused unless it was never created or has been unloaded.
        If myFrmTimeLines Is Nothing OrElse myFrmTimeLines.IAmLoaded = False Then
            myFrmTimeLines = New frmTimeLine
        End If

        ' The request and its default settings are created once and kept for later calls; only its
        ' samples are cleared each time.
        If _timeLinesRequest Is Nothing Then
            _timeLinesRequest = New timeLinesRequest()
            _timeLinesRequest.retrieveTimeLinesDefaultData()
        End If
        _timeLinesRequest.clearSamplesFromRequest()
        ' The collection's ring chain is detached for the cmdDoNormalize call and restored
        ' afterwards, so the chain is the same before and after.
        Dim collectionBackup As ringChain = myCollection.myRingchain
        cancel = False
        myCollection.myRingchain = Nothing
        cmdDoNormalize(False, False, _timeLinesRequest)
        myCollection.myRingchain = collectionBackup
        ' With no checked members there is nothing to draw.
        If checkedMembers = 0 Then Exit Sub
        ' Warns when summing by stem collapsed several members into one sample, but only before
        ' the time-lines form is open.
        If _timeLinesRequest.sampleCollection.Count = 1 And myCollection.stemSumming() And myCollection.memberCount() > 1 And myFrmTimeLines.IAmLoaded = False Then
            cancel = (MsgBoxResult.Cancel = MsgBox("Only one stem!?" & vbNewLine & "You might want to uncheck ""Sum by stem"" before proceeding!", MsgBoxStyle.OkCancel, "Only one member!"))
        End If
        If cancel Then Exit Sub
        doShowTimeLines()
    End Sub
    Public Sub doShowTimeLines()
        If Not _timeLinesRequest Is Nothing And Not myFrmTimeLines Is Nothing Then
            _timeLinesRequest.collectionName = myCollection.fileNameNoPath
            myFrmTimeLines.doShowTimeLines(_timeLinesRequest)
        End If
    End Sub
    Public Sub doUpdateTimeLines()
        ' Unlike doShowTimeLines, this redraws only if the time-lines form is currently loaded, so
        ' it never opens a new window.
        If Not _timeLinesRequest Is Nothing And Not myFrmTimeLines Is Nothing Then
            If myFrmTimeLines.IAmLoaded Then
                _timeLinesRequest.collectionName = myCollection.fileNameNoPath
                myFrmTimeLines.doShowTimeLines(_timeLinesRequest)
            End If
        End If
    End Sub
    Public Function timeLinesDiagram_FetchGIF(ByVal fullGifFileName As String, ByVal displayAllRadii As Boolean, ByRef msg As String) As Boolean
        Dim gifCreated As Boolean = False
        Dim collectionBackup As ringChain
        Dim backupSumByStem As Boolean
        On Error GoTo L0
        If Not myCollection.dated Then
            msg = "A time lines diagram can only be created for a DATED collection!"
            ' Nothing converts to False in this Boolean function; no state has been changed yet at
            ' this point.
            Return Nothing
        End If
        collectionBackup = myCollection.myRingchain
        ' Both the ring chain and the sum-by-stem box are backed up, because the label L0 restores
        ' them on success and on error alike.
        backupSumByStem = chkSumByStem.Checked
        myCollection.myRingchain = Nothing
        If _timeLinesRequest Is Nothing Then _timeLinesRequest = New timeLinesRequest()
        _timeLinesRequest.showSproutDistribution = False
        _timeLinesRequest.clearSamplesFromRequest()
        ' Displaying all radii means unchecking sum by stem. This raises its CheckedChanged
        ' handler, which also resizes the same-stem column.
        chkSumByStem.Checked = Not displayAllRadii
        cmdDoNormalize(False, False, _timeLinesRequest)
        _timeLinesRequest.collectionName = myCollection.fileNameNoPath
        ' Only a successful GIF write makes the result True.
        If _timeLinesRequest.getTimeLinesGif(fullGifFileName) Then gifCreated = True
L0:
        myCollection.myRingchain = collectionBackup
        chkSumByStem.Checked = backupSumByStem
        Return gifCreated
    End Function

    Private Sub tsMenuSortOnlyCheckedMembers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMenuSortOnlyCheckedMembers.Click
        tsMenuSortOnlyCheckedMembers.Checked = Not tsMenuSortOnlyCheckedMembers.Checked
    End Sub

    Private Sub toolStripMenuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripMenuCancel.Click
        mnuLstVSamplesHeadersMenu.Close()
    End Sub

    Private Sub lstVSamplesHeadersMenu_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuLstVSamplesHeadersMenu.Opening
        ' One-shot suppression: the flag cancels a single opening of the header menu and then
        ' clears itself.
        If disableLstVSamplesHeadersMenu Then
            disableLstVSamplesHeadersMenu = False
            e.Cancel = True
        End If
    End Sub

    Private Sub ScrollToShowTopItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScrollToShowTopItemToolStripMenuItem.Click
        LstVSamples.Select()
        If LstVSamples.Items.Count > 0 Then LstVSamples.Items(0).EnsureVisible()
    End Sub

    Private Sub chkBlockCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBlockCheck.CheckedChanged
        ' The summary-only option is usable only while block check is on; turning block check off
        ' also clears it.
        If chkBlockCheck.Checked Then
            chkOnlySummaryReport.Enabled = True
        Else
            chkOnlySummaryReport.Enabled = False
            chkOnlySummaryReport.Checked = False
        End If
    End Sub

    Private Sub cmdUncheckMembers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUncheckMembers.Click
        mdiDendro.doMemberOperation(eMembersHandling.eUNCHECKALREADYINTARGET)
    End Sub
    Public Sub copyMemberReportToClipboard()
        On Error GoTo L0
        Dim ans, str, header As String
        Dim sep As String = vbTab
        Dim memb As memberFile
        Dim flag As Boolean
        Dim x, y As Integer
        Dim line As String = ""
        Dim form As String
        Dim spColumnSpacer As String = sep
        ' Column widths 12, 10, 8, 7 and 6 match the field widths used for each member line below.
        header = String.Concat(trailFill("MemberID", 12, " "c), _
                frontFill("StartYear", 10, " "c), _
                frontFill("EndYear", 8, " "c), _
                frontFill("Length", 7, " "c), _
                frontFill("ZeroV", 6, " "c))
        str = Text & vbNewLine & vbNewLine & header
        ' Rows follow the list's current display order, and only checked items whose Tag holds a
        ' member are written.
        For x = 0 To LstVSamples.Items.Count - 1
            memb = LstVSamples.Items.Item(x).Tag
            flag = LstVSamples.Items.Item(x).Checked
            If Not memb Is Nothing And flag Then
                With memb
                    form = trailFill(.familyId, 12, " "c)
                    ' The end year is the collection's dated year minus the member offset, and the
                    ' start year counts back by its length. Example: yearDated 2000, offset 10 and
                    ' 120 years give end 1990 and start 1871.
                    y = myCollection.yearDated - .offset
                    Dim startYear As Integer = y - .years + 1
                    line = String.Concat(form, _
                             frontFill(startYear.ToString(), 10, " "c), _
                             frontFill(y.ToString(), 8, " "c), _
                             frontFill(.years.ToString(), 7, " "c), _
                             frontFill(.zeroValues.ToString(), 6, " "c))
                    str &= vbNewLine & line
                End With
            End If
        Next
        My.Computer.Clipboard.SetText(str)
        MsgBox("A short members report has been copied to the Clipboard!" & vbNewLine _
               & "You can now paste it into e.g. Notepad")
' Any runtime error, including a failing clipboard call, ends here silently.
L0:
    End Sub

    Private Sub lblMoreInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMoreInfo.Click
        MsgBox("Right-click any of the column-headers" & vbNewLine _
               & "below for another command menu!")
    End Sub
End Class
