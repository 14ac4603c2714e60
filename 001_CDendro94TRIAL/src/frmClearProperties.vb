' Lets the user pick property keys and blank their values in the member headers of a collection.
' clearProperties gathers the distinct keys with keysUsed and builds one checkbox per key inside a
' scroll panel that is created once and reused. It then shows the form modally and, after OK,
' clears the ticked keys through clearSomeProperties. pressedOK carries the user's choice from the
' button handlers back to clearProperties. IAmLoaded holds back doResize until the layout exists,
' and the dialog's position is remembered across showings.
Option Strict Off
Option Explicit On
Friend Class frmClearProperties 

    Dim targetPanel As Windows.Forms.Panel = Nothing
    ''' <summary>
    ''' Index 0 is never filled, so chk(k) lines up with keysUsed(k).
    ''' </summary>
    Dim chk() As Windows.Forms.CheckBox

    Dim pressedOK As Boolean = False
    Dim cancelled As Boolean = False
    Dim IAmLoaded As Boolean = False


    ''' <summary>
    ''' Starts a third of the way down the main window and centred across it, e.g. width 1000 and
    ''' form width 300 give left 350.
    ''' </summary>
    Dim lastTopPos As Integer = mdiDendro.Height / 3
    Dim lastLeftPos As Integer = (mdiDendro.Width / 2) - Me.Width / 2

    Private myScrollpanel As ScrollPanelAdmin
    Private propertiesFramePanel As Windows.Forms.Panel
    Private verticalPadding As Integer = 1
    Private labelVerticalDistance As Integer


    Private Sub setupCheckboxes(ByVal panelToUse As Windows.Forms.Panel, ByVal keysUsed() As String)
        If panelToUse.Controls.Count > 0 Then panelToUse.Controls.Clear()
        ' keysUsed(0) is the placeholder "", so {"", "A", "B"} gives nRows 2 and boxes only at 1
        ' and 2.
        Dim nRows As Integer = keysUsed.Length - 1
        ReDim chk(0 To nRows)
        Dim tempTop As Integer = 20
        Const tempLeft As Integer = 20
        Dim maxRight As Integer = 0
        For ii As Integer = 1 To nRows
            chk(ii) = New Windows.Forms.CheckBox
            chk(ii).Name = "chk" & ii.ToString
            With chk(ii)
                panelToUse.Controls.Add(chk(ii))
                .AutoSize = True
                .Text = keysUsed(ii)
                .Top = tempTop
                .Left = tempLeft
                ' Height is read after Add and AutoSize, so each box stacks 5 pixels below the
                ' real bottom of the one before.
                tempTop = tempTop + .Height + 5
                maxRight = Math.Max(maxRight, .Left + .Width)

            End With
        Next
        ' The inner panel is sized to the widest box and the last bottom, plus a 30-pixel margin,
        ' so the scroll panel knows how far to scroll.
        myScrollpanel.resizeInnerPanel(maxRight + 30, tempTop + 30)
        myScrollpanel.reset()
        panelToUse.Visible = True
    End Sub

    Sub clearProperties(ByVal myCollection As dendroCollection)
        pressedOK = False
        cancelled = False

        Dim keysUsed() As String = New String() {}
        keysUsed = Me.keysUsed(myCollection)

        Dim tempTop As Integer

        ' A length of 1 means only the placeholder came back and no real key exists.
        If keysUsed.Length <= 1 Then
            MsgBox("There are no property keys used within this collection!")
            Exit Sub
        Else
            Call setupScrollPanel(targetPanel)

            Call setupCheckboxes(targetPanel, keysUsed)

            tempTop = 200

            ' Height is capped at 300; longer lists scroll instead of growing the form.
            Me.Height = Math.Min(Mathlib.properFormHeight(Me, myScrollpanel.Top + targetPanel.Height + 20 + cmdOK.Height + 10), 300)
            ' Set before the width change below so the resulting Resize runs doResize.
            IAmLoaded = True

            Me.Width = lblInstruction1.Left + lblInstruction1.Width + 30
            ' Blocks until OK, Cancel or close; only cmdOK sets pressedOK.
            Me.ShowDialog()


            If pressedOK Then
                clearSomeProperties(myCollection, chk)
            End If

            ' Boxes are removed and disposed so the next call rebuilds them for that collection.
            targetPanel.Controls.Clear()
            For ii As Integer = 1 To chk.Length - 1
                chk(ii).Dispose()
            Next
        End If

    End Sub


    ''' <summary>
    ''' The keys that hold a value in the header of a checked member (of any member when
    ''' onlyChecked is False), each once, from index 1 on; index 0 is unused.
    ''' </summary>
    Public Shared Function keysUsed(ByVal c As dendroCollection, Optional ByVal onlyChecked As Boolean = True) As String()
        Dim keys As New List(Of String)
        Dim key As String
        keys.Add("")
        For i As Integer = 1 To c.actualMembers
            With c.members(i)
                ' With onlyChecked False, every member that has a header counts; otherwise
                ' disabled or disconnected members are skipped.
                If .decHeader IsNot Nothing And (Not onlyChecked Or (Not .disabled And Not .disConnected)) Then
                    For k As Integer = 1 To .decHeader.propertyKeys()
                        key = .decHeader.propertyKey(k)
                        ' Empty values are skipped and duplicates are found case-insensitively, so
                        ' the first spelling seen is the one listed.
                        If .decHeader.propertyValue(key, False) <> "" And Not keys.Exists(Function(s) UCase(s) = UCase(key)) Then keys.Add(key)
                    Next k
                End If
            End With
        Next i
        Return keys.ToArray()
    End Function

    ''' <summary>
    ''' Clears the values of the ticked keys in the headers of the checked members.
    ''' </summary>
    Private Sub clearSomeProperties(ByVal c As dendroCollection, ByVal chk() As Windows.Forms.CheckBox)
        Dim changed As Boolean
        For i As Integer = 1 To c.actualMembers
            With c.members(i)
                ' Uses the same member filter as the default keysUsed, so the keys offered come
                ' from the same members that get cleared.
                If .decHeader IsNot Nothing And Not .disabled And Not .disConnected Then
                    For k As Integer = 1 To chk.Length - 1
                        ' The box text is the key itself; knownKey keeps a key from being set on
                        ' headers that lack it.
                        If chk(k).Checked AndAlso .decHeader.knownKey(chk(k).Text) Then
                            .decHeader.propertyValue(chk(k).Text) = ""
                            changed = True
                        End If
                    Next k
                End If
            End With
        Next i
        ' changed is set for every match, even if the value was already empty; the owning form is
        ' then marked unsaved and the menus and list view are refreshed.
        If changed And c.frm IsNot Nothing Then
            c.frm.formInfo.unSaved = True
            mdiDendro.enableMenues()
            c.updateListView()
        End If
    End Sub

    Private Sub frmClearProperties2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        IAmLoaded = False
    End Sub


    Private Sub setupScrollPanel(ByRef targetPanel As System.Windows.Forms.Panel)
        ' Runs its body only once per form instance; later calls reuse the scroll panel and inner
        ' panel.
        If myScrollpanel Is Nothing Then
            myScrollpanel = New ScrollPanelAdmin
            Dim topPos As Integer = 40
            myScrollpanel.setupScrollPanel("attributeSettingsPanel", Me, New Point(15, topPos), New Size(50, 50))
            myScrollpanel.Name = "Attributes"

            propertiesFramePanel = myScrollpanel.basePanel

            ' targetPanel is ByRef and receives the field, so the new panel is stored back into
            ' the form's field.
            If targetPanel Is Nothing Then
                targetPanel = New Windows.Forms.Panel
                targetPanel.Visible = False
                targetPanel.Size = New Size(myScrollpanel.Width, myScrollpanel.Height)
                targetPanel.BorderStyle = BorderStyle.None
                myScrollpanel.addThisInnerPanel(targetPanel)
            End If


        End If
    End Sub

    Private Sub frmClearProperties2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IAmLoaded = True

        Me.Top = lastTopPos
        Me.Left = lastLeftPos
        ' The one-pixel nudge raises Resize so doResize lays out the controls on first show.
        Me.Width = Me.Width + 1
    End Sub


    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        pressedOK = True
        Me.Close()
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        cancelled = True
        Me.Close()
    End Sub

    Private Sub frmEditMemberPropertiess_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If IAmLoaded Then doResize()
    End Sub

    Private Sub doResize()
        ' Any layout failure jumps to the end and leaves the remaining controls where they were.
        On Error GoTo L0
        Dim rightPadding As Integer = 25
        Dim scrollPanelHeight As Integer

        With myScrollpanel
            ' The scroll panel fills the client area minus the right padding and the room for the
            ' buttons below it.
            .resizeScrollPanel(New Size(Me.Width - myScrollpanel.Left - rightPadding, ClientSize.Height - myScrollpanel.Top - cmdOK.Height - 20))
            scrollPanelHeight = .Height
        End With

        cmdOK.Top = myScrollpanel.Top + myScrollpanel.Height + 10
        cmdCancel.Top = cmdOK.Top
        cmdCancel.Left = myScrollpanel.Left + myScrollpanel.Width - cmdCancel.Width
        ' Cancel is right-aligned with the scroll panel and OK sits 5 pixels to its left, clamped
        ' at 0.
        cmdOK.Left = Math.Max(0, cmdCancel.Left - cmdOK.Width - 5)

L0:

    End Sub

    Private Sub frmClearProperties2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Saved here and restored in Load, so the next showing opens in the same place.
        lastTopPos = Me.Top
        lastLeftPos = Me.Left
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Height = Me.Height + 1
    End Sub
End Class
