''' <summary>
''' Modal editor for the keyed properties of a clsTextBlock header, with one label and one text box
''' per key laid out in a scroll panel. editProperties snapshots the header as keyed text, builds
''' the key list from the saved key parameter merged with the header's own keys, shows the dialog,
''' and on return either restores the snapshot (Cancel) or writes the boxes back and reports whether
''' the encoding changed. A side group lets the user edit, filter, sort and save the list of key
''' names, after which the input fields are rebuilt. Copy and Paste move the properties through the
''' clipboard as text under a fixed marker line. The form's position and size are stored as a
''' parameter on closing and read back on load.
''' </summary>
Friend Class frmEditMemberProperties
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Owns the scrolling area; its basePanel becomes propertiesFramePanel and targetPanel is added
    ''' as its inner panel.
    ''' </summary>
    Private myScrollpanel As New ScrollPanelAdmin
    Private propertiesFramePanel As Panel
    ''' <summary>
    ''' Inner panel that holds the generated labels and text boxes; created once by
    ''' initializeScrollPanel and reused on later edits.
    ''' </summary>
    Private targetPanel As Panel

    Private verticalPadding As Integer = 1
    Private labelVerticalDistance As Integer
    Private extraCommentsHeight As Integer

    ''' <summary>
    ''' True while filled rows are listed before empty ones; the Show content button toggles it.
    ''' </summary>
    Private _showsContentNow As Boolean = True

    ''' <summary>
    ''' Stays False until Load has positioned the form, so Resize events raised earlier do not run
    ''' doResize.
    ''' </summary>
    Private IAmLoaded As Boolean = False

    ''' <summary>
    ''' Header being edited; all reads and writes of property values go through it.
    ''' </summary>
    Private decHeader As clsTextBlock
    ''' <summary>
    ''' Current key names, 1-based as the loops use them, with tagNames as the count; rebuilt by
    ''' getCurrentKeys.
    ''' </summary>
    Private tagName(-1) As String
    Private tagNames As Integer = 0

    Private lastTopPos As Integer = My.Forms.frmMain.Height \ 3
    Private lastLeftPos As Integer = My.Forms.frmMain.Width \ 2 - Me.Width \ 2
    Private lastWidth As Integer = 0
    Private lastHeight As Integer = 0

    ''' <summary>
    ''' myLabel and myTextbox are parallel arrays sized to the key count plus one, filled from index
    ''' 1, with element 0 unused; each text box's Tag holds its key.
    ''' </summary>
    Private myLabel(-1) As Label
    Private myLabels As Integer
    Private myTextbox(-1) As TextBox

    ''' <summary>
    ''' Measured from the first Label created and then kept, so row spacing is computed only once
    ''' per form instance.
    ''' </summary>
    Private stdLabelHeight As Integer = 0

    ''' <summary>
    ''' Snapshot of the name list when it was opened or last saved; cmdCloseNames compares against
    ''' it before discarding edits.
    ''' </summary>
    Private editNamesAtOldOrSavedTxt As String = ""
    Private cancelled As Boolean = False


    ''' <summary>
    ''' Header encoded by encodeAsKeyedInfo(True) before editing, used both to undo on Cancel and to
    ''' detect changes.
    ''' </summary>
    Private originalSettings As String = ""

