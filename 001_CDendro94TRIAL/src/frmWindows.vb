''' <summary>
''' Keeps a list of the application's open collection and sample windows, with one row per window
''' whose Tag holds that window's formInfoClass. Other code calls addToWindowsList, upd_Caption and
''' removeFromWindowsList as windows open, change and close, and each change recolours the rows from
''' mdiDendro.winOnTop and the reference flags. Right-clicking a row stores its formInfoClass in
''' popFor_selectedFormInfo and opens a context menu, and selected_popUpItem later acts on that
''' stored entry by matching the clicked item's text. The shared lastLeftPos and lastTopPos carry
''' the window's position between showings, because a user close only hides the form.
''' </summary>
Friend Class frmWindows
    Inherits System.Windows.Forms.Form
    Private _IAmLoaded As Boolean = False
    ''' <summary>
    ''' Set True while code moves the form, so frmWindows_LocationChanged does not save that
    ''' position as if the user had moved it.
    ''' </summary>
    Private moving As Boolean = False
    Private backColorOfCollection As System.Drawing.Color = Mathlib.colorCode(Mathlib.colorT.eLIGHTCYAN)
    Private backColorOfSample As System.Drawing.Color = Color.White
    Private backColorOfReference As System.Drawing.Color = Mathlib.colorCode(Mathlib.colorT.eLIGHTYELLOW)
    Private backColorOfReferenceInSelection As System.Drawing.Color = Mathlib.colorCode(Mathlib.colorT.eDARKYELLOW)
    Private backColorOfSecondaryReference As System.Drawing.Color = Mathlib.colorCode(Mathlib.colorT.eLIGHTVIOLET)
    Private backColorOfActive As System.Drawing.Color = Color.Cyan
    Private popFor_Collection As ContextMenuStrip
    Private popFor_Sample As ContextMenuStrip
    Private popFor_setWindowCurrent_Say As String = "Select that window"
    Private popFor_closeWindow_Say As String = "Close that window"
    Private popFor_setAsTarget_Say As String = "Set as target"
    Private popFor_createMeanSampleFocus_Say As String = "Create Mean value sample and focus on that"
    Private popFor_updateMeanSample_Say = "Update Mean value sample"
    ''' <summary>
    ''' Each of these texts is both a menu caption and a Case label in selected_popUpItem, so they
    ''' must stay different from one another or clicks will reach the wrong branch.
    ''' </summary>
    Private popFor_TargetAndReference_Say As String = "Set as target and make mean as new reference" & vbCrLf & "and make Corr analysis (setup for addition)"
    Private popFor_RenameCollection_Say As String = "Rename collection window"
    Private popFor_setAsReference_Say As String = "Select as reference"
    Private popFor_Cancel_Say As String = "Cancel"
    ''' <summary>
    ''' Entry that was right-clicked; the menu handler reads it after the popup closes.
    ''' </summary>
    Private popFor_selectedFormInfo As formInfoClass
    ''' <summary>
    ''' The update item of the sample menu, kept so the right-click handler can hide it for samples
    ''' that have no parent collection.
    ''' </summary>
    Private popFor_SamplesParentUpdate As ToolStripMenuItem
    ''' <summary>
    ''' -1 means no column header has been clicked yet; sortedByIDAscending treats that the same as
    ''' column 0.
    ''' </summary>
    Private sortColumn As Integer = -1
    Private sortedByMemberID As Boolean = True
    Public Function IAmLoaded() As Boolean
        Return _IAmLoaded
    End Function
    Private Sub frmWindows_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close only hides the form and cancels the close, so its rows, menus and position
        ' survive until the next showWindowsList; other close reasons go ahead.
        If (e.CloseReason = CloseReason.UserClosing) Then
            Me.Visible = False
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' The `/` gives a Double that is rounded into the Integer, e.g. a main window 1000 wide puts
    ''' the list at 750.
    ''' </summary>
    Public Shared lastLeftPos As Integer = (3 * mdiDendro.Width) / 4
    Public Shared lastTopPos As Integer = 450
    Private Sub frmSelectSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lvItem As ListViewItem = Nothing
        Dim i As Integer = 0
        Dim nOfFields As Integer = 15
        ' During Load _IAmLoaded is still False, so the LocationChanged handler saves nothing
        ' either way.
        moving = True
        Me.Top = lastTopPos
        Me.Left = lastLeftPos
        moving = False
        lstWindows.ListViewItemSorter = New listViewItemWindowsComparer


        ' Row added with no Tag; the comparer sorts untagged rows after collections and before
        ' samples, so a row like this sits between the two groups.
        addListItem(lstWindows, lvItem, "", 0, _
                    "", "", "", _
                    "", "", "", "", _
                    "", "", "", "", _
                    "", "", "", "")
        ' The menus must exist before any right-click, and _IAmLoaded is set only after this, so
        ' callers can test IAmLoaded to see that the list is ready.
        Call createFrmWindowsPopups()
        Me._IAmLoaded = True
    End Sub

    Public Sub showWindowsList()
        If Not _IAmLoaded Then
            ' First showing: Show raises Load, which moves the form to the clamped position;
            ' making mdiDendro the owner keeps the list above the main window.
            calcPositionAsVisible()
            Me.Owner = mdiDendro
            Me.Show()
        Else
            calcPositionAsVisible()
            moving = True
            Me.Top = lastTopPos
            Me.Left = lastLeftPos
            moving = False
            Me.Visible = True
            Me.Activate()
        End If
    End Sub
    ''' <summary>
    ''' Clamps the saved position into the primary screen's working area, e.g. left 1800 with area
    ''' width 1920 and form width 400 becomes 1520.
    ''' </summary>
    Private Sub calcPositionAsVisible()
        lastLeftPos = Math.Max(0, lastLeftPos)
        lastLeftPos = Math.Min(lastLeftPos, Screen.PrimaryScreen.WorkingArea.Width - Me.Width)
        lastTopPos = Math.Max(0, lastTopPos)
        lastTopPos = Math.Min(lastTopPos, Screen.PrimaryScreen.WorkingArea.Height - Me.Height)
    End Sub
    Private Sub frmWindows_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        ' Saves only moves made by the user after loading, so the next showWindowsList reopens the
        ' window where the user left it.
        If (_IAmLoaded And Not moving) Then
            lastTopPos = Me.Top
            lastLeftPos = Me.Left
        End If
    End Sub
    Public Sub addToWindowsList(ByVal formInfo As formInfoClass)
        Dim lvItem As ListViewItem
        ' Black as an OLE colour integer, the form addListItem takes for the row colour.
        Dim myColor As Integer = System.Drawing.ColorTranslator.ToOle(Color.Black)
        Dim FRMComment As String
        lvItem = Nothing
        FRMComment = ""
        With formInfo
            ' Sub-items after the name, in order: start year, end year, length, file name, path,
            ' comment, an empty column and blank padding; upd_Caption writes the same columns by
            ' index.
            addListItem(lstWindows, lvItem, "", myColor, _
                        .aliasName, CStr(.StartYear()), CStr(.EndYear()), .length(), .fileName(), .path(), .comment(), FRMComment, "", "", "", "", "", "", "")

        End With
        ' Tag must be the formInfoClass instance itself, because itemOfWindowsList and
        ' removeFromWindowsList find rows by reference identity.
        lvItem.Tag = formInfo
        showActiveFormByColor(formInfo)
        ' Sorting after each add keeps collections above samples, the grouping that
        ' ListViewItemComparer enforces.
        lstWindows.Sort()
    End Sub
    Function NumberOfCommentColumn() As Integer
        ' Index of the comment sub-item filled in upd_Caption; a click in this column opens header
        ' editing from lstWindows_MouseClick.
        Return 6
    End Function
    Public Sub removeFromWindowsList(ByVal formInfo As formInfoClass)
        Dim itm As ListViewItem
        ' Looks the row up by reference; if the window has no row, nothing is removed.
        itm = itemOfWindowsList(formInfo)
        If Not itm Is Nothing Then
            itm.Remove()
        End If
    End Sub
    ''' <summary>
    ''' Returns the first non-empty value of the collection header's species code, then its species
    ''' name, then the ring chain header's "Species" entry, or "" when none is found.
    ''' </summary>
    Private Function alt_SpeciesCode(ByVal dCollection As dendroCollection, ByVal myRingChain As ringChain) As String
        alt_SpeciesCode = ""
        If Not dCollection Is Nothing Then
            If Not dCollection.decHeader Is Nothing Then
                alt_SpeciesCode = dCollection.decHeader.speciesCode
                If alt_SpeciesCode = "" Then alt_SpeciesCode = dCollection.decHeader.speciesName
            End If
        End If
        If alt_SpeciesCode = "" And Not myRingChain Is Nothing Then
            If Not myRingChain.decHeader Is Nothing Then
                alt_SpeciesCode = myRingChain.decHeader("Species")
            End If
        End If
    End Function
    Public Sub upd_Caption(ByVal formInfo As formInfoClass)
        On Error GoTo Err_

        Dim itm As ListViewItem
        Dim help() As Boolean
        itm = itemOfWindowsList(formInfo)
        If Not itm Is Nothing Then
            If Not itm.Tag Is formInfo Then
            ElseIf Not formInfo Is Nothing Then
                Dim dCollection As dendroCollection
                Dim myRingChain As ringChain
                Dim altSpec As String
                dCollection = formInfo.myCollection(True)
                myRingChain = Nothing
                ' Only a sample window supplies a ring chain, so collections take their species
                ' only from the collection header.
                If formInfo.isFrmSample Then
                    If Not formInfo.frm Is Nothing Then
                        myRingChain = CType(formInfo.frm, frmSample).myRingchain
                    End If
                End If
                altSpec = alt_SpeciesCode(dCollection, myRingChain)
                With formInfo
                    ' Unsaved windows get a " * " prefix and saved ones three spaces, so the names
                    ' still line up.
                    itm.SubItems.Item(0).Text = CStr(IIf(.unSaved, " * ", "   ")) & .aliasName
                    itm.SubItems.Item(1).Text = CStr(.StartYear)
                    itm.SubItems.Item(2).Text = CStr(.EndYear)
                    itm.SubItems.Item(3).Text = .length
                    itm.SubItems.Item(4).Text = .fileName
                    itm.SubItems.Item(5).Text = .path
                    itm.SubItems.Item(6).Text = .comment
                    itm.SubItems.Item(7).Text = altSpec
                    If .isFrmCollection Then
                        If .isTargetCollection Then
                            ' A target collection shows "TARGET" in the length column in place of
                            ' its length.
                            itm.SubItems.Item(3).Text = "TARGET"
                        End If
                    End If
                End With
                ' One flag per column 0 to 7 for scaleListView, False only for the path and
                ' comment columns.
                ReDim help(7)
                help(0) = True ' kind
                help(1) = True ' FirstYear
                help(2) = True ' EndYear
                help(3) = True
                help(4) = True
                help(5) = False
                help(6) = False
                help(7) = True
                scaleListView(lstWindows, lblAutoSize, help)
            End If
        End If
        ' Passing Nothing makes the recolouring use mdiDendro.winOnTop.
        showActiveFormByColor(Nothing)
        Exit Sub
