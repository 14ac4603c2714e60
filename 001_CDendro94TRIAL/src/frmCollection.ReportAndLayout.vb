' Runs the collection window's report pane, its layout and a few member buttons. Report text
' builds up in txtBody. updateReport appends to it, joins neighbouring pre blocks, wraps the
' result into htmlBody and shows it in the web control when a refresh is due. On load,
' setReportFileName must run before clearReport, because both use reportNameHtm. setHeaderUpdate
' stacks the header controls downward and places splitCont, then adaptSize fits splitCont, the
' list and the web pane to the form; the flags formLoading, resizing and adapting stop nested
' calls.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmCollection
    Inherits System.Windows.Forms.Form

    Public WithEvents cmdTimeLinesDiagram As System.Windows.Forms.Button
    Public WithEvents _LstVSamples_ColHd_Comment As System.Windows.Forms.ColumnHeader
    Public WithEvents _LstVSamples_ColHd_Path As System.Windows.Forms.ColumnHeader
    Public WithEvents chkCalcPointerYears As System.Windows.Forms.CheckBox
    Public WithEvents _LstVSamples_ColHd_BestYear As System.Windows.Forms.ColumnHeader
    Public WithEvents cmdShowCorrToTargetMembers As System.Windows.Forms.Button
    Public WithEvents chkOnlySummaryReport As System.Windows.Forms.CheckBox
    Public WithEvents cmdOpenMembers As System.Windows.Forms.Button
    Public WithEvents cmdUncheckMembers As System.Windows.Forms.Button

    ''' <summary>
    ''' Marks formInfo as a collection form and stores a reference back to this form in it.
    ''' </summary>
    Private Sub initFormInfo()
        With formInfo
            .isFrmCollection = True
            .frm = Me
        End With
    End Sub
    Function RWSumDetrendRequestTxt() As String
        RWSumDetrendRequestTxt = detrendRequestTxt(RWSumDetrendRequest)
    End Function
    Sub refreshMe()
    End Sub
    Function reportHtmFilename() As String
        reportHtmFilename = reportNameHtm
    End Function
    ''' <summary>
    ''' Builds the temporary report names in a tmpreports folder beside the program. If creating or
    ''' writing there fails, it switches to the user's application data folder. Static locals keep
    ''' their values for this form instance, so once the switch happens every later call uses the
    ''' user folder.
    ''' </summary>
    Private Sub setReportFileName()
        Dim myDir As String
        Dim tmpFnum As Integer
        Dim tmpFnam As String

        On Error GoTo L
        Static testWasOkay As Boolean = False
        Static defaultUserDir As Boolean = False
' After a failure sets defaultUserDir, control returns here to rebuild both names under the
' fallback folder.
retry:
        If defaultUserDir Then
            myDir = Application.UserAppDataPath & "\tmpreports\"
        Else
            myDir = My.Application.Info.DirectoryPath & "\tmpreports\"
        End If

        ' For a shortenedFileName of abc this gives abc_rep.tmp and abc_repTmp.htm in myDir.
        reportNameTxt = myDir & myCollection.shortenedFileName & "_rep.tmp"
        reportNameHtm = myDir & myCollection.shortenedFileName & "_repTmp.htm"

        lookDirectory(myDir, True) 'set an attribute when we have looked for this

        ' testWasOkay is set before the probe, so the write test runs at most once. After a
        ' failure and retry it is skipped, and the retry only has to get past lookDirectory.
        If Not testWasOkay Then
            'see if it is possible to overwrite testfile in directory:
            testWasOkay = True
            'maybe one should try once more if writing to the testfile gives an error ?
            tmpFnum = FreeFile()
            tmpFnam = myDir & "writetest.xyz"
            ' Creating, closing and then deleting the probe file proves the folder is writable; a
            ' failure at any of these steps jumps to L.
            FileOpen(tmpFnum, tmpFnam, OpenMode.Output)
            FileClose(tmpFnum)
            Kill(tmpFnam)
        End If
        Exit Sub
L:      'could not write in directory, use the user's application data directory instead:
        ' A second failure, with the fallback already in use, ends in the error message naming the
        ' user data folder.
        If Not defaultUserDir Then
            defaultUserDir = True
            GoTo retry
        End If
        errorMessage("Could not create directory for reports at " & myDir)
    End Sub
    ''' <summary>
    ''' Empties the kept text and rebuilds htmlBody around an empty body. The web control is only
    ''' written once the form is loaded, and errors are ignored.
    ''' </summary>
    Sub clearReport()
        On Error GoTo L
        txtBody = ""
        htmlBody = wrappedReportNowWritten(False, reportNameHtm, "")
        If formInfo.IAmLoaded And Not web Is Nothing Then
            web.DocumentText = htmlBody
        End If
L:
    End Sub
    Private Sub btnAddNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNote.Click
        Dim noteTxt As String
        noteTxt = frmGetNote.getNote
        If noteTxt <> "" Then
            addNoteToReport(noteTxt)
        End If
    End Sub
    ''' <summary>
    ''' The pre wrapping lets appendPreTextBlocks join the note with a neighbouring pre block.
    ''' final=True keeps the note in txtBody, and MAKEREFRESH shows it at once.
    ''' </summary>
    Sub addNoteToReport(ByVal txt As String)
        txt = "<pre>" & txt & "</pre>"
        updateReport(txt, refreshT.MAKEREFRESH, True, False)
    End Sub
    ''' <summary>
    ''' htmlBody always gets txtBody plus appendTxt, but txtBody keeps the addition only when final
    ''' is True. A non-final append is therefore replaced by the next update, which suits passing
    ''' progress output.
    ''' </summary>
    Sub updateReport(ByVal appendTxt As String, ByVal refreshLevel As refreshT, ByVal final As Boolean, ByVal filter As Boolean)
        Dim txt As String
        ' With p_avoidEmptyReports set, only MAKEREFRESH calls do anything; others leave txtBody
        ' and htmlBody untouched.
        If p_avoidEmptyReports And refreshLevel <> refreshT.MAKEREFRESH Then Exit Sub
        'use above to avoid annoying flicker when there is only time that is updated without reporting
        txt = appendPreTextBlocks(txtBody, appendTxt)

        htmlBody = wrappedReportNowWritten(filter, reportNameHtm, txt)
        If final Then
            txtBody = txt
        End If

        Dim refreshNow As Boolean
        ' MAKEREFRESH always displays. SHOULDREFRESH displays only if this form is on top and the
        ' six-second throttle has passed: a display at time T blocks SHOULDREFRESH until T+6 s,
        ' and calls before then only update htmlBody.
        refreshNow = refreshLevel = refreshT.MAKEREFRESH Or (refreshLevel = refreshT.SHOULDREFRESH And Now > lastShouldRefreshTime And mdiDendro.winOnTop Is formInfo)
        If refreshNow Then
            lastShouldRefreshTime = DateAdd(DateInterval.Second, 6, Now)
        End If
        updateWebWindow(refreshNow)
    End Sub
    ''' <summary>
    ''' Joins two report pieces. If block1 ends with &lt;/pre&gt; and block2 starts with &lt;pre&gt;
    ''' (any case), both tags are dropped and a CRLF joins the pieces into one pre block. For
    ''' example, "&lt;pre&gt;a&lt;/pre&gt;" and "&lt;pre&gt;b&lt;/pre&gt;" become "&lt;pre&gt;a",
    ''' CRLF, "b&lt;/pre&gt;". If either piece is empty, they are simply concatenated.
    ''' </summary>
    Private Function appendPreTextBlocks(ByVal block1 As String, ByVal block2 As String) As String
        If block1 <> "" And block2 <> "" Then
            If UCase(Mid(block1, block1.Length - 5)) = "</PRE>" And UCase(Mid(block2, 1, 5)) = "<PRE>" Then
                appendPreTextBlocks = Mid(block1, 1, block1.Length - 6) & vbCrLf & Mid(block2, 6)
                Exit Function
            End If
        End If
        appendPreTextBlocks = block1 & block2

    End Function
    ''' <summary>
    ''' isOperating makes cmdDate_Click and cmdDelMember_Click return early. The cancel button
    ''' clears it.
    ''' </summary>
    Friend Sub setOperating()
        isOperating = True
    End Sub
    Friend Sub resetOperating()
        isOperating = False
    End Sub
    Friend Function operating() As Boolean
        operating = isOperating
    End Function
    ''' <summary>
    ''' Writes htmlBody to the web control only when forceUpdate is True, and ignores any error from
    ''' doing so.
    ''' </summary>
    Sub updateWebWindow(ByRef forceUpdate As Boolean)
        On Error GoTo L
        If forceUpdate Then
            web.DocumentText = htmlBody
        End If