#Region "sort"
    ''' <summary>
    ''' Orders key names case-insensitively; keys for which isSyreniaTag is true are grouped ahead
    ''' of or behind the rest, and the form's sortOrder sets the direction of both rules.
    ''' </summary>
    Public Class itemsComparer
        Implements IComparer
        Private thisForm As frmEditMemberProperties
        Public Sub New(form As frmEditMemberProperties)
            thisForm = form
        End Sub
        ''' <summary>
        ''' With sortOrder -1, "ALPHA" vs "BETA" gives -1, so the order is ascending; with sortOrder
        ''' 1 it is descending. Tagged keys come first when sortOrder is 1 and last when it is -1.
        ''' Equal strings return 0 whatever the sign.
        ''' </summary>
        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim stringX As String = UCase(CStr(x))
            Dim stringY As String = UCase(CStr(y))
            ' Both arguments are tested, so the isSyreniaTag ordering does not depend on the
            ' argument order the sort uses.
            If (isSyreniaTag(stringX) And Not isSyreniaTag(stringY)) Then
                Return -1 * thisForm.sortOrder
            ElseIf (isSyreniaTag(stringY) And Not isSyreniaTag(stringX)) Then
                Return 1 * thisForm.sortOrder
            Else
                If (stringX < stringY) Then
                    Return 1 * thisForm.sortOrder
                Else
                    If (stringX = stringY) Then
                        Return 0
                    Else
                        Return -1 * thisForm.sortOrder
                    End If
                End If
            End If

        End Function
    End Class
    ''' <summary>
    ''' Flipped before every sort by cmdSortNames, so the first click sorts with 1, which gives
    ''' descending order.
    ''' </summary>
    Private sortOrder As Integer = -1
#End Region


#Region "scroll panel integration"

    ''' <summary>
    ''' targetPanel is passed ByRef from the form field, so a panel created here is stored in that
    ''' field and later code finds it there. The scroll panel is sized to the form, leaving at least
    ''' 100 pixels each way.
    ''' </summary>
    Private Sub initializeScrollPanel(ByRef targetPanel As Panel)

        Dim dummy As Integer = 65
        Dim dummy2 As Integer = 15

        Call myScrollpanel.setupScrollPanel("attributeSettingsPanel", Me, New Point(15, 30), New Size(Math.Max(Me.Width - 30, 100), Math.Max(100, Me.Height - 75)))
        myScrollpanel.Name = "Attributes"
        propertiesFramePanel = myScrollpanel.basePanel

        If targetPanel Is Nothing Then
            targetPanel = New Panel
            targetPanel.Visible = False
            targetPanel.Size = New System.Drawing.Size(myScrollpanel.Width, myScrollpanel.Height)
            targetPanel.BorderStyle = BorderStyle.FixedSingle
            myScrollpanel.addThisInnerPanel(targetPanel)
        End If


        makeDataForScrollPanel(True)

    End Sub

    ''' <summary>
    ''' freeTop and myWidth come back from createLabelsAndTextboxes as the bottom of the last row
    ''' and the right edge of the text box column; those values size the inner panel before the
    ''' scroll panel is reset. The panel stays hidden while it is rebuilt.
    ''' </summary>
    Private Sub makeDataForScrollPanel(initialize As Boolean)
        Const dummy As Integer = 65

        Static freeTop As Integer
        Dim myWidth As Integer

        If initialize Then freeTop = dummy

        getCurrentKeys()
        targetPanel.Visible = False
        createLabelsAndTextboxes(targetPanel, tagName, tagNames, freeTop, myWidth)
        loadDataToTextboxes()
        myScrollpanel.resizeInnerPanel(myWidth + 15, freeTop + 10)
        myScrollpanel.reset()
        targetPanel.Visible = True
        Me.Height += 1 ' caution some kind of trick to update: too large scroll bars vanish!
    End Sub


#End Region


#Region "saving last positions"

    ''' <summary>
    ''' Appends every header key that is missing from a "#"-terminated list, matching
    ''' case-insensitively. For example, "Species#Site#" with header keys Site and Comment finds
    ''' "#SITE#" in "#SPECIES#SITE#" and skips it, then appends "Comment#", giving
    ''' "Species#Site#Comment#".
    ''' </summary>
    Public Function encodedKeysExtended(encodedKeys As String) As String
        Dim aKey As String
        Dim uKey As String
        Dim uEncodedKeys As String = UCase(encodedKeys)
        For j As Integer = 1 To decHeader.propertyKeys
            aKey = decHeader.propertyKey(j)
            uKey = UCase(aKey)
            ' Prefixing "#" to the list and wrapping the key in "#" keeps a key from matching part
            ' of a longer one, such as Site inside Website.
            If InStr("#" & uEncodedKeys, "#" & uKey & "#") = 0 Then
                encodedKeys = encodedKeys & aKey & "#"
            End If
        Next
        Return encodedKeys

    End Function

    ''' <summary>
    ''' Lists header keys that have a non-empty value, each preceded by a newline, so the result
    ''' starts with a line break; the caller's filter drops the blank row and any duplicates.
    ''' </summary>
    Public Function sampleKeys() As String
        Dim aKey As String
        Dim keyList As String = ""
        For j As Integer = 1 To decHeader.propertyKeys
            aKey = decHeader.propertyKey(j)
            If decHeader.value(aKey) <> "" Then
                keyList = keyList & vbNewLine & aKey
            End If
        Next
        Return keyList
    End Function

    ''' <summary>
    ''' Strips spaces, tabs and the characters = # &lt; &gt; from each name, removes blank rows and
    ''' drops later case-insensitive duplicates while keeping the first. For example, "Site", "site
    ''' " and "Species" become "Site" and "Species".
    ''' </summary>
    Private Function filterMultiLineKeyString(keyStr As String) As String
        keyStr = Replace(keyStr, " ", "")
        keyStr = Replace(keyStr, vbTab, "")
        ' Two passes shorten runs of up to four line breaks; any blank rows still left are skipped
        ' when the rows are joined below.
        keyStr = Replace(keyStr, vbNewLine & vbNewLine, vbNewLine)
        keyStr = Replace(keyStr, vbNewLine & vbNewLine, vbNewLine)
        keyStr = Replace(keyStr, "=", "")
        keyStr = Replace(keyStr, "#", "")
        keyStr = Replace(keyStr, "<", "")
        keyStr = Replace(keyStr, ">", "")
        Dim keys As Integer
        Dim key() As String = Nothing
        getRowsFromMultiRowString(keyStr, key, keys)
        ' key() is read 1-based. A duplicate is cleared to "" rather than removed, so the join
        ' loop below skips it.
        For ki As Integer = 1 To keys - 1
            For kj As Integer = ki + 1 To keys
                If UCase(key(kj)) = UCase(key(ki)) Then
                    key(kj) = ""
                End If
            Next
        Next
        keyStr = ""
        For kx As Integer = 1 To keys
            If key(kx) <> "" Then
                If keyStr <> "" Then keyStr = keyStr & vbNewLine
                keyStr = keyStr & key(kx)
            End If
        Next
        Return keyStr
    End Function

    ''' <summary>
    ''' "A#B#" becomes "A", "B" and a trailing empty row, which the filter removes, giving "A" and
    ''' "B" on two lines.
    ''' </summary>
    Public Function makeMultiLineStringFromEncodedKeys(encodedKeys As String) As String
        Dim keysStr As String = Replace(encodedKeys, "#", vbNewLine)
        Return filterMultiLineKeyString(keysStr)
    End Function

    ''' <summary>
    ''' Every key, including the last, is followed by "#", which is the form encodedKeysExtended
    ''' searches.
    ''' </summary>
    Private Function encodePropertyKeys(key() As String, keys As Integer) As String
        Dim encodedKeys As String = ""
        For k As Integer = 1 To keys
            encodedKeys = encodedKeys & key(k) & "#"
        Next
        Return encodedKeys
    End Function

    Private Function encodeAndSavePropertyKeys(key() As String, keys As Integer) As String
        Dim encodedKeys As String = encodePropertyKeys(key, keys)
        ' Persists the list as the eHEIDELBERGKEYS parameter; getCurrentKeys reads it back through
        ' encodedKeysParameter.
        setParameter(pNameT.eHEIDELBERGKEYS, encodedKeys, True)
        Return encodedKeys
    End Function


    ''' <summary>
    ''' Restores the form's position and size from a stored "top left width height" string. Any
    ''' value that is not all digits, or is beyond the limits computed from the primary screen,
    ''' clears the stored parameter and leaves the defaults in place. Any runtime error jumps to
    ''' Done and leaves the form where it is.
    ''' </summary>
    Private Sub setupLastPositions()
        Dim newTop As Integer
        Dim newLeft As Integer
        Dim newWidth As Integer
        Dim newHeight As Integer
        On Error GoTo Done
        ' A Static local in an instance method lasts as long as this form instance, so a non-empty
        ' stored string is parsed only on the first load; later loads reapply the saved Top and
        ' Left alone.
        Static storedParams As String = ""

        Dim word(3) As String
        Dim i As Integer = 1
        Dim paramError As Boolean = False
        If storedParams = "" Then
            storedParams = getParameter(pNameT.eEDITMEMBERPROPERTIESPOSITION)

            For k As Integer = 0 To 3
                ' getword is called with the same i each time; the four fields are read as
                ' successive words of the string.
                word(k) = getword(storedParams, i)
                If Not isDigits(word(k)) Then
                    paramError = True
                    GoTo paramChecked
                End If
            Next
            newTop = CInt(word(0))
            ' With a 1920x1080 screen, "100 200 800 600" passes: top 100 ≤ 880, left 200 ≤ 1720,
            ' width 800 ≤ 1220, and height 600 ≤ 1477 (1920 / 1.3 rounded by CInt).
            If newTop > Screen.PrimaryScreen.Bounds.Height - 200 Then paramError = True
            newLeft = CInt(word(1))
            If newLeft > Screen.PrimaryScreen.Bounds.Width - 200 Then paramError = True
            newWidth = CInt(word(2))
            If newWidth > Screen.PrimaryScreen.Bounds.Width - 700 Then paramError = True
            newHeight = CInt(word(3))
            If newHeight > CInt(Screen.PrimaryScreen.Bounds.Width / 1.3) Then paramError = True