Err_:
        ' Any runtime error in the update is shown in a message box, not passed to the caller.
        MsgBox("frmWindows:updCaption: " & Err.Description)
    End Sub
    ''' <summary>
    ''' Linear search by reference identity; returns Nothing when no row's Tag is that object.
    ''' </summary>
    Private Function itemOfWindowsList(ByVal formInfo As Object) As ListViewItem
        Dim itm As ListViewItem = Nothing
        Dim RVal As ListViewItem = Nothing
        Dim i As Integer
        Dim n As Integer
        n = lstWindows.Items.Count()
        For i = 0 To n - 1
            itm = lstWindows.Items.Item(i)
            If itm.Tag Is formInfo Then
                RVal = itm
                Exit For
            End If
        Next i
        itemOfWindowsList = RVal
    End Function

    Private Sub frmWindows_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        lstWindows.Width = Me.DisplayRectangle.Width - lstWindows.Left - 10
        lstWindows.Height = Me.DisplayRectangle.Height - lstWindows.Top - 10
    End Sub
    Private Sub lstWindows_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstWindows.MouseClick
        ' Uses the focused row, not the row under the cursor, to choose the entry the menu or
        ' activation acts on.
        Dim selItem As ListViewItem = lstWindows.FocusedItem
        Dim myFormInfo As formInfoClass = Nothing
        Dim popupped As Boolean
        Dim popupPos As Point
        If Not selItem Is Nothing Then
            If Not selItem.Tag Is Nothing Then
                If TypeOf selItem.Tag Is formInfoClass Then
                    myFormInfo = CType(selItem.Tag, formInfoClass)
                End If
            End If
        End If
        popupped = False
        If Not myFormInfo Is Nothing Then
            ' A right-click shows a menu; any other button brings the window forward.
            If e.Button = MouseButtons.Right Then
                popupped = True
                If lstWindows.SelectedItems.Count() = 0 Then Exit Sub
                ' Menu position is the form's location plus the click point, shifted by 25,30
                ' pixels.
                popupPos = (Me.Location + CType(e.Location, Size)) + CType(New Point(25, 30), Size)
                popFor_selectedFormInfo = myFormInfo
                If myFormInfo.isFrmSample Then
                    Dim parentCollection As dendroCollection
                    parentCollection = CType(myFormInfo.frm, frmSample).myRingchain.parentCollection
                    ' The update entry is shown only when the sample's ring chain has a parent
                    ' collection, the case the update handler needs.
                    popFor_SamplesParentUpdate.Visible = Not parentCollection Is Nothing
                    popFor_Sample.Show(popupPos)
                Else
                    popFor_Collection.Show(popupPos)
                End If

            ElseIf Not myFormInfo.frm Is Nothing Then
                If myFormInfo.frm.IsDisposed Then
                    ' A window that was disposed without being unregistered loses its registration
                    ' here and is not activated.
                    mdiDendro.unregisterWindow(myFormInfo)
                Else
                    myFormInfo.frm.Activate()
                End If
            End If
        End If
        ' After a non-right click, the hit test finds the column clicked; a click in the comment
        ' column opens header editing for that window type.
        If Not popupped And Not myFormInfo Is Nothing Then
            Dim info As ListViewHitTestInfo = lstWindows.HitTest(e.X, e.Y)
            Dim n As Integer = info.Item.SubItems.IndexOf(info.SubItem)
            If n = NumberOfCommentColumn() Then
                If myFormInfo.isFrmCollection Then
                    CType(myFormInfo.frm, frmCollection).txtDecHeader_MouseDown()
                ElseIf myFormInfo.isFrmSample Then
                    CType(myFormInfo.frm, frmSample).txtDecHeader_edit()
                End If
            End If
        End If
    End Sub
    Private Sub createFrmWindowsPopups()
        popFor_Collection = New ContextMenuStrip()

        popFor_Collection.AutoSize = True
        popFor_Collection.ShowImageMargin = False
        popFor_Collection.ShowCheckMargin = False
        makePopupItem(popFor_Collection, popFor_setWindowCurrent_Say)
        makePopupItem(popFor_Collection, popFor_setAsTarget_Say)
        makePopupItem(popFor_Collection, popFor_createMeanSampleFocus_Say)
        makePopupItem(popFor_Collection, popFor_updateMeanSample_Say)
        makePopupItem(popFor_Collection, popFor_TargetAndReference_Say)
        makePopupItem(popFor_Collection, popFor_RenameCollection_Say)
        makePopupItem(popFor_Collection, popFor_closeWindow_Say)
        makePopupItem(popFor_Collection, popFor_Cancel_Say)

        popFor_Sample = New ContextMenuStrip()

        popFor_Sample.AutoSize = True
        popFor_Sample.ShowImageMargin = False
        popFor_Sample.ShowCheckMargin = False
        makePopupItem(popFor_Sample, popFor_setWindowCurrent_Say)
        makePopupItem(popFor_Sample, popFor_setAsReference_Say)
        ' Only this item's reference is kept, because it is the only one whose visibility changes.
        popFor_SamplesParentUpdate = makePopupItem(popFor_Sample, popFor_updateMeanSample_Say)
        makePopupItem(popFor_Sample, popFor_closeWindow_Say)
        makePopupItem(popFor_Sample, popFor_Cancel_Say)
    End Sub
    Private Function makePopupItem(ByVal menu As ContextMenuStrip, ByVal cmdTxt As String) As ToolStripMenuItem
        Dim R As ToolStripMenuItem
        ' Items.Add with a string creates a ToolStripMenuItem, so the result converts to that
        ' type.
        R = menu.Items.Add(cmdTxt)
        R.DisplayStyle = ToolStripItemDisplayStyle.Text
        ' Every item of both menus goes to one handler, which dispatches on the item's text.
        AddHandler R.Click, AddressOf selected_popUpItem
        Return R
    End Function
    Private Sub selected_popUpItem(ByVal sender As Object, ByVal e As EventArgs)
        Dim frmColl As frmCollection = Nothing
        ' Saves the window that was on top before any branch below activates another one, so the
        ' combined target-and-reference action can return to it.
        Dim select1 As formInfoClass = mdiDendro.winOnTop
        If Not popFor_selectedFormInfo Is Nothing Then
            If popFor_selectedFormInfo.isFrmCollection Then
                frmColl = CType(popFor_selectedFormInfo.frm, frmCollection)
            End If
        End If
        ' Late-bound read of the clicked item's caption, matched against the same strings that
        ' built the menus.
        Select Case sender.text
            Case popFor_setWindowCurrent_Say
                popFor_selectedFormInfo.frm.Activate()
            Case popFor_setAsReference_Say
                Call setSelected(popFor_selectedFormInfo)
            Case popFor_setAsTarget_Say
                If Not frmColl Is Nothing Then
                    Call frmColl.cmdSetTarget_Click()
                End If
            Case popFor_createMeanSampleFocus_Say
                If Not frmColl Is Nothing Then
                    Call frmColl.doNormalizeUpdate(True)
                End If
            Case popFor_updateMeanSample_Say
                If Not popFor_selectedFormInfo Is Nothing Then
                    If popFor_selectedFormInfo.isFrmSample Then
                        Dim dCollection As dendroCollection
                        ' For a sample, the collection to update is its ring chain's parent; with
                        ' no parent it is reported as not a mean value sample and the handler
                        ' leaves before the row is deselected.
                        dCollection = CType(popFor_selectedFormInfo.frm, frmSample).myRingchain.parentCollection
                        If Not dCollection Is Nothing Then
                            frmColl = CType(popFor_selectedFormInfo.frm, frmSample).myRingchain.parentCollection.frm
                        End If
                        If frmColl Is Nothing Then
                            MsgBox("Not a mean value sample!")
                            Exit Sub
                        End If
                    End If
                End If
                If Not frmColl Is Nothing Then
                    Call frmColl.doNormalizeUpdate(False)
                End If
                ' After updating, a sample on top is refreshed so it shows the new mean values.
                If Not isMdiDendro.winOnTop Is Nothing Then
                    If isMdiDendro.winOnTop.isFrmSample Then
                        CType(isMdiDendro.winOnTop.frm, frmSample).cmdRefresh_Click(Nothing, Nothing)
                    End If
                End If
            Case popFor_RenameCollection_Say
                If Not frmColl Is Nothing Then
                    Dim namn As String
                    Dim oldFullFileName As String
                    oldFullFileName = frmColl.myCollection.fullFileName
                    ' Asks for a new name in a box placed 400 pixels left of this window (never
                    ' beyond the screen's left edge) and 75 below its top, then stores it as both
                    ' the name and the name with ".fil".
                    namn = getAlternativeName(frmColl.myCollection.shortenedFileName, Math.Max(0, Me.Left - 400), Me.Top + 75)
                    frmColl.myCollection.setFilename(namn & ".fil", namn)
                    frmColl.upd_Caption()
                End If
            Case popFor_TargetAndReference_Say
                If Not frmColl Is Nothing Then
                    ' Order matters: mark the collection as target, rebuild its mean sample, make
                    ' that mean sample's window the reference, and then return to the earlier top
                    ' window.
                    Call frmColl.cmdSetTarget_Click()
                    Call frmColl.doNormalizeUpdate(False)
                    Dim chain As ringChain
                    chain = frmColl.myCollection.myRingchain
                    If Not chain Is Nothing Then
                        Call setSelected(frmColl.myCollection.myRingchain.frm.formInfo)
                    End If
                    If Not select1 Is Nothing Then
                        select1.frm.Activate()
                        ' The saved top window gets a correlation run (cmdDoKorr3_Click) only if
                        ' it is a sample that has not itself become the current reference.
                        If select1.isFrmSample And Not select1.isCurrentReference Then
                            CType(select1.frm, frmSample).cmdDoKorr3_Click()
                        End If
                    End If
                End If
            Case popFor_closeWindow_Say
                Dim hold As Boolean
                ' Closing is allowed by setting allowKillAllWindows for the call only, and the old
                ' value is restored afterwards.
                hold = mdiDendro.allowKillAllWindows
                mdiDendro.allowKillAllWindows = True
                If popFor_selectedFormInfo.IAmLoaded Then
                    popFor_selectedFormInfo.frm.Close()
                ElseIf popFor_selectedFormInfo.frm.IsDisposed Then
                    Call removeFromWindowsList(popFor_selectedFormInfo)
                End If
                mdiDendro.allowKillAllWindows = hold
                mdiDendro.bringWindowsIntoOrderOnScreen()
            Case popFor_Cancel_Say
        End Select
        ' Deselects the row so the highlight does not hide the background colour that marks the
        ' window's role.
        If Not lstWindows.FocusedItem Is Nothing Then
            lstWindows.FocusedItem.Selected = False
        End If
    End Sub
    Private Sub setSelected(ByVal formInfo As formInfoClass)
        ' formInfo.frm must be a frmSample; the reference is set through that sample's own
        ' command, after which the main window repaints the current sample.
        Dim x As frmSample = formInfo.frm
        x.cmdSetRef_Click(False)
        mdiDendro.paintCurrentFrmSample()
        If Not lstWindows.FocusedItem Is Nothing Then
            lstWindows.FocusedItem.Selected = False
        End If
    End Sub
    ''' <summary>
    ''' Colour precedence per row: reference (dark yellow if it is also the top window, light yellow
    ''' otherwise), then secondary reference (violet), then the top window (cyan), then collections
    ''' (light cyan), and white for the rest.
    ''' </summary>
    Public Sub showActiveFormByColor(ByVal winOnTop As formInfoClass)
        Dim i As Integer
        Dim n As Integer
        Dim itm As ListViewItem
        Dim myFormInfo As formInfoClass

        n = lstWindows.Items.Count
        ' When no window is given, the main window's current top window is used.
        If winOnTop Is Nothing Then winOnTop = mdiDendro.winOnTop
        For i = 0 To n - 1
            itm = lstWindows.Items.Item(i)
            If Not itm.Tag Is Nothing Then
                If TypeOf itm.Tag Is formInfoClass Then
                    myFormInfo = CType(itm.Tag, formInfoClass)
                    If myFormInfo.isCurrentReference Then
                        If myFormInfo Is winOnTop Then
                            itm.BackColor = backColorOfReferenceInSelection
                        Else
                            itm.BackColor = backColorOfReference
                        End If
                    ElseIf myFormInfo.isCurrentReferenceSecondary Then
                        itm.BackColor = backColorOfSecondaryReference
                    ElseIf (myFormInfo Is winOnTop) Or (winOnTop Is Nothing And itm.BackColor = backColorOfActive) Then
                        itm.BackColor = backColorOfActive
                    ElseIf myFormInfo.isFrmCollection Then
                        itm.BackColor = backColorOfCollection
                    Else
                        itm.BackColor = Color.White
                    End If
                End If
            End If
        Next i

    End Sub
    Public Function sortedByIDAscending() As Boolean
        ' True while no header has been clicked (-1) or column 0 is the sort key, and the order is
        ' ascending.
        sortedByIDAscending = (sortColumn = -1 Or sortColumn = 0) And lstWindows.Sorting = SortOrder.Ascending
    End Function
    Private Sub lstWindows_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstWindows.ColumnClick
        Call lstWindows_SortByColumn(e.Column)
        If Not lstWindows.FocusedItem Is Nothing Then
            lstWindows.FocusedItem.EnsureVisible()
        End If
    End Sub
    ''' <summary>
    ''' A new column always starts ascending; the same column again reverses the order, unless
    ''' setAscending forces ascending; e.g. two clicks on column 2 give ascending, then descending.
    ''' </summary>
    Public Sub lstWindows_SortByColumn(ByVal column As Integer, Optional ByVal setAscending As Boolean = False)
        If column <> sortColumn Then
            sortColumn = column
            lstWindows.Sorting = System.Windows.Forms.SortOrder.Ascending
        Else
            If setAscending Then
                lstWindows.Sorting = System.Windows.Forms.SortOrder.Ascending
            Else
                If lstWindows.Sorting = SortOrder.Ascending Then
                    lstWindows.Sorting = System.Windows.Forms.SortOrder.Descending
                Else
                    lstWindows.Sorting = System.Windows.Forms.SortOrder.Ascending
                End If
            End If
        End If
        lstWindows.Sort()
        lstWindows.ListViewItemSorter = New ListViewItemComparer(column, lstWindows.Sorting)
        ' Recorded so sortByMemberId can skip work when the list is already ascending on column 0.
        sortedByMemberID = column = 0 And lstWindows.Sorting = SortOrder.Ascending
    End Sub
    Public Sub sortByMemberId()
        If Not sortedByMemberID Then
            ' Forces ascending order on column 0 even when column 0 was the last sort key.
            Call lstWindows_SortByColumn(0, True)
        End If
    End Sub

    ''' <summary>
    ''' Sorts by window kind first: collections always come before samples whatever the column and
    ''' direction, and rows with no formInfoClass tag sit between the two groups; only rows of the
    ''' same kind are compared by cell text.
    ''' </summary>
    Public Class ListViewItemComparer
        Implements IComparer
        Private col As Integer
        Private order As SortOrder
        ''' <summary>
        ''' With no arguments the comparer sorts column 0 ascending.
        ''' </summary>
        Public Sub New()
            col = 0
            order = SortOrder.Ascending
        End Sub

        Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
            col = column
            Me.order = order
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim iResult As Integer = -1
            Dim s1 As String
            Dim s2 As String
            Dim firstWord1 As String
            Dim firstWord2 As String
            Dim np As Integer
            Dim i As Integer
            Dim v As ListViewItem
            Dim u As ListViewItem
            Dim formInfo1 As formInfoClass
            Dim formInfo2 As formInfoClass
            Dim kollektion1 As Boolean
            Dim kollektion2 As Boolean
            Dim sample1 As Boolean
            Dim sample2 As Boolean
            v = CType(x, ListViewItem)
            u = CType(y, ListViewItem)
            formInfo1 = Nothing
            formInfo2 = Nothing
            If Not v.Tag Is Nothing Then
                ' A tag whose text is empty counts as having no window entry.
                If v.Tag.ToString() <> "" Then
                    formInfo1 = CType(v.Tag, formInfoClass)
                End If
            End If
            If Not u.Tag Is Nothing Then
                If u.Tag.ToString <> "" Then
                    formInfo2 = CType(u.Tag, formInfoClass)
                End If
            End If
            kollektion1 = False
            kollektion1 = Not formInfo1 Is Nothing
            If kollektion1 = True Then kollektion1 = formInfo1.isFrmCollection
            kollektion2 = Not formInfo2 Is Nothing
            If kollektion2 = True Then kollektion2 = formInfo2.isFrmCollection
            sample1 = Not formInfo1 Is Nothing
            If sample1 = True Then sample1 = formInfo1.isFrmSample
            sample2 = Not formInfo2 Is Nothing
            If sample2 = True Then sample2 = formInfo2.isFrmSample
            ' Only one side has an entry: a collection sorts before the untagged row and a sample
            ' after it; otherwise the two are equal.
            If formInfo2 Is Nothing Then
                If kollektion1 Then
                    Compare = -1
                ElseIf sample1 Then
                    Compare = 1
                Else
                    Compare = 0
                End If
            ElseIf formInfo1 Is Nothing Then
                If sample2 Then
                    Compare = -1
                ElseIf kollektion2 Then
                    Compare = 1
                Else
                    Compare = 0
                End If
            Else
                If kollektion1 And sample2 Then
                    Compare = -1
                ElseIf sample1 And kollektion2 Then
                    Compare = 1
                Else
                    ' Same kind on both sides: compare the chosen column's cell, starting from the
                    ' first word of each cell found with getword.
                    s1 = CType(x, ListViewItem).SubItems(col).Text
                    s2 = CType(y, ListViewItem).SubItems(col).Text
                    i = 1
                    firstWord1 = getword(s1, i)
                    np = 0
                    Dim np2 As Integer = 0
                    i = 1
                    firstWord2 = getword(s2, i)
                    ' Column indexes 8 and 9 compare their first words as Double values when both
                    ' are numbers.
                    If col + 1 = 9 Or col + 1 = 10 Then
                        If aNumber(firstWord1) And aNumber(firstWord2) Then
                            If CDbl(firstWord1) < CDbl(firstWord2) Then
                                iResult = -1
                            ElseIf CDbl(firstWord1) > CDbl(firstWord2) Then
                                iResult = 1
                            Else
                                iResult = 0
                            End If
                        End If
                    ElseIf col > 0 And _
                            isInteger(firstWord1, np) And _
                            isInteger(firstWord2, np2) Then
                        If CInt(firstWord1) < CInt(firstWord2) Then
                            iResult = -1
                        ElseIf CInt(firstWord1) = CInt(firstWord2) Then
                            iResult = 0
                        Else
                            iResult = 1
                        End If
                    Else
                        ' Everything else, and column 0 always, compares the full cell text
                        ' ignoring case, with the invariant culture.
                        iResult = String.Compare(s1, s2, True, System.Globalization.CultureInfo.InvariantCulture)
                    End If
                    ' Descending reverses only this compare within a group; the collection/sample
                    ' grouping above keeps its order.
                    If order = SortOrder.Descending Then _
                       iResult *= -1
                    Compare = iResult
                End If
            End If
        End Function
    End Class

End Class