L:
    End Sub
    ''' <summary>
    ''' The button has two roles. Its "open" caption shows the pane and relabels both buttons to
    ''' clear and close; any other caption clears the report.
    ''' </summary>
    Private Sub btnClearOrOpenReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearOrOpenReport.Click
        If btnClearOrOpenReport.Text = openReportTxt Then
            showWeb()
            btnClearOrOpenReport.Text = clearReportTxt
            btnCancelOrCloseReport.Text = closeReportTxt
            btnCancelOrCloseReport.Visible = True
        Else
            clearReport()
        End If
    End Sub
    Private Sub btnCancelOrCloseReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelOrCloseReport.Click
        ' In cancel mode it sets stopReport, clears the operating flag and calls
        ' syrenia_DoEvents(0); otherwise it closes the report box and hides the pane.
        If btnCancelOrCloseReport.Text = cancelOpTxt Then
            stopReport = True
            resetOperating()
            syrenia_DoEvents(0)
        Else
            closeReportBox()
            hideWeb()
        End If
    End Sub
    ''' <summary>
    ''' Restores the last splitter position, capped at 150 pixels above the container bottom. With a
    ''' height of 600 and a stored 500, the splitter goes to 450. With nothing stored, it goes to
    ''' half the height.
    ''' </summary>
    Sub showWeb()
        If Not web.Visible Then
            web.Visible = True
            splitCont.Panel2MinSize = 25
            If oldSplitterDistance > 0 Then
                splitCont.SplitterDistance = System.Math.Min(oldSplitterDistance, splitCont.Height - 150)
            Else
                splitCont.SplitterDistance = splitCont.Height \ 2
            End If
        End If
    End Sub
    Private Sub hideWeb()
        hideWeb(False)
    End Sub
    ''' <summary>
    ''' The splitter position is saved only while the pane is visible, so the forced hide during
    ''' load does not save a collapsed position. Panel2MinSize drops to 1 so the splitter can be
    ''' pushed to the bottom.
    ''' </summary>
    Private Sub hideWeb(ByVal doitAnyhow As Boolean)
        If web.Visible Or doitAnyhow Then
            If web.Visible Then
                oldSplitterDistance = splitCont.SplitterDistance
            End If
            splitCont.Panel2MinSize = 1
            splitCont.SplitterDistance = splitCont.Height
            web.Visible = False
        End If
    End Sub
    Private Sub cmdCopyToTarget_Click()
        ' Passes the click to the main window's menu handler, with no sender and empty event
        ' arguments.
        mdiDendro.mnuCopyMembersToTarget_Click(Nothing, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' The three check buttons differ only in the checkOperation they pass to
    ''' ConnectOrDisconnectAll.
    ''' </summary>
    Private Sub cmdCheckAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCheckAll.Click
        myCollection.ConnectOrDisconnectAll(checkOperation.CHECKALL)
    End Sub
    Private Sub cmduncheckall_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUncheckAll.Click
        myCollection.ConnectOrDisconnectAll(checkOperation.UNCHECKALL)
    End Sub
    Private Sub cmdInvertCheck_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInvertCheck.Click
        myCollection.ConnectOrDisconnectAll(checkOperation.INVERTCHECK)
    End Sub
    Private Sub frmCollection_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim fontSizeWanted As Integer
        On Error GoTo l
        ' Returns at once if the form is closing or a load is already in progress; formLoading
        ' stays set until the end of this method.
        If formInfo.nowClosing Then
            MsgBox("load when closing?")
            Exit Sub
        End If
        If formLoading Then
            'unwanted double loading
            Exit Sub
        End If

        formLoading = True

        Me.Left = 0
        Me.Top = 0
        lblLicenseInfo.Text = "CDendro licensed for " & frmRegister.regUserId

        With formInfo
            .menuHeight = properFormHeight(Me, 0)
            ' Without cascading, the form fills the MDI parent's height minus menus and margin,
            ' but is at least 500 pixels tall; with cascading it is fixed at 500.
            If mdiDendro.NoWindowsCascading Then
                .heightWanted = Math.Max(mdiDendro.Height - mdiDendro.mainMenuHeight - .menuHeight - niceMdiDendroHeightMargin, 500)
            Else
                .heightWanted = 500 'windowsCascade
            End If
            Me.Height = .heightWanted
        End With

        Me.Width = System.Math.Max(33, (mdiDendro.Width - niceMdiDendroWidthMargin))
        ' must syncronize folll with resize stuff!!
        mdiDendro.registerAndPlaceWindow(formInfo)

        'these checkboxes are not visible, they are just keep the state "checked":
        chkSumByStem.CheckState = System.Windows.Forms.CheckState.Checked
        setDefaultDetrend()

        fontSizeWanted = CInt(VB.IIf(frmMoreSettings.p_BigFontForCollectionMembers, 10, 8))

        ' The list, the web control and the best-member panel are moved into the split container's
        ' panels. hideWeb(True) then collapses the report pane whatever its visibility.
        splitCont.Panel1.Controls.Add(LstVSamples)
        LstVSamples.Left = 0
        LstVSamples.Top = 0

        splitCont.Panel2.Controls.Add(web)
        splitCont.Panel1MinSize = 65
        web.Top = 1
        web.Left = 0

        splitCont.Panel1.Controls.Add(panSelectBestMembers)
        panSelectBestMembers.BringToFront()

        hideWeb(True)

        With LstVSamples
            ' The font is rebuilt only when its size differs from the wanted one by more than half
            ' a point, so 8.25 is kept when 8 is wanted.
            If System.Math.Abs(.Font.Size - fontSizeWanted) > 0.5 Then
                .Font = New System.Drawing.Font(.Font.Name, fontSizeWanted, .Font.Style, .Font.Unit)
            End If
        End With

        myCollection.updateListViewScale()
        setHeaderUpdate(Nothing)

        ' The report names must exist before clearReport wraps the empty report with
        ' reportNameHtm.
        setReportFileName()
        clearReport()
        txtDecHeader.Text = "" 'to make update at next selectContextForComment
        tsMenuSortOnlyCheckedMembers.Checked = frmMoreSettings.p_keepCheckedSeparate
        ' Skips the error message. An error still falls through to label 2, so the form is marked
        ' loaded and laid out either way.
        GoTo 2
l:
        MsgBox("Form-load error for collection:" & vbCrLf & Err.Description & vbCrLf & "frmCollection:277")
2:
        formInfo.IAmLoaded = True 'not oneLoaded yet
        formLoading = False
        ' Called after formLoading is cleared, because Form_Resize returns at once while it is
        ' set.
        Form_Resize()
    End Sub
    ''' <summary>
    ''' When the form returns to Normal from another state, mdiDendro is told the form was
    ''' activated. myOldState keeps the state for the next comparison.
    ''' </summary>
    Public Sub frmCollection_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        'The form always gets the focus at resize  ???
        If formInfo.IAmLoaded Then
            If (Me.WindowState = System.Windows.Forms.FormWindowState.Normal And myOldState <> System.Windows.Forms.FormWindowState.Normal) Then
                mdiDendro.tellFormActivated(formInfo, True)
            End If
            Form_Resize()
            myOldState = Me.WindowState
        End If
    End Sub
    Sub Form_Resize()
        On Error GoTo L
        'The form always gets the focus at resize !!!!
        If formLoading Or resizing Then Exit Sub
        If Me.WindowState <> System.Windows.Forms.FormWindowState.Maximized AndAlso mdiDendro.winOnTopMaximized Then
            Exit Sub
        End If
        If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Or Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then
            resizing = True
            adaptSize()
            updateMaximizedCaption()
        End If
L:
        ' Reached on both the normal and the error path, so the resizing flag is always released.
        resizing = False
    End Sub
    Sub adaptSize()
        On Error GoTo l
        ' adapting blocks nested calls while sizes are set. It is released at label l on every
        ' path except the early exit.
        If adapting Or WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            Exit Sub
        End If
        adapting = True

        If WindowState = System.Windows.Forms.FormWindowState.Normal Then
            panMain.Top = 0
            If mdiDendro.windowsCascading Then
                Me.Left = 0
                Me.Width = System.Math.Max(minimumFrameSize, mdiDendro.Width - niceMdiDendroWidthMargin)
            End If
        ElseIf WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            panMain.Top = 20
        End If
        ' panMain fills the form below its top, less the caption height. splitCont is at least 300
        ' wide and 70 high.
        panMain.Height = Me.Height - panMain.Top - SystemInformation.CaptionHeight
        panMain.Width = Me.Width

        splitCont.Width = System.Math.Max(300, Me.Width - 30)
        splitCont.Height = System.Math.Max(70, panMain.Height - splitCont.Top - 38)
        LstVSamples.Width = splitCont.Width - 10
        LstVSamples.Height = splitCont.Panel1.Height - 7

        With panBtnOpenInBrowser
            .Top = 2
            .Left = splitCont.Width - .Width - 24
        End With

        ' The web control is sized only while visible; hidden, it keeps its old size.
        If web.Visible Then
            web.Height = splitCont.Panel2.Height - 5
            web.Width = splitCont.Panel2.Width - 7
            btnClearOrOpenReport.Text = clearReportTxt
        End If

        With lblLicenseInfo
            .Left = Me.Width - .Width - 30
            .Top = splitCont.Top + splitCont.Height + 5
        End With

l:
        adapting = False
    End Sub
    Private Sub splitCont_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splitCont.SplitterMoved
        adaptSize()
    End Sub
    Private Sub Label1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label1.Click
        txtDecHeader_MouseDown()
    End Sub
    ''' <summary>
    ''' Passing Nothing leaves the header text empty apart from the scroll hint.
    ''' </summary>
    Sub setHeaderUpdate(ByRef decHdr As clsTextBlock)
        setHeaderUpdate(decHdr, True)
    End Sub
    ''' <summary>
    ''' csum is a running y position that places each control just below the one above. For example,
    ''' a header with Top 10 and Height 40 puts lblInfo1 at 58. splitCont ends up 7 pixels below the
    ''' check buttons.
    ''' </summary>
    Sub setHeaderUpdate(ByRef decHdr As clsTextBlock, ByVal doUpdateYears As Boolean)
        Dim foundBegYear As Boolean
        Dim csum, dummy As Integer
        Dim headerText As String = ""
        If Not decHdr Is Nothing Then
            If doUpdateYears Then
                myCollection.tryUpdateStartAndEndYearOfHeader(foundBegYear)
            End If

            headerText = decHdr.rwlHeaderInfo
        End If

        ' Inserts the hint at the end of the header's third line; the extra output value is not
        ' used.
        headerText = insertTxtAtEndOfLineN(headerText, "(Scroll down to see comment!)", 3, dummy)

        txtDecHeader.Text = headerText
        ' An empty header is measured as a single space, so the height calculation always gets
        ' text.
        txtDecHeader.Height = scaledTextHeight(VB.IIf(headerText <> "", headerText, " ").ToString, lblAutoSizeC8, 3)
        txtDecHeader.Visible = True

        csum = txtDecHeader.Top

        csum = csum + txtDecHeader.Height + 8

        lblInfo1.Top = csum
        csum = csum + lblInfo1.Height

        lblInfo2.Top = csum
        csum = csum + lblInfo2.Height + 2

        cmdCheckAll.Top = csum
        cmdUncheckAll.Top = cmdCheckAll.Top
        cmdInvertCheck.Top = cmdCheckAll.Top
        lblMembers.Top = cmdCheckAll.Top + 3
        lblMoreInfo.Top = lblMembers.Top

        csum = csum + cmdCheckAll.Height + 2
        splitCont.Top = csum + 7

        splitCont.Left = txtDecHeader.Left

        LstVSamples.Height = splitCont.Panel1.Height - 7

        upd_Caption()
    End Sub
    Private Sub cmdDate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDate.Click
        On Error GoTo l
        If operating() Then Exit Sub
        ' Only when getNewDating returns True are the caption and year columns refreshed and the
        ' collection marked unsaved.
        If frmDate.getNewDating(myCollection.dated, myCollection.yearDated, "collection", False) Then
            upd_Caption()
            myCollection.updateYearColumns()
            formInfo.unSaved = True
            mdiDendro.enableMenues()
        End If
        Exit Sub
l:
        MsgBox("Program error in cmdDate_Click:" & vbCrLf & Err.Description)
    End Sub
    Sub setCmdDateCaption()
        ' A dated collection shows its offset-0 year; an undated one shows a prompt to set the
        ' date.
        cmdDate.Text = VB.IIf(myCollection.dated, "Offset 0 dated" & vbCrLf & "to " & myCollection.yearDated, "Set date of youngest ring").ToString
    End Sub
    Private Sub cmdDelMember_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelMember.Click
        Dim iCtr As Integer
        Dim noToDelete, newFocusedItemNumber As Integer
        Dim deleteMembers() As memberFile
        Dim iLoop As Integer
        Dim lvsi As System.Windows.Forms.ListViewItem
        Dim txt As String

        On Error GoTo L
        If operating() Then Exit Sub

        ' Deleting needs both a focused item and a selection; otherwise it only beeps.
        If LstVSamples.FocusedItem Is Nothing Or LstVSamples.SelectedItems.Count = 0 Then
            BeepNow()
            Exit Sub
        End If

        newFocusedItemNumber = LstVSamples.FocusedItem.Index

        noToDelete = LstVSamples.SelectedItems.Count
        'menu permits only deletion of marked members

        If noToDelete > 1 Then
            txt = myCollection.fileNameNoPath & ":" & vbCrLf & vbCrLf & _
                  "This will delete " & noToDelete.ToString & " members from your collection!" & vbCrLf & vbCrLf & "OK to continue?"

            If MsgBox(txt, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If

        ' The selected members are copied from the item Tags into an array first, so the deletion
        ' loop does not walk SelectedItems itself.
        ReDim deleteMembers(noToDelete - 1)
        iCtr = 0
        For Each lvsi In LstVSamples.SelectedItems
            deleteMembers(iCtr) = CType((lvsi.Tag), memberFile)
            iCtr = iCtr + 1
        Next
        For iLoop = 0 To noToDelete - 1
            myCollection.deleteMember(deleteMembers(iLoop))
        Next iLoop

        formInfo.unSaved = True

        ' Focus returns to the same index, clamped to the last item. If the old index was 5 and 4
        ' items remain, item 3 gets focus; if none remain, nothing is focused.
        newFocusedItemNumber = Math.Min(newFocusedItemNumber, LstVSamples.Items.Count - 1)
        If LstVSamples.Items.Count > 0 Then
            LstVSamples.Items(newFocusedItemNumber).Focused = True
            LstVSamples.Items(newFocusedItemNumber).EnsureVisible()
        End If

        myCollection.updNumberOfMembers()
        mdiDendro.enableMenues()
        Exit Sub
' Errors end the handler silently, possibly after some members have already been deleted.
L:
    End Sub
End Class