paramChecked:

            If paramError Then
                setParameter(pNameT.eEDITMEMBERPROPERTIESPOSITION, "", False)
            Else
                lastTopPos = newTop
                lastLeftPos = newLeft
                lastWidth = newWidth
                lastHeight = newHeight
                Me.Width = lastWidth
                Me.Height = lastHeight
            End If
        End If
        Top = lastTopPos
        Left = lastLeftPos

Done:
    End Sub

    ''' <summary>
    ''' Runs from FormClosing and writes the current bounds in the order setupLastPositions parses
    ''' them.
    ''' </summary>
    Private Sub saveLastPositions()
        lastTopPos = Top
        lastLeftPos = Left
        lastWidth = Me.Width
        lastHeight = Me.Height
        Dim lastParams As String = lastTopPos.ToString & " " & lastLeftPos.ToString & " " & lastWidth.ToString & " " & lastHeight
        setParameter(pNameT.eEDITMEMBERPROPERTIESPOSITION, lastParams, False)
    End Sub

    ''' <summary>
    ''' setupLastPositions runs before IAmLoaded is set, so the size it applies does not trigger
    ''' doResize; one explicit doResize then lays out the controls.
    ''' </summary>
    Private Sub frmEditMemberProperties_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim myParam As String
        myParam = getParameter(pNameT.eEDITMEMBERPROPERTIESPOSITION)
        Call setupLastPositions()
        IAmLoaded = True
        doResize()

    End Sub


