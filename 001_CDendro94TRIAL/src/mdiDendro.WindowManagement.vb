' Keeps the main MDI form's registry of open sample and collection child windows, lays those
' windows out, and passes work on to all of them. The cWindows array holds formInfoClass entries
' in its first registeredWindows slots, in stacking order with the top window last.
' registerAndPlaceWindow appends an entry, unregisterWindow and tryReclaimCWindowsIntegrity pack
' entries out, and shiftWindowToTop moves an entry to the end. Loops walk the registry through the
' getCWindows/nextCWindow cursor pair. Cascading layout applies only while no child is maximized,
' and cascadeWindowsIfNecessary restores the cascade once a maximized state has ended.
#Region "Imports"

Imports System.Runtime.InteropServices

#End Region

Partial Friend Class mdiDendro
    Inherits System.Windows.Forms.Form

#Region "Menu Signatures"

#Region "Main Menu Members"

#Region "mnuNet"
#End Region

#Region "mnuTestDev"
#End Region

#Region "mnuHelp"
#End Region

#End Region 'Main Menu Members

#Region "sub-menu of collection: Add"


#End Region 'sub-menu of collection: Add

#End Region 'Menu Signatures

#Region "Main Menu Height"

    ''' <summary>
    ''' Computed once and cached in the Static locals, so the form must already have its final
    ''' border style and menu at the first call. As a side effect it also sets the mainBorderWidth
    ''' and mainTitleBarHeight fields. Example: Width 816 and ClientSize.Width 800 give a border of
    ''' 8; Height 600 and ClientSize.Height 562 then give a title bar of 600-562-8 = 30, and the
    ''' result is 30 plus the menu's height.
    ''' </summary>
    Public Function mainMenuHeight() As Integer
        Static doneMainMenuHeight As Boolean = False
        ' Only a placeholder value, because the first call always overwrites it.
        Static mMainMenuHeight As Integer = 5 * 11
        If Not doneMainMenuHeight Then
            mainBorderWidth = (Width - ClientSize.Width) / 2
            mainTitleBarHeight = Height - ClientSize.Height - mainBorderWidth
            mMainMenuHeight = mainTitleBarHeight + MainMenu1.Height
            doneMainMenuHeight = True
        End If
        Return mMainMenuHeight
    End Function

#End Region

#Region "Cascading Windows"

    Public Property windowsCascading() As Boolean
        Get
            ' Reads as False while any registered child is maximized, even when the flag is set,
            ' so callers skip cascade layout over a maximized window.
            Return _windowsCascading And Not someCWindowMaximizedNow()
        End Get
        Set(ByVal Value As Boolean)
            _windowsCascading = Value
        End Set
    End Property

    Public Property NoWindowsCascading() As Boolean
        Get
            ' The exact complement of windowsCascading (De Morgan). Like windowsCascading, it also
            ' purges disposed windows through someCWindowMaximizedNow.
            Return Not _windowsCascading Or someCWindowMaximizedNow()
        End Get
        Set(ByVal Value As Boolean)
            _windowsCascading = Not Value
        End Set
    End Property

    Private Function heightStepToUseAtFormCascade() As Integer
        ' The vertical step between cascaded window tops is one caption height plus 1 pixel in
        ' "near" mode, or plus 5 pixels otherwise.
        Return IIf(frmPlotWinSet.p_setWindowsNear, SystemInformation.CaptionHeight + 1, SystemInformation.CaptionHeight + 5)
    End Function

#End Region

#Region "Latency"

    Public Sub setLatency()
        latencyTimer.Enabled = True
        ' Starting at 3 makes latencyTime report True for exactly two timer ticks: 3→2, then 2→1,
        ' at which point the timer is stopped and the count is zeroed.
        latencyCount = 3
    End Sub

    Public Function latencyTime() As Boolean
        Return latencyCount > 0
    End Function

    Private Sub latencyTimer_Tick(sender As Object, e As EventArgs) Handles latencyTimer.Tick
        Static isBusy As Boolean = False

        ' Guards against the Tick handler being re-entered while a previous tick is still running.
        If isBusy = True Then Exit Sub

        isBusy = True
        If latencyCount > 1 Then
            latencyCount -= 1
            ' Stops the timer as soon as the count reaches 1, and forces the count to 0 so
            ' latencyTime turns False.
            If latencyCount = 1 Then
                latencyTimer.Enabled = False
                latencyCount = 0
            End If
        End If
        isBusy = False
    End Sub

#End Region

#Region "Window management"

    Private Function formInfo(w As Form) As formInfoClass
        If TypeOf w Is frmSample Then
            ' Returns the registry entry for sample and collection windows only; any other form
            ' type gives Nothing.
            Return CType(w, frmSample).formInfo
        ElseIf TypeOf w Is frmCollection Then
            Return CType(w, frmCollection).formInfo
        Else
            Return Nothing
        End If
    End Function

    Private Function getAFreeWindowIx() As Integer
        On Error GoTo err_Renamed

        ' Grows the array once every slot up to registeredWindows is used. ReDim takes an upper
        ' bound, so a length of 4 becomes bounds 0..6, which is 7 slots. Entries are packed, so
        ' the next free index is always registeredWindows.
        If cWindows.Length <= registeredWindows Then ReDim Preserve cWindows(cWindows.Length + 2)

        Return registeredWindows
err_Renamed:
        'nowhere found
    End Function

    Public Sub registerAndPlaceWindow(ByRef w As formInfoClass)
        Dim pos As Integer
        Dim nrOfVisibleFormsD As Integer = 0
        Dim cascade As Boolean

        ' Keeps cascadeWindowsIfNecessary from re-laying out windows while this new one is being
        ' positioned.
        _doingWindowsOperation = True
        pos = getAFreeWindowIx()
        cascade = windowsCascading

        If pos >= 0 Then ' a free cWindow place was found
            cWindows(pos) = w
            registeredWindows += 1

            ' place the form
            If NoWindowsCascading Then
                w.frm.Top = 0
                ' Without cascading, the window starts at the top and fills the main form down to
                ' its margin, or takes its wanted height if that is larger.
                w.frm.Height = Math.Max(w.heightWanted + w.menuHeight, Height - mainMenuHeight() - w.frm.Top - niceMdiDendroHeightMargin)
            Else
                ' The count includes the window just stored. Example: with three normal windows
                ' and a step of 28, the new window's top is (3-1)*28 = 56.
                For i As Integer = 0 To registeredWindows - 1
                    If cWindows(i).frm.WindowState = FormWindowState.Normal Then nrOfVisibleFormsD += 1
                Next i
                w.frm.Top = (nrOfVisibleFormsD - 1) * heightStepToUseAtFormCascade()
                w.frm.Height = Math.Max(w.heightWanted + w.menuHeight, Height - mainMenuHeight() - w.frm.Top - niceMdiDendroHeightMargin)
            End If

            'the new window is the top window:
            winOnTop = w
        End If

        ' The window list is updated even when no slot was assigned.
        frmWindows.addToWindowsList(w)
        _doingWindowsOperation = False
    End Sub

    Public Sub unregisterWindow(ByVal formInfo As formInfoClass)
        frmWindows.removeFromWindowsList(formInfo)

        ' check if window be found:
        Dim last As Integer = registeredWindows - 1
        Dim pos As Integer = 0
        For i As Integer = 0 To last
            ' Compared by reference. The entries after the match shift down by one and the old
            ' last slot is left stale, outside the counted range.
            If cWindows(i) Is formInfo Then
                pos = i
                ' found: pack the cwindows list:
                For j As Integer = i To last - 1
                    cWindows(j) = cWindows(j + 1)
                Next
                ' last one to forget:
                registeredWindows -= 1

                If registeredWindows = 0 Then
                    winOnTop = Nothing
                Else
                    ' The entry at the end of the packed array is the top of the stacking order,
                    ' so the window below the removed one becomes winOnTop.
                    winOnTop = cWindows(registeredWindows - 1)
                End If

                enableMenues()
                Exit For
            End If
        Next
    End Sub

    'for inspection:
    Public Sub getCWindows(ByRef theNextCWin As Integer)
        ' Resets the cursor that nextCWindow advances. The usual loop is getCWindows(i) then Do
        ' While nextCWindow(w, i).
        theNextCWin = 0
    End Sub

    Public Function nextCWindow(ByRef w As formInfoClass, ByRef theNextCWin As Integer) As Boolean
        Dim last As Integer = registeredWindows - 1

        ' Acts as an If: returns the entry at the cursor, moves the cursor on by one, and yields
        ' False once the cursor passes the last registered slot, in bottom-to-top order.
        While theNextCWin <= last
            w = cWindows(theNextCWin)
            theNextCWin += 1
            Return True
        End While
        Return False
    End Function

    Private Sub shiftWindowToTop(ByVal formInfo As formInfoClass)
        Static doing As Boolean = False
        Dim createdAWindow, adjust As Boolean
        Dim last, pos As Integer

        On Error GoTo err_Renamed

        createdAWindow = False

        ' Read before the re-entrancy guard, so it reflects the maximized state at the moment of
        ' the call.
        adjust = windowsCascading

        ' The Static flag blocks nested calls, for example from activation events raised while
        ' windows are being shown or rearranged.
        If doing Then Exit Sub
        doing = True

        If someWindowMayBeInvisible Then
            ' Hidden windows are shown only if no child is maximized. The flag then sends layout
            ' to bringWindowsIntoOrderOnScreen instead of the direct adjustment below.
            If Not someCWindowMaximizedNow() Then makeAllWindowsVisible() : createdAWindow = True
        End If

        last = registeredWindows - 1

        'check if window be found:
        pos = 0
        For i As Integer = 0 To last
            If cWindows(i) Is formInfo Then
                pos = i
                'found: pack the cwindows list:
                For j As Integer = i To last - 1
                    cWindows(j) = cWindows(j + 1)
                Next j
                'put at the end:
                cWindows(last) = formInfo

                winOnTop = formInfo

                'if cascading...
                If adjust And Not createdAWindow Then
                    adjustWindowTops_and_Heights(False)
                End If
                Exit For
            End If
        Next i
        If createdAWindow Then
            bringWindowsIntoOrderOnScreen()
        End If
        enableMenues()
' Errors also arrive here, so the re-entrancy flag is always cleared.
err_Renamed:
        doing = False
    End Sub

    Public Sub bringWindowsIntoOrderOnScreen()
        Dim last As Integer
        'called on timer 50 milliseconds after a move or size change of some window
        'windows were got into mess

        If windowsCascading Then

            ' Starts the latency window so latencyTime reports True while these layout changes
            ' take effect.
            setLatency()

            last = registeredWindows - 1
            adjustWindowTops_and_Heights(False)
            For i As Integer = 0 To last
                ' Brought to front in array order, so the last entry, winOnTop, ends up in front.
                cWindows(i).frm.BringToFront()
            Next
        End If
    End Sub

    Private Sub adjustWindowTops_and_Heights(ByVal adjustAlsoLeftAndWidth As Boolean)
        'vergl. makeAllWindowsVisible
        Dim lastVisible, clientHeight, newHeight, nrOfVisibleFormsD As Integer
        Dim last, i As Integer
        Dim w As formInfoClass

        'some window maximized?
        If someCWindowMaximizedNow() Then Exit Sub

        last = registeredWindows - 1
        nrOfVisibleFormsD = 0
        lastVisible = 0

        For i = 0 To last
            w = cWindows(i)
            'determine visible from maximized states here to prevent problem win first maximized:
            If WindowState = FormWindowState.Normal Then
                clientHeight = Height - mainMenuHeight() - niceMdiDendroHeightMargin
            ElseIf WindowState = FormWindowState.Maximized Then  'is the main form maximized?
                clientHeight = Height - mainMenuHeight() - niceMdiDendroHeightMargin
            End If

            If cWindows(i).frm.WindowState = FormWindowState.Normal Then
                nrOfVisibleFormsD += 1

                ' Each normal-state window steps down one more increment; minimized and maximized
                ' windows are skipped and do not use a step.
                w.frm.Top = (nrOfVisibleFormsD - 1) * heightStepToUseAtFormCascade()

                newHeight = Math.Max(w.heightWanted + w.menuHeight, clientHeight - w.frm.Top)
                ' The first pass only finds the lowest bottom edge. Example: with a step of 28 and
                ' clientHeight 500, the tops are 0, 28 and 56. If the second window wants 600, its
                ' bottom is 628, so lastVisible becomes 628.
                lastVisible = Math.Max(lastVisible, w.frm.Top + newHeight) 'to after change


                'no cascading: adjust width and horizontal shift:
                If adjustAlsoLeftAndWidth Then
                    w.frm.Left = 0
                    w.frm.Width = Me.Width - niceMdiDendroWidthMargin
                End If
            End If
            w = Nothing
        Next i

        'set heights, use last visible pos:
        For i = 0 To last

            Dim w1 As formInfoClass = cWindows(i)
            If cWindows(i).frm.WindowState = FormWindowState.Normal Then
                ' Every normal window is stretched to the shared bottom edge. In the example
                ' above, the heights become 628, 600 and 572.
                w1.frm.Height = lastVisible - w1.frm.Top
            End If

            w1 = Nothing
        Next
    End Sub

    Private Sub tryReclaimCWindowsIntegrity()
        Dim last, i, j As Integer

        last = registeredWindows - 1
        ' Runs backwards so that packing out a disposed entry does not skip the entry that slides
        ' into its place.
        For i = last To 0 Step -1
            If cWindows(i) IsNot Nothing Then
                If cWindows(i).frm IsNot Nothing Then
                    If cWindows(i).frm.IsDisposed Then
                        cWindows(i) = Nothing
                        registeredWindows -= 1
                        For j = i + 1 To last
                            cWindows(j - 1) = cWindows(j)
                        Next j
                    End If
                End If
            End If
        Next i
    End Sub

    Public Function someCWindowMaximizedNow() As Boolean
        Dim last As Integer

        tryReclaimCWindowsIntegrity()

        last = registeredWindows - 1
        For i As Integer = 0 To last
            If cWindows(i) IsNot Nothing Then
                If cWindows(i).frm IsNot Nothing Then
                    If cWindows(i).frm.WindowState = FormWindowState.Maximized Then
                        ' The flag stays set after the window is restored;
                        ' cascadeWindowsIfNecessary uses it to re-cascade afterwards. When no
                        ' window is maximized, the function returns its default value, False.
                        someWindowWasRecentlyInMaximizedState = True
                        Return True
                    End If
                End If
            End If
        Next
    End Function

    Public Sub cascadeWindowsIfNecessary()
        ' Runs only outside registerAndPlaceWindow, after a maximized state has been seen, and
        ' only once no child is maximized any more.
        If Not _doingWindowsOperation And someWindowWasRecentlyInMaximizedState Then
            If windowsCascading Then
                makeAllWindowsVisible()
                someWindowWasRecentlyInMaximizedState = False
                'flush the window order, wrt position on screen: 
                'workaround for that the mdiChildren collection doesn't return the active window as first member here!
                adjustWindowTops_and_Heights(True)
            End If
        End If
    End Sub

    Public Function winOnTopMaximized() As Boolean
        ' Checks every registered window, not only winOnTop.
        Return someCWindowMaximizedNow()
    End Function

    Private Sub makeAllWindowsVisible()
        Dim w As formInfoClass = Nothing
        Dim i As Integer

        If someWindowMayBeInvisible Then
            getCWindows(i)
            Do While nextCWindow(w, i)
                If w IsNot Nothing Then
                    If w.frm IsNot Nothing Then
                        w.frm.Visible = True
                    End If
                End If
            Loop
            ' Clearing the flag makes later calls a no-op until the flag is set again.
            someWindowMayBeInvisible = False
        End If
    End Sub

    Private Function someNonEmptyDendroCollectionIsOpen() As Boolean
        Dim w As formInfoClass = Nothing
        Dim dmy As Integer

        getCWindows(dmy)
        Do While nextCWindow(w, dmy)
            If w IsNot Nothing AndAlso w.frm IsNot Nothing Then
                If w.isFrmCollection Then
                    ' Only collection windows with at least one member count.
                    If CType(w.frm, frmCollection).myCollection.memberCount() > 0 Then Return True
                End If
            End If
        Loop
        Return False
    End Function

    Friend Function getListOfFrmCollections() As System.Collections.Generic.List(Of frmCollection)
        Dim w As formInfoClass = Nothing
        ' The same Static list is cleared and refilled on each call, so a list returned earlier
        ' changes contents when the function is called again.
        Static theList As New List(Of frmCollection)
        Dim i As Integer

        theList.Clear()
        getCWindows(i)
        While nextCWindow(w, i)
            If w IsNot Nothing AndAlso w.frm IsNot Nothing Then
                If w.isFrmCollection Then
                    theList.Add(CType(w.frm, frmCollection))
                End If
            End If
        End While
        Return theList
    End Function

    Friend Sub distributeTimeLineRequestSettings(mainRequest As timeLinesRequest)
        Dim listOfFrmCollections As List(Of frmCollection) = getListOfFrmCollections()
        For Each frmCollection As frmCollection In listOfFrmCollections
            ' Skips the collection that owns mainRequest. Every other collection gets a request
            ' object if it lacks one, receives copies of the settings, and redraws its time lines.
            If Not frmCollection._timeLinesRequest Is mainRequest Then
                If frmCollection._timeLinesRequest Is Nothing Then frmCollection._timeLinesRequest = New timeLinesRequest
                frmCollection._timeLinesRequest.copySettings(mainRequest)
                frmCollection.doUpdateTimeLines()
            End If
        Next
    End Sub


#End Region

#Region "Collections: stuff"

    Public Sub findUsedDendroCollections()
        Dim f As formInfoClass = Nothing
        Dim dmy As Integer

        getCWindows(dmy)
        While nextCWindow(f, dmy)
            If f IsNot Nothing Then
                If f.frm IsNot Nothing Then
                    If f.isFrmCollection Then
                        'sets the df to be used also for further opening for collections which aren't saved
                        If f.myCollection().df IsNot Nothing Then
                            f.myCollection().df.isUsed = True
                        End If
                    ElseIf f.isFrmSample Then
                        If f.myRingchain.createdFromCollection IsNot Nothing Then
                            If f.myRingchain.createdFromCollection.df IsNot Nothing Then
                                f.myRingchain.createdFromCollection.df.isUsed = True
                            End If
                        End If
                    End If
                End If
            End If
        End While
    End Sub

    Public Sub updateCollectionColumnWidths()
        Dim f As formInfoClass = Nothing
        Dim dmy As Integer

        getCWindows(dmy)
        While nextCWindow(f, dmy)
            If f IsNot Nothing Then
                If f.frm IsNot Nothing Then
                    If f.isFrmCollection Then
                        ' Only collections that have a data source get their list view rescaled.
                        If f.myCollection().df IsNot Nothing Then
                            f.myCollection().updateListViewScale()
                        End If
                    End If
                End If
            End If
        End While
    End Sub

    Public Sub warnForInconsistentCollectionMeanValues()
        Static doWarnInconsistentCollectionMeanValues As Boolean = True
        Dim f As formInfoClass = Nothing
        Dim dmy As Integer
        Dim answer As MsgBoxResult = MsgBoxResult.Yes

        ' The Static flag lasts for the rest of the session. Answering Yes once suppresses every
        ' later warning.
        If Not doWarnInconsistentCollectionMeanValues Then Return

        getCWindows(dmy)
        While nextCWindow(f, dmy)
            If f IsNot Nothing Then
                If f.frm IsNot Nothing Then
                    If f.isFrmSample Then
                        ' The message is shown at most once per call, for the first sample built
                        ' from a collection, and the routine then returns.
                        If f.myRingchain().parentCollection IsNot Nothing Then
                            answer = MsgBox("Warning: Changing normalization method, implies that mean value samples already created from collections," & vbCrLf &
                                            "will have their normalized values based on ring width mean values and not on mean values of normalized data." & vbCrLf &
                                            "You have to recreate your collection mean value samples to get really consistent values - though for just" & vbCrLf &
                                            "crossdating this is normally not necessary." & vbCrLf & vbCrLf & "Don't show this again? (Yes)",
                                            MsgBoxStyle.YesNo,
                                            "Warning: You should possibly recreate your mean value samples!")
                            If answer = MsgBoxResult.Yes Then
                                doWarnInconsistentCollectionMeanValues = False
                            End If
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End While
    End Sub

#End Region

#Region "Sample windows: stuff"

    Public Sub refreshSamplesAndAdjustSize()
        refreshSamples(False, True)
    End Sub

    Public Sub refreshSamplesWithRecalcCorr()
        refreshSamples(True)
    End Sub

    Public Sub refreshSamples()
        refreshSamples(False)
    End Sub

    Public Sub refreshSamples(recalculateCorr As Boolean, Optional adaptSize As Boolean = False)
        Dim f As formInfoClass = Nothing
        Dim dmy As Integer
        Dim s As frmSample

        On Error GoTo err_Renamed

        getCWindows(dmy)
        ' Any error jumps to the end label, so the windows after the failing one are not
        ' refreshed. The calcDW step runs only on the recalculateCorr path, and resizing only when
        ' adaptSize is set.
        While nextCWindow(f, dmy)
            If f.isFrmSample Then
                s = CType(f.frm, frmSample)
                s.updateTimeDirectionInfo()
                If recalculateCorr Then
                    s.myRingchain.calcDW(True)
                End If
                If adaptSize Then
                    s.adaptSize()
                    s.adaptPBoxHeight()
                End If
                s.markCorrQualityDataAsObsolete()
                ' Quality data is marked obsolete before the correlations are recalculated, so the
                ' refresh rebuilds that data.
                s.calcCorrAndRefresh(False)
            End If
        End While
err_Renamed:
    End Sub

    'refresh relevant data, from which we know not correlation will have changed,
    'so quality for all lags, before, now
    Public Sub markQualityDataAsObsolete()
        Dim f As formInfoClass = Nothing
        Dim dmy As Integer
        Dim s As frmSample

        On Error GoTo err_Renamed

        getCWindows(dmy)
        While nextCWindow(f, dmy)
            If f.isFrmSample Then
                s = CType(f.frm, frmSample)
                ' Only marks the data obsolete; nothing is recalculated or redrawn here.
                s.markCorrQualityDataAsObsolete()
            End If
        End While
err_Renamed:
    End Sub

    Public Sub refreshDetrending()
        Dim f As formInfoClass = Nothing
        Dim dmy As Integer
        Dim s As frmSample

        On Error GoTo err_Renamed

        getCWindows(dmy)
        While nextCWindow(f, dmy)
            If f.isFrmSample Then
                s = CType(f.frm, frmSample)
                ' Queues a detrending update for each sample's ring chain instead of calculating
                ' it here.
                selectorDef.requestUpdate(s.myRingchain)
            End If
        End While
err_Renamed:
    End Sub

    'the following searches for a window with name sampleName and activates it;
    Public Function switchToSample(ByVal sampleName As String, ByVal coreId As String, ByRef thatFrmSample As frmSample) As Boolean
        Dim f As formInfoClass = Nothing
        Dim dmy As Integer
        Dim s As frmSample

        thatFrmSample = Nothing
        switchToSample = False

        getCWindows(dmy)
        While nextCWindow(f, dmy)
            If f.isFrmSample Then
                s = CType(f.frm, frmSample)
                ' A match needs both the full file name and the core id. The first matching window
                ' is activated and returned through thatFrmSample.
                If s.myRingchain.fullFileName = sampleName And s.myRingchain.coreId = coreId Then
                    f.frm.Activate()
                    thatFrmSample = CType(f.frm, frmSample)
                    switchToSample = True
                    Exit While
                End If
            End If
        End While
        ' Runs whether or not a match was found.
        enableMenues()
    End Function

#End Region

End Class
