' A modal dialog that renames property keys across all members of a collection, with one labelled
' text box per key. renamePropertyKeys is the entry point. It refuses collections not left
' unchanged since being read from a .rwl or .fh file, fetches the key list, builds the rows inside
' an inner panel held by a ScrollPanelAdmin, and shows the form. cmdOK_Click then validates and
' applies the new names and marks the collection unsaved. Key arrays are used from index 1, so
' slot 0 of lbl, txt and keysUsed is never filled. The window position is kept between showings in
' lastTopPos and lastLeftPos.
Partial Friend Class frmRenamePropertyKeys
    Inherits System.Windows.Forms.Form

    Private targetPanel As System.Windows.Forms.Panel = Nothing
    Private lbl() As System.Windows.Forms.Label
    Private txt() As TextBox
    Private myCollection As dendroCollection

    Private pressedOK As Boolean = False ' says whethter OK has been pressed or not!
    Private cancelled As Boolean = False


    Private IAmLoaded As Boolean = False

    ''' <summary>
    ''' Starts a third of the way down and horizontally centred on mdiDendro. FormClosing overwrites
    ''' it and Load applies it, so the dialog reopens where it was last closed.
    ''' </summary>
    Private lastTopPos As Integer = CInt(mdiDendro.Height / 3)
    Private lastLeftPos As Integer = CInt(mdiDendro.Width / 2 - Me.Width / 2)
    Private collectionsKeyHolder As clsTextBlockKeys

    Private myScrollpanel As ScrollPanelAdmin

    Private propertiesFramePanel As Panel

    Private verticalPadding As Integer = 1
    Private labelVerticalDistance As Integer

    ''' <summary>
    ''' Lays out rows in two passes. The first stacks the labels and finds the widest. The second
    ''' right-aligns each label to that width and puts its box beside it. Example: a widest label of
    ''' 80 ends all labels at x=90, puts the boxes at x=100 with width 200, and sizes the inner
    ''' panel to 300 wide.
    ''' </summary>
    Private Sub setupLabelsAndTextboxes(ByVal panelToUse As Panel, ByVal keysUsed() As String)
        If panelToUse.Controls.Count > 0 Then panelToUse.Controls.Clear()
        ReDim lbl(keysUsed.Length - 1)
        ReDim txt(keysUsed.Length - 1)
        Dim maxLen As Integer
        Dim currTop As Integer = 20
        Dim i As Integer
        maxLen = 0
        For i = 1 To keysUsed.Length - 1
            lbl(i) = New Label
            lbl(i).Name = "lbl" & i.ToString
            With lbl(i)
                panelToUse.Controls.Add(lbl(i))
                .AutoSize = True
                .Text = keysUsed(i)
                .Top = currTop
                ' Height is read after AutoSize and Text are set, so each row advances by the
                ' label's real height plus 10.
                currTop = currTop + .Height + 10
                maxLen = Math.Max(maxLen, .Width)
            End With
        Next i
        For i = 1 To keysUsed.Length - 1
            lbl(i).Left = (10 + maxLen) - lbl(i).Width
            txt(i) = New TextBox
            txt(i).Name = "txt" & i.ToString
            ' A COMMENT key (any case) gets a disabled box. renameSomePropertyKeys never reads a
            ' disabled box, so that key cannot be renamed.
            If UCase(lbl(i).Text) = "COMMENT" Then
                txt(i).Text = "(Comment may not be renamed.)"
                txt(i).Enabled = False
            End If
            With txt(i)
                panelToUse.Controls.Add(txt(i))
                .Left = 10 + maxLen + 10
                .Width = 200
                .Top = lbl(i).Top - 3
            End With
        Next i
        ' Inner panel width covers the label column plus 10+10+200 for the box. Height adds 30
        ' below the last row.
        myScrollpanel.resizeInnerPanel(maxLen + 220, currTop + 30)
        myScrollpanel.reset()
        panelToUse.Visible = True
    End Sub

    ''' <summary>
    ''' Strips spaces, tabs, '=', '#', '&lt;' and '&gt;'. Example: "my key=1" becomes "mykey1". The
    ''' two CRLF passes shrink runs of up to four line breaks to one.
    ''' </summary>
    Private Function filterSingleLineKeyString(ByVal keyStr As String) As String
        keyStr = Replace(keyStr, " ", "")
        keyStr = Replace(keyStr, vbTab, "")
        keyStr = Replace(keyStr, vbCrLf & vbCrLf, vbCrLf)
        keyStr = Replace(keyStr, vbCrLf & vbCrLf, vbCrLf)
        keyStr = Replace(keyStr, "=", "")
        keyStr = Replace(keyStr, "#", "")
        keyStr = Replace(keyStr, "<", "")
        keyStr = Replace(keyStr, ">", "")
        filterSingleLineKeyString = keyStr
    End Function

    Public Sub renamePropertyKeys(ByVal _myCollection As dendroCollection)

        If Not _myCollection.frm.formInfo.asReadFromOriginalRwlOrFhFile Then
            MsgBox("This operation can only be done on a .rwl or .fh file which has been read from a file and is still unchanged!", , "Rename property keys")
            Exit Sub
        End If

        pressedOK = False
        cancelled = False
        myCollection = _myCollection
        Dim dummyKeyStrObj As clsTextBlockKeys = Nothing
        ' which keys are used?
        Dim keysUsed() As String
        keysUsed = Me.keysUsed()
        ' Because keys start at index 1, a list of length 1 holds no usable key.
        If keysUsed Is Nothing OrElse keysUsed.Length <= 1 Then
            MsgBox("There are no keys within this collection!")
            Exit Sub
        End If
        ' targetPanel is passed ByRef, so the panel created on the first call is stored in the
        ' field and reused on later calls.
        setupScrollPanel(targetPanel)
        setupLabelsAndTextboxes(targetPanel, keysUsed)
        ' Height is capped at 300; longer key lists scroll inside the scroll panel.
        Me.Height = Math.Min(myScrollpanel.Top + targetPanel.Height + cmdOK.Height + 50, 300)
        IAmLoaded = True
        Me.Width = lblInstruction1.Left + lblInstruction1.Width + 20
        ' Blocks until OK or Cancel closes the form. Disposing a control removes it from its
        ' parent, so the loop runs backwards to avoid skipping entries.
        Me.ShowDialog()
        ' the rest is done in OK - button - code: cmdOK_Click
        For c As Integer = targetPanel.Controls.Count - 1 To 0 Step -1
            targetPanel.Controls(c).Dispose()
        Next c
        targetPanel.Controls.Clear()

    End Sub

    Private Function keysUsed() As String()
        Return frmClearProperties.keysUsed(myCollection, False)
    End Function

    ''' <summary>
    ''' Renames each key whose box holds a new name, in the key set of every member header. A new
    ''' name that is already a key is refused. True when a key was renamed; False keeps the dialog
    ''' open.
    ''' </summary>
    Private Function renameSomePropertyKeys() As Boolean
        Dim i, m As Integer
        ' Indexed like lbl; newKey(0) stays empty. Entries for disabled or blank boxes also stay
        ' empty and are skipped.
        Dim newKey(lbl.Length - 1) As String
        Dim h As clsTextBlockKeys
        For i = 1 To lbl.Length - 1
            If txt(i).Enabled Then newKey(i) = filterSingleLineKeyString(Trim(txt(i).Text))
            ' Every new name is checked against all members before anything changes, so one clash
            ' aborts with no partial rename. A name differing from the old one only in case skips
            ' this check but is still applied in the second pass.
            If newKey(i) <> "" And UCase(newKey(i)) <> UCase(lbl(i).Text) Then
                For m = 1 To myCollection.actualMembers
                    If myCollection.members(m).decHeader IsNot Nothing AndAlso myCollection.members(m).decHeader.knownKey(newKey(i)) Then
                        MsgBox("""" & newKey(i) & """ is already a property key!", , "Rename property keys")
                        Return False
                    End If
                Next m
            End If
        Next i
        For i = 1 To lbl.Length - 1
            If newKey(i) <> "" Then
                For m = 1 To myCollection.actualMembers
                    If myCollection.members(m).decHeader IsNot Nothing Then
                        h = myCollection.members(m).decHeader.propertyKeysHolder()
                        ' Members sharing one key set find the old key only the first time.
                        If h.knownKey(lbl(i).Text) Then
                            ' Overwrites the key's text at its own index in the holder, keeping
                            ' its position in the key set.
                            h(h.keyNumber(lbl(i).Text)) = newKey(i)
                            renameSomePropertyKeys = True
                        End If
                    End If
                Next m
            End If
        Next i
        ' The result is still its default False when no key was renamed, so the user is prompted
        ' and the dialog stays open.
        If Not renameSomePropertyKeys Then MsgBox("Type a new name for a key to rename it, or Cancel.", , "Rename property keys")
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If renameSomePropertyKeys() Then
            myCollection.frm.formInfo.unSaved = True
            pressedOK = True
            Me.Close()
        End If
    End Sub

    Private Sub frmClearProperties2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Keeps doResize from running on resizes until the flag is set again.
        IAmLoaded = False
    End Sub

    Private Sub setupScrollPanel(ByRef targetPanel As Panel)

        ' Only the first call builds the scroll panel at (15,40), size 50x50. The inner panel
        ' stays hidden until setupLabelsAndTextboxes fills it.
        If myScrollpanel Is Nothing Then
            Dim topPos As Integer = 40
            myScrollpanel = New ScrollPanelAdmin
            myScrollpanel.setupScrollPanel("attributeSettingsPanel", Me, New Point(15, topPos), New Size(50, 50))
            myScrollpanel.Name = "Attributes"
            propertiesFramePanel = myScrollpanel.basePanel
            If targetPanel Is Nothing Then
                targetPanel = New Panel
                targetPanel.Visible = False
                targetPanel.Size = New Size(myScrollpanel.Width, myScrollpanel.Height)
                targetPanel.BorderStyle = BorderStyle.None
                myScrollpanel.addThisInnerPanel(targetPanel)
            End If
        End If
    End Sub

    Private Sub frmClearProperties2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IAmLoaded = True
        Me.Top = lastTopPos
        Me.Left = lastLeftPos
        ' The one-pixel change raises Resize while IAmLoaded is True, so doResize lays out the
        ' panel and buttons.
        Me.Width = Me.Width + 1
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        cancelled = True
        Me.Close()
    End Sub

    Private Sub frmEditMemberPropertiess_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If IAmLoaded Then
            doResize()
        End If
    End Sub

    Private Sub doResize()
        Dim vertSpace As Integer = 15
        ' Any error jumps to the end label, leaving the controls wherever layout had placed them.
        On Error GoTo errLabel
        Dim scrollPanelHeight As Integer

        With myScrollpanel
            ' The scroll panel fills the form except 15 pixels on the right and 70 at the bottom
            ' for the buttons.
            .resizeScrollPanel(New Size(Me.Width - myScrollpanel.Left - vertSpace, Me.Height - myScrollpanel.Top - (70)))
            scrollPanelHeight = myScrollpanel.Height
        End With
        With cmdOK
            .Top = (myScrollpanel.Top + myScrollpanel.Height) + 10
        End With
        With cmdCancel
            .Top = cmdOK.Top
            .Left = myScrollpanel.Left + myScrollpanel.Width - .Width
        End With
        ' OK sits 5 pixels left of Cancel, never at a negative x.
        cmdOK.Left = Math.Max(0, cmdCancel.Left - cmdOK.Width - 5)
errLabel:
    End Sub

    Private Sub frmClearProperties2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Read back by Load on the next showing.
        lastTopPos = Me.Top
        lastLeftPos = Me.Left
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Height = Me.Height + 1
    End Sub


End Class