#End Region

    Public Function editFileProperties(aHeader As clsTextBlock) As Boolean
        Me.Text = "Edit file properties"
        Return editProperties(aHeader)
    End Function

    ''' <summary>
    ''' editProperties takes the same snapshot again, so the extra comparison here uses an identical
    ''' baseline; it only sets the shared changedData flag when the encoded header really differs.
    ''' </summary>
    Public Function editMemberProperties(aHeader As clsTextBlock) As Boolean
        decHeader = aHeader
        If decHeader IsNot Nothing Then
            originalSettings = decHeader.encodeAsKeyedInfo(True)
        Else
            originalSettings = ""
        End If
        Me.Text = "Edit sample properties"

        Dim changed As Boolean = editProperties(aHeader)

        If changed Then
            If decHeader.encodeAsKeyedInfo(True) <> originalSettings Then
                changedData = True
            End If
        End If
        Return changed
    End Function

    ''' <summary>
    ''' The header is encoded before editing. After the modal dialog closes, Cancel clears the
    ''' values and decodes the snapshot back in, and OK saves the boxes and compares the encodings.
    ''' The return value is True only when the saved text differs from the snapshot.
    ''' </summary>
    Public Function editProperties(aHeader As clsTextBlock) As Boolean
        distanceToPithDefined()
        decHeader = aHeader
        If decHeader IsNot Nothing Then
            originalSettings = decHeader.encodeAsKeyedInfo(True)
        Else
            originalSettings = ""
        End If
        cancelled = False
        ' The scroll panel and fields are rebuilt before the dialog is shown, and the name list
        ' starts hidden so the fields take the full width.
        initializeScrollPanel(targetPanel)
        grpNameList.Visible = False
        Call doResize()
        _showsContentNow = True
        ' Because _showsContentNow was just set to True, the dialog opens with filled rows listed
        ' first.
        sortValues()
        ShowDialog()
        Dim changed As Boolean = False
        If cancelled Then
            decHeader.clearPropertyvalues()
            decHeader.decodeKeyedInfoAndComments(originalSettings)
        Else
            saveTextBoxData()
            changed = (decHeader.encodeAsKeyedInfo(True) <> originalSettings)
        End If
        Return changed
    End Function

#Region "buttons"
    Private Sub cmdSetDefaultNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdSetDefaultNames.Click
        txtEditNames.Text = makeMultiLineStringFromEncodedKeys(encodedKeysDefault())
    End Sub
    Private Sub cmdSetCurrentNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdSetCurrentNames.Click
        txtEditNames.Text = makeMultiLineStringFromEncodedKeys(encodedKeysParameter())
    End Sub

    Private Sub cmdAddSampleNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddSampleNames.Click
        ' Sample keys are appended to the list, and the filter removes blank rows and keys already
        ' present.
        txtEditNames.Text &= sampleKeys()
        filterTxtEditNames(False)
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the fields for the current key list and refills every box from the header, not from
    ''' the boxes' previous text. The starting freeTop and myWidth are overwritten by
    ''' createLabelsAndTextboxes; a runtime error leaves the panel as it is.
    ''' </summary>
    Private Sub makeUpInputFields(targetPanel As Panel)
        Dim freeTop As Integer
        Dim myWidth As Integer
        On Error GoTo Done

        freeTop = 15
        myWidth = 100
        createLabelsAndTextboxes(targetPanel, tagName, tagNames, freeTop, myWidth)
        loadDataToTextboxes()
        myScrollpanel.resizeInnerPanel(myWidth + 15, freeTop + 10)
        myScrollpanel.reset()

        targetPanel.Visible = True
        Exit Sub

Done:
        Dim free As Integer = 0
    End Sub

    ''' <summary>
    ''' The key list is the saved parameter list plus any keys the header already holds. A key that
    ''' was removed from the saved list but still exists in the header therefore reappears. The
    ''' function returns True in every case.
    ''' </summary>
    Private Function getCurrentKeys() As Boolean
        Dim currentKeys As String = encodedKeysExtended(encodedKeysParameter())
        Dim MLkeys As String
        MLkeys = makeMultiLineStringFromEncodedKeys(currentKeys)
        getRowsFromMultiRowString(MLkeys, tagName, tagNames)
        Return True

    End Function

    ''' <summary>
    ''' Every existing child of the panel is disposed first; each Dispose removes a control from the
    ''' collection, so the loop ends. Rows are then created for keys 1..keys, with labels
    ''' right-aligned in one column and text boxes in the next.
    ''' </summary>
    Private Sub createLabelsAndTextboxes(panelToUse As Panel, key() As String, keys As Integer, ByRef freeTop As Integer, ByRef newWidth As Integer)
        Dim i As Integer
        Dim aLabel As Label
        Dim labelText As String
        Dim isComment As Boolean
        Dim uText As String
        Dim freeWidth As Integer

        Do While panelToUse.Controls.Count > 0
            panelToUse.Controls(0).Dispose()
        Loop


        freeTop = 15
        ReDim myLabel(keys)
        ReDim myTextbox(keys)

        For i = 1 To keys
            myLabel(i) = New Label
            If stdLabelHeight = 0 Then
                stdLabelHeight = myLabel(i).Height()
                ' With a label height of 23, an ordinary row advances 24 pixels and a COMMENT row
                ' advances 24 + 2 + 69 = 95, which leaves room for its multiline box.
                labelVerticalDistance = stdLabelHeight + verticalPadding
                extraCommentsHeight = stdLabelHeight * 3
            End If
            myLabel(i).Text = key(i)
            panelToUse.Controls.Add(myLabel(i))

            myTextbox(i) = New TextBox
            myTextbox(i).Tag = key(i)
            panelToUse.Controls.Add(myTextbox(i))
        Next i


        freeWidth = 0
        ' Laid out over tagNames rather than keys; every caller passes tagName and tagNames, so
        ' the counts match.
        For i = 1 To tagNames
            aLabel = myLabel(i)
            uText = UCase(aLabel.Text)
            isComment = (uText = "COMMENT")
            aLabel.AutoSize = True
            aLabel.Top = freeTop
            If isComment Then
                freeTop = freeTop + (labelVerticalDistance + 2 + extraCommentsHeight)
            Else
                freeTop = freeTop + labelVerticalDistance
            End If
            freeWidth = Math.Max(freeWidth, aLabel.Width)
            aLabel = Nothing
        Next i
        Dim myText As TextBox
        For i = 1 To tagNames
            aLabel = myLabel(i)
            ' Right-aligns each label so that all right edges are at freeWidth + 10; text boxes
            ' start 7 pixels after that.
            aLabel.Left = freeWidth - aLabel.Width + 10
            labelText = aLabel.Text
            aLabel = Nothing
            myText = myTextbox(i)
            myText.Top = myLabel(i).Top - 4
            myText.Left = 10 + freeWidth + 7
            myText.Width = 600
            If (UCase(myLabel(i).Text) = "COMMENT") Then
                myText.Height = stdLabelHeight + extraCommentsHeight
                myText.Multiline = True
                myText.ScrollBars = ScrollBars.Vertical
            End If
            myText = Nothing
        Next i
        ' Total content width: left margin, label column, gap and the 600-pixel minimum box width.
        newWidth = 10 + freeWidth + 7 + 600
        ' A 10x10 black label placed at the right edge of the box column, level with the bottom of
        ' the last row, marking the far corner of the laid-out area.
        Dim sign As New Label
        With sign
            .Width = 10
            .Height = 10
            .Left = newWidth
            .Top = freeTop
            .BackColor = System.Drawing.Color.Black
        End With
        panelToUse.Controls.Add(sign)

    End Sub

    ''' <summary>
    ''' Text boxes never get narrower than 600 pixels.
    ''' </summary>
    Private Sub shrinkOrExpandTextboxes(txtBoxWidth As Integer)
        For i As Integer = 1 To tagNames
            With myTextbox(i)
                If txtBoxWidth > 600 Then
                    .Width = txtBoxWidth
                Else
                    .Width = 600
                End If
            End With
        Next i

    End Sub

    Private Sub cmdShowContent_Click(sender As System.Object, e As System.EventArgs) Handles cmdShowContent.Click
        cmdShowContent_Click()
    End Sub
    Private Sub cmdShowContent_Click()
        _showsContentNow = Not _showsContentNow
        sortValues()
    End Sub

    Private Sub sortValues()
        If _showsContentNow Then
            sortbyNonEmptyValues()
        Else
            restoreOrder()
        End If
        syncShowContentButton()
    End Sub
    Private Sub syncShowContentButton()
        If _showsContentNow Then
            cmdShowContent.Text = "Restore sort order"
        Else
            cmdShowContent.Text = "Show content"
        End If
    End Sub

    ''' <summary>
    ''' Rows with text are stacked first and empty rows after them, each group keeping its original
    ''' relative order; only the Top values change, and the controls are not recreated.
    ''' </summary>
    Private Sub sortbyNonEmptyValues()
        Dim freeTop As Integer = 15

        For i As Integer = 1 To tagNames
            If (myTextbox(i).Text <> "") Then
                positionLabelAndTextbox(i, freeTop)
            End If
        Next
        For i As Integer = 1 To tagNames
            If (myTextbox(i).Text = "") Then
                positionLabelAndTextbox(i, freeTop)
            End If
        Next
    End Sub

    Private Sub restoreOrder()
        Dim freeTop As Integer = 15
        For i As Integer = 1 To tagNames
            positionLabelAndTextbox(i, freeTop)
        Next

    End Sub

    ''' <summary>
    ''' Moves one row to freeTop and advances freeTop by the same step createLabelsAndTextboxes
    ''' uses, with the larger step for COMMENT. Here the box is aligned to the label's top rather
    ''' than 4 pixels above it.
    ''' </summary>
    Private Sub positionLabelAndTextbox(ix As Integer, ByRef freeTop As Integer)
        With myLabel(ix)
            .Top = freeTop
            myTextbox(ix).Top = freeTop
            If (UCase(.Text) = "COMMENT") Then
                freeTop = freeTop + (labelVerticalDistance + 2 + extraCommentsHeight)
            Else
                freeTop = freeTop + labelVerticalDistance
            End If
        End With
    End Sub

    ''' <summary>
    ''' Removes Label and TextBox controls that sit directly on the form and empties both row
    ''' arrays; a runtime error ends the routine silently.
    ''' </summary>
    Private Sub removeControls()
        Dim i As Integer
        On Error GoTo ErrorHandler
        With Me
            For Each ctl As Control In .Controls
                If TypeOf ctl Is Label Or TypeOf ctl Is TextBox Then
                    .Controls.Remove(ctl)
                End If
            Next
        End With
        ReDim myLabel(-1)
        ReDim myTextbox(-1)

        Exit Sub

ErrorHandler:
        i = 0
    End Sub

    ''' <summary>
    ''' Each box is filled with the header value for its Tag key.
    ''' </summary>
    Private Sub loadDataToTextboxes()
        For i As Integer = 1 To tagNames
            With myTextbox(i)
                .Text = decHeader.value(.Tag.ToString)
            End With
        Next
    End Sub


    ''' <summary>
    ''' Returns True at the first box whose text differs from the header value; otherwise it ends
    ''' with the default False.
    ''' </summary>
    Private Function someTextBoxUpdated() As Boolean
        Dim str As String
        For i As Integer = 1 To tagNames
            With myTextbox(i)
                str = decHeader.value(.Tag.ToString)
                If str <> .Text Then
                    Return True
                End If
            End With
        Next

    End Function

    ''' <summary>
    ''' Joins the comment rows back with newlines, after passing any row for which looksastagged is
    ''' true through untag. Rows are indexed from 0 here, as the array form of
    ''' getRowsFromMultiRowString returns them.
    ''' </summary>
    Private Function untagComment(commentTxt As String) As String
        Dim comment(-1) As String
        comment = getRowsFromMultiRowString(commentTxt)
        Dim comTx As String = ""
        If comment IsNot Nothing AndAlso comment.Length > 0 Then
            For i As Integer = 0 To comment.Length - 1
                If looksastagged(comment(i)) Then
                    comment(i) = untag(comment(i))
                End If
                If i > 0 Then comTx &= vbNewLine
                comTx &= comment(i)
            Next
        End If
        Return comTx
    End Function
    ''' <summary>
    ''' Replaces each "=" with "::" while looksastagged still holds; for example, "Site=Uppsala"
    ''' becomes "Site::Uppsala".
    ''' </summary>
    Public Function untag(txt As String) As String
        Dim uTxt As String = txt
        Dim iq As Integer
        Do While looksastagged(uTxt)
            iq = InStr(txt, "=")
            If iq > 0 Then
                uTxt = Replace(uTxt, "=", "::")
            End If
        Loop
        Return uTxt
    End Function


    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        cancelled = True
        Me.Close()
    End Sub

    Private Sub frmEditMemberProperties_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize

        If IAmLoaded Then doResize()
    End Sub

    ''' <summary>
    ''' Places the scroll panel to the right of the name list when the list is visible, fills the
    ''' remaining space with it, and lines the buttons up below it. Any runtime error skips the rest
    ''' of the layout.
    ''' </summary>
    Private Sub doResize()
        Dim freeHeight As Integer
        Dim freeTop As Integer
        Dim freeLeft As Integer
        Dim freeWidth As Integer

        On Error GoTo ErrorHandler

        freeLeft = 15
        If grpNameList.Visible Then freeLeft = freeLeft + (grpNameList.Width + 15)

        Dim xtraWidth As Integer = SystemInformation.BorderSize.Width + 25
        With grpNameList
            .Top = 10
            .Left = 15
            .Height = Me.Height - 50
        End With
        freeTop = cmdOK.Height + 7

        With myScrollpanel
            .Top = 10
            .Left = freeLeft
            freeWidth = Me.Width - .Left - xtraWidth
            freeHeight = Me.Height - freeTop - 60
            myScrollpanel.Size = New System.Drawing.Size(freeWidth, freeHeight)
            ' Boxes are widened only on wide forms: a free width of 1000 gives boxes of 830
            ' pixels, while at 800 or less they keep their current width.
            If freeWidth > 800 Then
                myScrollpanel.fitInnerPanelWidth()
                shrinkOrExpandTextboxes(freeWidth - 170)
            End If
        End With

        cmdOK.Top = myScrollpanel.Top + myScrollpanel.Height + 10
        cmdCancel.Top = cmdOK.Top
        cmdShowContent.Top = cmdOK.Top
        cmdDoEditPropertyNames.Top = cmdOK.Top
        cmdCopy.Top = cmdOK.Top
        cmdPaste.Top = cmdOK.Top

        ' Cancel is anchored to the right border, and OK and Show content are placed to its left,
        ' never past x = 0; the name-edit, Copy and Paste buttons run rightward from the scroll
        ' panel's left edge.
        cmdCancel.Left = Me.Width - 2 * SystemInformation.BorderSize.Width - cmdCancel.Width - 25
        cmdOK.Left = Math.Max(0, cmdCancel.Left - cmdOK.Width - 5)
        cmdShowContent.Left = Math.Max(0, cmdOK.Left - cmdShowContent.Width - 5)
        cmdDoEditPropertyNames.Left = freeLeft
        With cmdDoEditPropertyNames
            .Left = freeLeft
            cmdCopy.Left = .Left + .Width + 5
        End With
        cmdPaste.Left = cmdCopy.Left + cmdCopy.Width + 5

        ' Copy and Paste are hidden while the name list is open.
        cmdCopy.Visible = Not grpNameList.Visible
        cmdPaste.Visible = Not grpNameList.Visible


        Exit Sub

ErrorHandler:
    End Sub

#Region "list of data"

    ''' <summary>
    ''' An empty list is left unchanged. Otherwise it is cleaned by filterMultiLineKeyString and,
    ''' when doSort is set, sorted with itemsComparer using the current sortOrder.
    ''' </summary>
    Private Sub filterTxtEditNames(doSort As Boolean)
        Dim keyStr As String = txtEditNames.Text
        If keyStr = "" Then Exit Sub
        keyStr = filterMultiLineKeyString(keyStr)
        If doSort Then
            Dim keys() As String = Nothing
            keys = getRowsFromMultiRowString(keyStr)
            If keys.Length >= 1 Then
                System.Array.Sort(keys, New itemsComparer(Me))
                keyStr = keys(0)
                For i As Integer = 1 To keys.Length - 1
                    keyStr &= vbNewLine & keys(i)
                Next
            End If
        End If
        txtEditNames.Text = keyStr
    End Sub

    Private Sub cmdSortNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdSortNames.Click
        sortOrder = 0 - sortOrder
        filterTxtEditNames(True)
    End Sub

    ''' <summary>
    ''' The list is cleaned, saved as the key parameter, and the input fields are rebuilt from it.
    ''' The saved text becomes the new baseline for the unsaved-changes check.
    ''' </summary>
    Private Sub cmdSaveNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdSaveNames.Click

        filterTxtEditNames(False)

        Dim keys() As String = Nothing
        Dim tags As Integer = Nothing
        getRowsFromMultiRowString(txtEditNames.Text, keys, tags)

        Dim msg As String = encodeAndSavePropertyKeys(keys, tags)
        getCurrentKeys()
        makeUpInputFields(targetPanel)
        doResize()
        editNamesAtOldOrSavedTxt = txtEditNames.Text
    End Sub

    ''' <summary>
    ''' Keeps the Save and Close buttons at the bottom of the group and stretches the text box above
    ''' them, to at least 10 pixels high.
    ''' </summary>
    Private Sub grpNameList_Resize(sender As System.Object, e As System.EventArgs) Handles grpNameList.Resize
        cmdSaveNames.Top = grpNameList.Height - cmdSaveNames.Height - 10
        cmdCloseNames.Top = cmdSaveNames.Top
        txtEditNames.Height = Math.Max(10, cmdSaveNames.Top - txtEditNames.Top - 10)
    End Sub


    ''' <summary>
    ''' Opens the name list, filled with the saved keys plus the header's keys, and records that
    ''' text as the baseline for cmdCloseNames.
    ''' </summary>
    Private Sub cmdAddPropertyNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdDoEditPropertyNames.Click
        If Not grpNameList.Visible Then
            Dim currentKeys As String = encodedKeysExtended(encodedKeysParameter())
            txtEditNames.Text = makeMultiLineStringFromEncodedKeys(currentKeys)
            editNamesAtOldOrSavedTxt = txtEditNames.Text
            grpNameList.Visible = True
            doResize()
            Me.Height += 1 ' trick to refresh
        End If
    End Sub
#End Region

    Private Sub frmEditMemberProperties_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call saveLastPositions()
    End Sub

    Private Function txtEditNamesUpdated() As Boolean
        Return txtEditNames.Text <> editNamesAtOldOrSavedTxt
    End Function
    ''' <summary>
    ''' Asks before closing only when the text differs from the baseline. Choosing OK closes the
    ''' list without saving, and Cancel keeps it open.
    ''' </summary>
    Private Sub cmdCloseNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdCloseNames.Click
        If txtEditNamesUpdated() Then
            If MsgBox("Ignore changes?", MsgBoxStyle.OkCancel, "The list has been changed! Ignore?") <> MsgBoxResult.Ok Then
                Exit Sub
            End If
        End If
        grpNameList.Visible = False
        doResize()
        Me.Height += 1

    End Sub

    ''' <summary>
    ''' Writes every text box into the header under its Tag key. Comment rows that look like
    ''' key=value are untagged first, so they stay comment rows when the header is read back.
    ''' </summary>
    Private Sub saveTextBoxData()
        For i As Integer = 1 To tagNames
            With myTextbox(i)
                If UCase(.Tag.ToString) = "COMMENT" Then
                    decHeader(.Tag.ToString) = untagComment(.Text)
                Else
                    decHeader(.Tag.ToString) = .Text
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Counterpart of Copy: the "Key=Value" lines after "CDendro properties:" on the clipboard go
    ''' into the header, the Comment lines replacing the comment, and the boxes are rebuilt.
    ''' </summary>
    Private Sub cmdPaste_Click(sender As System.Object, e As System.EventArgs)
        ' Rows are read from index 1, and the first must be the marker line that cmdCopy writes.
        ' Rows with no "=" or starting with "=" are skipped. The key is trimmed, but the value
        ' keeps everything after the first "=", so "A=b=c" sets A to "b=c".
        Dim txt As String = My.Computer.Clipboard.GetText()
        Dim rows() As String = Nothing
        Dim rowCount As Integer = 0
        Dim pos As Integer
        Dim key As String
        Dim firstComment As Boolean = True
        getRowsFromMultiRowString(txt, rows, rowCount)
        If rowCount = 0 OrElse Trim(rows(1)) <> "CDendro properties:" Then
            MsgBox("There are no copied properties on the clipboard!")
            Exit Sub
        End If
        ' Current box text goes into the header first, so pasted keys overwrite it while keys
        ' absent from the clipboard keep what was typed.
        saveTextBoxData()
        For i As Integer = 2 To rowCount
            pos = InStr(rows(i), "=")
            If pos > 1 Then
                key = Trim(Mid(rows(i), 1, pos - 1))
                If UCase(key) = "COMMENT" Then
                    ' The flag passed is False for the first Comment row and True for each later
                    ' one.
                    decHeader.comment(Not firstComment) = Mid(rows(i), pos + 1)
                    firstComment = False
                Else
                    decHeader(key) = Mid(rows(i), pos + 1)
                End If
            End If
        Next
        ' The pasted keys may be new, so the key list and fields are rebuilt before the rows are
        ' re-sorted for display.
        getCurrentKeys()
        makeUpInputFields(targetPanel)
        sortValues()
    End Sub

    Private Sub cmdCopy_Click(sender As System.Object, e As System.EventArgs) Handles cmdCopy.Click
        ' Box edits are written into the header first, so the clipboard holds what is on screen,
        ' below the marker line that Paste checks for.
        saveTextBoxData()
        Dim myText As String = "CDendro properties:" & vbNewLine & decHeader.HeidelbergInfoToWrite(False, "")
        My.Computer.Clipboard.SetText(myText)
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler cmdPaste.Click, AddressOf cmdPaste_Click
    End Sub
End Class
