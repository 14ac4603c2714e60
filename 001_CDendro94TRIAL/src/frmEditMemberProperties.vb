' Shows a modal dialog for viewing and editing the keyed property values of a clsTextBlock header,
' with one label and one text box per key laid out on a scroll panel. The key list comes from
' treelib.encodedKeysParameter, a "#"-separated string, extended with any keys the header already
' holds. That list is split into rows, cleaned and de-duplicated, and drives
' createLabelsAndTextboxes; loadDataToTextboxes then fills the values and saveTextBoxData writes
' them back. editProperties snapshots the header before ShowDialog and restores the snapshot on
' Cancel, which also undoes the header writes made by Copy and Paste. A side group box edits and
' saves the key list itself, and the window's position and size are kept in a parameter between
' openings.
Option Strict Off
Option Explicit On

Imports WindowsControlLibraryCybis1
Imports System.Math

Friend Class frmEditMemberProperties

    ''' <summary>
    ''' myScrollpanel supplies the scrolling frame. targetPanel is the inner panel that holds every
    ''' label and text box, and it is created only while it is still Nothing, in
    ''' initializeScrollPanel.
    ''' </summary>
    Dim myScrollpanel As New ScrollPanelAdmin, propertiesFramePanel As Panel, targetPanel As Panel
    ''' <summary>
    ''' labelVerticalDistance and extraCommentsHeight stay zero until createLabelsAndTextboxes
    ''' measures the first label. The row pitch is the label height plus verticalPadding.
    ''' </summary>
    Dim verticalPadding As Integer = 1, labelVerticalDistance As Integer, extraCommentsHeight As Integer
    ''' <summary>
    ''' True lists keys that have a value first (sortbyNonEmptyValues), and False keeps the key-list
    ''' order. The Show content button toggles it.
    ''' </summary>
    Private _showsContentNow As Boolean = True
    ''' <summary>
    ''' Set in Load. Until then the Resize handler skips doResize, so size changes made while the
    ''' dialog is being set up do not trigger layout.
    ''' </summary>
    Private IAmLoaded As Boolean = False

    ''' <summary>
    ''' The header being edited. The text boxes read from it and write to it through its default
    ''' property, indexed by key.
    ''' </summary>
    Private decHeader As clsTextBlock
    ''' <summary>
    ''' Key names in field order, 1-based with index 0 unused, filled by getCurrentKeys. tagNames is
    ''' their count and bounds every loop over the label and text box arrays.
    ''' </summary>
    Dim tagName() As String = {}, tagNames As Integer = 0
    ''' <summary>
    ''' Defaults used when no valid saved position exists: a third of the main window's height down,
    ''' and horizontally centred against its width by integer division.
    ''' </summary>
    Dim lastTopPos As Integer = mdiDendro.Height \ 3, lastLeftPos As Integer = mdiDendro.Width \ 2 - Me.Width \ 2, _
        lastWidth As Integer = 0, lastHeight As Integer = 0
    ''' <summary>
    ''' Parallel to tagName: myLabel(i) and myTextbox(i) belong to key i, and the text box's Tag
    ''' holds that key.
    ''' </summary>
    Dim myLabel() As Label = {}, myLabels As Integer
    Dim myTextbox() As TextBox = {}
    Dim stdLabelHeight As Integer = 0                                   ' The height of a label element - will be set at first passing in CreateMyLabels
    ''' <summary>
    ''' The name-list text at the moment the list was opened or last saved. cmdCloseNames compares
    ''' against it before asking whether to discard changes.
    ''' </summary>
    Dim editNamesAtOldOrSavedTxt As String = "" 'to contain the state of the multiline txt

    ''' <summary>
    ''' Set only by Cancel. editProperties clears it before the dialog and reads it afterwards.
    ''' </summary>
    Private cancelled As Boolean = False
    ''' <summary>
    ''' Snapshot of the header from encodeAsKeyedInfo(True). It is restored on Cancel, and after OK
    ''' it is compared with the new encoding to report a change.
    ''' </summary>
    Private originalSettings As String = ""
    ''' <summary>
    ''' Holds +1 or -1 and is negated before each sort, so every click on the sort button reverses
    ''' the order; itemsComparer multiplies its results by it.
    ''' </summary>
    Private sortOrder As Integer = -1
#Region "Constructor"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


#End Region
#Region "Manage ScrollPanel"
    ''' <summary>
    ''' targetPanel is taken ByRef and editProperties passes the field itself, so a panel created
    ''' here is stored in the field that makeDataForScrollPanel and the later methods use.
    ''' </summary>
    Private Sub initializeScrollPanel(ByRef targetPanel As Panel)
        Dim extraRight As Integer = 15 + 50

        Dim marginsonsides As Integer = 15
        ' make scroll adapted to window
        With myScrollpanel
            ' The size follows the form with floors of 100 pixels; doResize sets the final size
            ' afterwards.
            .setupScrollPanel("attributeSettingsPanel", Me, New Point(15, 30), New Size(Max(Me.Width - 30, 100), Max(100, Me.Height - 75)))
            .Name = "Attributes"

            'create the content panel and the property frame panel
            propertiesFramePanel = .basePanel
            ' A panel made by an earlier call is reused rather than added a second time.
            If targetPanel Is Nothing Then
                targetPanel = New Panel
                targetPanel.Visible = False
                targetPanel.Size = New Size(.Width, .Height)
                targetPanel.BorderStyle = BorderStyle.FixedSingle
                .addThisInnerPanel(targetPanel)
            End If
            makeDataForScrollPanel(True)
        End With
    End Sub
#End Region
#Region "Display content"
    ''' <summary>
    ''' Create the labels and textboxes of the panel and load data into the textboxes
    ''' </summary>
    ''' <param name="initialize"></param>
    ''' <remarks></remarks>
    Private Sub makeDataForScrollPanel(ByVal initialize As Boolean)
        ' Static keeps the value between calls. createLabelsAndTextboxes overwrites it through
        ' ByRef with the bottom of the last row.
        Static ccc As Integer ' a new start location for each new element on the panel

        If initialize Then
            ccc = 65 ' intial top value ofr scrollpanels content
        End If
        getCurrentKeys() 'initializing the string array tagname()

        ' The panel is hidden while its controls are replaced and shown again at the end, so the
        ' rebuild is not displayed half done.
        targetPanel.Visible = False
        Dim lwdth As Integer
        createLabelsAndTextboxes(targetPanel, tagName, tagNames, ccc, lwdth)
        loadDataToTextboxes()

        ' The inner panel gets the content width plus 15 and the bottom of the last row plus 10,
        ' which sets the scroll range.
        myScrollpanel.resizeInnerPanel(lwdth + 15, ccc + 10)

        myScrollpanel.reset()
        ' Growing the form by one pixel raises Resize, which runs doResize for the new content
        ' once the form is loaded.
        targetPanel.Visible = True : Me.Height += 1
    End Sub
    ''' <summary>
    ''' Precondition: every key in encodedKeys, the last one included, ends with "#". Header keys
    ''' that are missing are appended in the header's own order.
    ''' </summary>
    Public Function encodedKeysExtended(ByVal encodedKeys As String) As String
        Dim sz As String, extra As String, i As Integer

        Dim ucKeys As String = UCase(encodedKeys)

        With decHeader
            For i = 1 To .propertyKeys
                extra = .propertyKey(i)
                sz = UCase(extra)
                ' Matching is case-insensitive on the whole key between "#"s. With "Site#Age#" and
                ' header keys Site and Species, the result is "Site#Age#Species#".
                If InStr("#" & ucKeys, "#" & sz & "#") = 0 Then
                    encodedKeys = encodedKeys & extra & "#"
                End If
            Next i
        End With
        Return encodedKeys

    End Function

    ''' <summary>
    ''' Each key with a non-empty value is preceded by a line break, so a non-empty result starts
    ''' with one and can be appended directly to the name-list text. With no filled keys it returns
    ''' "".
    ''' </summary>
    Public Function sampleKeys() As String
        Dim i As Integer, key As String, keys As String = ""
        With decHeader
            For i = 1 To .propertyKeys
                key = .propertyKey(i)
                If decHeader(key, False) <> "" Then keys &= vbCrLf & key
            Next i
        End With
        Return keys
    End Function
    ''' <summary>
    ''' Cleans a list of key names, one per row: it strips characters that cannot be part of a key,
    ''' drops duplicates case-insensitively while keeping the first, and removes empty rows.
    ''' Example: the rows Site, site, an empty row and "Age #" give Site and Age on two rows.
    ''' </summary>
    Private Function filterMultiLineKeyString(ByVal keyStr As String) As String
        Dim i As Integer, j As Integer
        keyStr = Replace(keyStr, " ", "")
        keyStr = Replace(keyStr, vbTab, "")
        keyStr = Replace(keyStr, vbCrLf & vbCrLf, vbCrLf)
        keyStr = Replace(keyStr, vbCrLf & vbCrLf, vbCrLf)
        ' "=" and "#" would clash with the Key=Value rows that Copy and Paste use and with the
        ' "#"-separated encoding.
        keyStr = Replace(keyStr, "=", "")
        keyStr = Replace(keyStr, "#", "")
        keyStr = Replace(keyStr, "<", "")
        keyStr = Replace(keyStr, ">", "")

        'get all rows from the current key string
        Dim multiLineKeyStr() As String = Nothing, rws As Integer = 0
        ' This overload fills a 1-based array together with its row count, which is why the loops
        ' start at 1.
        getRowsFromMultiRowString(keyStr, multiLineKeyStr, rws)

        'delete each row, which has an earlier repetition
        ' additionally delete empty rows
        For i = 1 To rws - 1
            For j = i + 1 To rws
                If UCase(multiLineKeyStr(j)) = UCase(multiLineKeyStr(i)) Then
                    multiLineKeyStr(j) = ""
                End If
            Next
        Next

        'Rebuild KeyStr
        keyStr = ""
        ' Rows are joined with vbCrLf, with no trailing line break.
        For i = 1 To rws
            If multiLineKeyStr(i) <> "" Then
                If keyStr <> "" Then keyStr &= vbCrLf
                keyStr &= multiLineKeyStr(i)
            End If
        Next

        Return keyStr
    End Function

    ''' <summary>
    ''' Example: "Site#Age#" becomes Site, Age and an empty row, and the filter returns Site and Age
    ''' on two rows.
    ''' </summary>
    Public Function makeMultiLineStringFromEncodedKeys(ByVal encodedKeys As String) As String
        Dim keyStr As String
        'make multiline string out of encoded key string
        keyStr = Replace(encodedKeys, "#", vbCrLf)

        Return filterMultiLineKeyString(keyStr)

    End Function

    ''' <summary>
    ''' The inverse of makeMultiLineStringFromEncodedKeys: keys 1 to keys, each followed by "#".
    ''' Site and Age give "Site#Age#", and zero keys give "".
    ''' </summary>
    Private Function encodePropertyKeys(ByVal key() As String, ByVal keys As Integer) As String
        Dim enc As String = ""
        For i = 1 To keys
            enc = enc & key(i) & "#"
        Next
        Return enc

    End Function
    ''' <summary>
    ''' Stores the encoding as the eHEIDELBERGKEYS parameter and also returns it.
    ''' </summary>
    Private Function encodeAndSavePropertyKeys(ByVal key() As String, ByVal keys As Integer) As String
        Dim enc As String = encodePropertyKeys(key, keys)
        setParameter(pNameT.eHEIDELBERGKEYS, enc, True)
        Return enc
    End Function

    ''' <summary>
    ''' Restores the position and size saved by saveLastPositions. The parameter is parsed only
    ''' while the Static wdth is still empty. A word that is not all digits, or a value beyond the
    ''' screen-based limits, rejects the whole entry: the parameter is cleared and the current size
    ''' is kept.
    ''' </summary>
    Private Sub setupLastPositions()
        ' Any run-time error ends the method without a message, leaving the form where it is.
        On Error GoTo leave
        Static wdth As String = ""
        Dim keys(3) As String
        Dim i As Integer = 1, failedToRead As Boolean = False, toppos As Integer, lefpos As Integer, newWidth As Integer, newHeight As Integer
        If wdth = "" Then
            wdth = getParameter(pNameT.eEDITMEMBERPROPERTIESPOSITION)
            For n = 0 To 3
                keys(n) = getword(wdth, i)
                If Not isDigits(keys(n)) Then
                    failedToRead = True
                    Exit For
                End If
            Next n
            If Not failedToRead Then
                toppos = CInt(keys(0))
                ' Top and left must each leave at least 200 pixels of the primary screen, so the
                ' window stays reachable.
                If toppos > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 200 Then
                    failedToRead = True
                End If
                lefpos = CInt(keys(1))
                If lefpos > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - 200 Then
                    failedToRead = True
                End If
                newWidth = CInt(keys(2))
                If newWidth > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - 700 Then
                    failedToRead = True
                End If
                newHeight = CInt(keys(3))
                If newHeight > CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 1.3) Then
                    failedToRead = True
                End If
            End If
            If failedToRead Then
                setParameter(pNameT.eEDITMEMBERPROPERTIESPOSITION, "", False)
            Else
                lastTopPos = toppos : lastLeftPos = lefpos : lastWidth = newWidth : lastHeight = newHeight
                Me.Width = lastWidth : Me.Height = lastHeight
            End If

        End If
        ' Runs on every call, using either the saved values or the field defaults.
        Me.Top = lastTopPos : Me.Left = lastLeftPos
leave:
    End Sub
    ''' <summary>
    ''' Writes top, left, width and height separated by spaces, the format setupLastPositions reads
    ''' back, e.g. "120 300 900 600".
    ''' </summary>
    Private Sub saveLastPositions()
        Dim settings As String

        lastTopPos = Me.Top : lastLeftPos = Me.Left : lastWidth = Me.Width : lastHeight = Me.Height
        'save them
        settings = lastTopPos.ToString & " " & lastLeftPos.ToString & " " & lastWidth.ToString & " " & lastHeight
        setParameter(pNameT.eEDITMEMBERPROPERTIESPOSITION, settings, False)

    End Sub

    ''' <summary>
    ''' The saved size is applied before IAmLoaded is set, so the Resize events it raises skip
    ''' doResize; the explicit call below then lays the form out once.
    ''' </summary>
    Private Sub frmEditMemberProperties_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim jj As String = getParameter(pNameT.eEDITMEMBERPROPERTIESPOSITION)
        setupLastPositions()
        IAmLoaded = True
        doResize()
    End Sub
#End Region
#Region "Lifecycle"
    ''' <summary>
    ''' Only sets the title; editProperties takes the snapshot and runs the dialog.
    ''' </summary>
    Public Function editFileProperties(ByVal shortName As String, ByVal aHeader As clsTextBlock) As Boolean
        Me.Text = "Edit file properties for " & shortName
        Return editProperties(aHeader)
    End Function

    Public Function editMemberProperties(ByVal headTxt As String, ByVal aHeader As clsTextBlock) As Boolean
        decHeader = aHeader
        If Not decHeader Is Nothing Then
            originalSettings = decHeader.encodeAsKeyedInfo(True)
        Else
            originalSettings = ""
        End If

        Me.Text = headTxt

        editMemberProperties = editProperties(aHeader)
    End Function
    ''' <summary>
    ''' Runs the whole edit: snapshot, field build, modal dialog, then either restore or save. It
    ''' returns True only when the dialog ended without Cancel and the header's encoding differs
    ''' from the snapshot.
    ''' </summary>
    Public Function editProperties(ByVal aHeader As clsTextBlock) As Boolean
        decHeader = aHeader
        If Not decHeader Is Nothing Then
            originalSettings = decHeader.encodeAsKeyedInfo(True)
        Else
            originalSettings = ""
        End If

        ' Cleared so that a Cancel from an earlier showing on this instance does not count.
        cancelled = False
        initializeScrollPanel(targetPanel)
        grpNameList.Visible = False
        doResize()

        _showsContentNow = True : sortValues()
        ' Blocks until OK, Cancel or the window's close box closes the form. Only Cancel sets
        ' cancelled, so closing with the close box keeps the edits.
        Me.ShowDialog()

        editProperties = False
        If cancelled Then
            'restore the original Settings
            decHeader.clearPropertyvalues()
            decHeader.decodeKeyedInfoAndComments(originalSettings)
        Else
            ' Text box values reach the header only here, in Copy and in Paste.
            saveTextBoxData() 'copy from textboxes to header
            editProperties = (decHeader.encodeAsKeyedInfo(True) <> originalSettings)
        End If
    End Function
#End Region
#Region "GroupBox edit PropertyNames"
    Private Sub cmdSetDefaultNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdSetDefaultNames.Click
        ' Only fills the list; nothing is stored until Save is clicked.
        txtEditNames.Text = makeMultiLineStringFromEncodedKeys(treelib.encodedKeysDefault)
    End Sub

    Private Sub cmdSetCurrentNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdSetCurrentNames.Click
        txtEditNames.Text = makeMultiLineStringFromEncodedKeys(treelib.encodedKeysParameter)
    End Sub

    Private Sub cmdAddSampleNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddSampleNames.Click
        ' The filter that follows drops any appended key already in the list, so the existing rows
        ' keep their places.
        txtEditNames.Text &= sampleKeys()
        filterTxtEditNames(False)
    End Sub


    ''' <summary>
    ''' Rebuilds the fields for the current tagName list after the key list has changed. ccc goes in
    ''' as a placeholder and comes back as the content width.
    ''' </summary>
    Private Sub makeUpInputFields(ByVal targetPanel As Panel)
        Dim i As Integer 'sicherheitshalber
        On Error GoTo errorhandling
        Dim topPos As Integer = 15
        Dim ccc As Integer = 100
        createLabelsAndTextboxes(targetPanel, tagName, tagNames, topPos, ccc)
        loadDataToTextboxes()

        myScrollpanel.resizeInnerPanel(ccc + 15, topPos + 10)

        myScrollpanel.reset()
        targetPanel.Visible = True : Exit Sub
' A failure skips the remaining steps.
errorhandling:
        i = 0
    End Sub

    ''' <summary>
    ''' Builds the key list as the parameter keys followed by any header keys not among them,
    ''' cleaned, and refills tagName and tagNames. Example: the parameter "Site#Age#" and a header
    ''' that also holds Species give Site, Age, Species.
    ''' </summary>
    Private Function getCurrentKeys() As Boolean
        Dim adefault As String = encodedKeysExtended(treelib.encodedKeysParameter)
        Dim multiLineStr As String = makeMultiLineStringFromEncodedKeys(adefault)
        getRowsFromMultiRowString(multiLineStr, tagName, tagNames)

        Return True
    End Function
    ''' <summary>
    ''' create the labeltexts from the keys of an array of the keys
    ''' </summary>
    ''' <param name="panelToUse"></param>
    ''' <param name="key"></param>
    ''' <param name="keys"></param>
    ''' <param name="freeTop"></param>
    ''' <param name="newWidth"></param>
    ''' <remarks></remarks>
    Private Sub createLabelsAndTextboxes(ByVal panelToUse As Panel, ByVal key() As String, ByVal keys As Integer, ByRef freeTop As Integer, ByRef newWidth As Integer)
        ' Replaces every control on panelToUse with one label and one text box per key, stacks the
        ' rows from top 15, and right-aligns the labels to the widest. It returns the bottom
        ' through freeTop and the total width through newWidth. The layout loops run to tagNames,
        ' which both callers pass as keys.
        Dim i As Integer, amIExtraExtraElement As Boolean, s As String, maxw As Integer

        ' Clear existing controls
        Do While panelToUse.Controls.Count > 0
            ' Dispose also removes the control from the panel, so index 0 is always the next
            ' control and the loop ends when the panel is empty.
            panelToUse.Controls(0).Dispose()
        Loop

        freeTop = 15 'start text 15 distance from top of panel
        ' The arrays are sized keys + 1 so indices run from 1 to keys; slot 0 stays Nothing.
        ReDim myLabel(keys) : ReDim myTextbox(keys)
        For i = 1 To keys ' the new labels as per the tagnames via setting the ordinary labels as per the phase name!
            myLabel(i) = New Label()
            ' Measured once, from the first new label before AutoSize is set. A COMMENT field gets
            ' three extra label heights.
            If stdLabelHeight = 0 Then _
                stdLabelHeight = myLabel(i).Height : labelVerticalDistance = stdLabelHeight + verticalPadding : _
                extraCommentsHeight = stdLabelHeight * 3
            myLabel(i).Text = key(i)
            panelToUse.Controls.Add(myLabel(i))
            myTextbox(i) = New TextBox()
            myTextbox(i).Tag = key(i)
            panelToUse.Controls.Add(myTextbox(i))
        Next i
        'labels:
        maxw = 0
        For i = 1 To tagNames ' the new labels as per the tagnames via setting the ordinary labels as per the phase name!
            With myLabel(i)
                ' A key named COMMENT, in any letter case, gets a taller row and a multi-line text
                ' box.
                amIExtraExtraElement = (UCase(.Text) = "COMMENT")
                .AutoSize = True
                .Top = freeTop
                If amIExtraExtraElement Then
                    ' With a label height of 23 and padding of 1, an ordinary row advances 24
                    ' pixels and a COMMENT row advances 24 + 2 + 69 = 95.
                    freeTop += labelVerticalDistance + 2 + extraCommentsHeight
                Else
                    freeTop += labelVerticalDistance
                End If

                maxw = Max(maxw, .Width)
            End With
        Next

        For i = 1 To tagNames
            With myLabel(i)
                ' Right-aligns each label so its right edge sits at maxw + 10.
                .Left = maxw - .Width + 10 : s = .Text
            End With
            With myTextbox(i)
                .Top = myLabel(i).Top - 4
                ' Text boxes start 7 pixels past the label column. With a widest label of 80, they
                ' start at 97 and newWidth becomes 697.
                .Left = 10 + maxw + 7
                .Width = 600
                If UCase(myLabel(i).Text) = "COMMENT" Then
                    .Height = stdLabelHeight + extraCommentsHeight
                    .Multiline = True : .ScrollBars = ScrollBars.Vertical
                End If
            End With
        Next
        newWidth = 10 + maxw + 7 + 600

        ' A small black marker at the bottom-right corner of the content.
        Dim vb As New Label
        With vb
            .Width = 10 : .Height = 10
            .Left = newWidth : .Top = freeTop
            .BackColor = Color.Black
        End With
        panelToUse.Controls.Add(vb)

    End Sub
    ''' <summary>
    ''' Boxes are never made narrower than 600, the width they were created with.
    ''' </summary>
    Private Sub shrinkOrExpandTextboxes(ByVal txtBoxWidth As Integer)
        Dim i As Integer
        For i = 1 To tagNames
            With myTextbox(i)
                If txtBoxWidth > 600 Then
                    .Width = txtBoxWidth
                Else
                    .Width = 600
                End If
            End With
        Next i
    End Sub
#End Region
    Private Sub cmdShowContent_Click(sender As System.Object, e As System.EventArgs) Handles cmdShowContent.Click
        cmdShowContent_Click()
    End Sub
    Private Sub cmdShowContent_Click()
        ' Flips the display mode, re-stacks the rows and updates the button caption.
        _showsContentNow = Not _showsContentNow : sortValues()
    End Sub
    Private Sub sortValues()
        If _showsContentNow Then
            sortbyNonEmptyValues()
        Else
            restoreOrder()
        End If
        syncShowContentButton()
    End Sub

    ''' <summary>
    ''' The caption names what the next click will do: while filled values are listed first, it
    ''' offers to restore the key order.
    ''' </summary>
    Private Sub syncShowContentButton()
        If _showsContentNow Then
            cmdShowContent.Text = "Restore sort order"
        Else
            cmdShowContent.Text = "Show content"
        End If
    End Sub
    ''' <summary>
    ''' Two passes: rows with a value first, then empty ones, each in key order.
    ''' positionLabelAndTextbox advances freetop through ByRef, so the second pass continues below
    ''' the first.
    ''' </summary>
    Private Sub sortbyNonEmptyValues()
        Dim freetop As Integer = 15

        For ix = 1 To tagNames
            If myTextbox(ix).Text <> "" Then
                positionLabelAndTextbox(ix, freetop)
            End If
        Next
        For ix = 1 To tagNames
            If myTextbox(ix).Text = "" Then
                positionLabelAndTextbox(ix, freetop)
            End If
        Next
    End Sub

    Private Sub restoreOrder()
        Dim freetop As Integer = 15

        For ix = 1 To tagNames
            positionLabelAndTextbox(ix, freetop)

        Next
    End Sub
    ''' <summary>
    ''' Places row ix at freeTop and moves freeTop down by the row height, using the same COMMENT
    ''' rule as createLabelsAndTextboxes.
    ''' </summary>
    Private Sub positionLabelAndTextbox(ByVal ix As Integer, ByRef freeTop As Integer)
        With myLabel(ix)
            .Top = freeTop
            myTextbox(ix).Top = freeTop
            If UCase(.Text) = "COMMENT" Then
                freeTop += labelVerticalDistance + 2 + extraCommentsHeight
            Else
                freeTop += labelVerticalDistance
            End If
        End With
    End Sub

    ''' <summary>
    ''' Removes labels and text boxes that sit directly on the form, not those on targetPanel, and
    ''' empties both arrays.
    ''' </summary>
    Private Sub removeControls()
        Dim i As Integer 'sicherheitshalber
        On Error GoTo errorhandling
        Dim ctl As System.Windows.Forms.Control
        For Each ctl In Me.Controls
            If TypeOf ctl Is Label Or TypeOf ctl Is TextBox Then
                Me.Controls.Remove(ctl)
            End If
        Next
        ReDim myLabel(-1) : ReDim myTextbox(-1)
        Exit Sub
errorhandling:
        i = 0
    End Sub

    ''' <summary>
    ''' Tag holds the key, so each box shows the header's value for its own key.
    ''' </summary>
    Private Sub loadDataToTextboxes()
        Dim i As Integer
        For i = 1 To tagNames
            With myTextbox(i)
                .Text = decHeader(.Tag.ToString, False)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Checks if textbox data is different from txtheader data
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function someTextBoxUpdated() As Boolean
        ' Stops at the first box whose text differs from the header; if the loop finishes, the
        ' function returns the Boolean default, False.
        Dim i As Integer
        For i = 1 To tagNames
            With myTextbox(i)
                If decHeader(.Tag.ToString, False) <> .Text Then
                    Return True
                End If
            End With
        Next
    End Function

    ''' <summary>
    ''' Runs untag on each row that looksastagged accepts and rejoins the rows with vbCrLf; empty
    ''' input gives "". This overload returns a 0-based array, unlike the ByRef one.
    ''' </summary>
    Private Function untagComment(ByVal commentTxt As String) As String
        Dim i As Integer, commentrows() As String

        If commentTxt = "" Then Return ""

        commentrows = getRowsFromMultiRowString(commentTxt)

        untagComment = ""
        For i = 0 To commentrows.Length - 1
            If looksastagged(commentrows(i)) Then
                commentrows(i) = untag(commentrows(i))
            End If
            If i > 0 Then untagComment &= vbCrLf
            untagComment &= commentrows(i)
        Next

    End Function
    ''' <summary>
    ''' Leaves cancelled False, so editProperties saves the text boxes once the dialog has closed.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Set before Close because editProperties reads it after ShowDialog returns.
        cancelled = True
        Me.Close()
    End Sub
    Private Sub frmEditMemberProperties_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        If IAmLoaded Then doResize()
    End Sub

    ''' <summary>
    ''' Lays out the name group box, the scroll panel and the button row from the form's current
    ''' size. Any error ends the layout at that point.
    ''' </summary>
    Private Sub doResize()
        'rechten Panelrand einhalten
        On Error GoTo leave
        Dim topforbuttons As Integer

        Dim leftofscrollpanel As Integer = 15 ' right from the groupbox
        ' With the name list open, the scroll panel moves to the right of it by its width plus 15.
        If grpNameList.Visible Then leftofscrollpanel += grpNameList.Width + 15 'to the right of the groupbox

        Dim rightmargin As Integer = 20
        With grpNameList ' Left, then top, then height
            .Top = 10
            .Left = 15
            .Height = Me.Height - 50
        End With
        topforbuttons = cmdOK.Height + 7
        ' make scroll adapted to window
        With myScrollpanel ' Left, then top, then height

            .Top = 10
            .Left = leftofscrollpanel

            Dim panelwith As Integer = Me.Width - .Left - rightmargin
            Dim panelheight As Integer = Me.Height - topforbuttons - 60
            .Size = New Size(panelwith, panelheight)

            ' Example: a form 1200 wide with the list closed gives a panel 1200 - 15 - 20 = 1165
            ' wide, so the inner panel is fitted and the text boxes grow to 995. At 800 or less,
            ' the boxes keep their width.
            If panelwith > 800 Then
                .fitInnerPanelWidth() : shrinkOrExpandTextboxes(panelwith - 170)
            End If

        End With

        With cmdOK
            ' The button row sits 10 pixels below the panel. Cancel is at the right edge, with OK
            ' and Show content to its left at 5-pixel gaps, clamped at 0. The names, Copy and
            ' Paste buttons start at the panel's left.
            .Top = myScrollpanel.Top + myScrollpanel.Height + 10
            cmdCancel.Top = cmdOK.Top
            cmdShowContent.Top = cmdOK.Top
            cmdDoEditPropertyNames.Top = .Top
            cmdCopy.Top = .Top
            cmdPaste.Top = .Top
            With cmdCancel ' Left, then top, then height
                cmdCancel.Left = Me.DisplayRectangle.Width - cmdCancel.Width - 15
                cmdOK.Left = Max(0, cmdCancel.Left - cmdOK.Width - 5)
                cmdShowContent.Left = Max(0, cmdOK.Left - cmdShowContent.Width - 5)

                cmdDoEditPropertyNames.Left = leftofscrollpanel
                With cmdDoEditPropertyNames
                    .Left = leftofscrollpanel
                    cmdCopy.Left = .Left + .Width + 5
                End With
                cmdPaste.Left = cmdCopy.Left + cmdCopy.Width + 5
                ' Copy and Paste are hidden while the name list is open.
                cmdCopy.Visible = Not (grpNameList.Visible) : cmdPaste.Visible = Not (grpNameList.Visible)
            End With 'cmdShowContent
        End With 'cmdOK
        Exit Sub
leave:
    End Sub

    ''' <summary>
    ''' Cleans the name list in place and, with doSort, also sorts the cleaned rows with
    ''' itemsComparer. An empty list is left untouched.
    ''' </summary>
    Private Sub filterTxtEditNames(ByVal doSort As Boolean)
        Dim keyStr As String = txtEditNames.Text

        If keyStr = "" Then Exit Sub

        keyStr = filterMultiLineKeyString(keyStr)

        If doSort Then
            Dim oldkeys() As String = Nothing
            oldkeys = getRowsFromMultiRowString(keyStr)

            If oldkeys.Length >= 1 Then
                Array.Sort(oldkeys, New itemsComparer(Me))

                keyStr = oldkeys(0)
                For j = 1 To oldkeys.Length - 1
                    keyStr &= vbCrLf & oldkeys(j)
                Next
            End If
        End If

        txtEditNames.Text = keyStr
    End Sub
    Public Class itemsComparer
        Implements IComparer

        Private thisForm As frmEditMemberProperties
        Public Sub New(ByVal form As frmEditMemberProperties)
            thisForm = form
        End Sub

        ''' <summary>
        ''' Case-insensitive comparison scaled by the form's sortOrder. With sortOrder 1, keys for
        ''' which isSyreniaTag is true come first and the rest run from Z to A, so Age, Site becomes
        ''' Site, Age. With -1 both orders reverse.
        ''' </summary>
        Function Compare(x As [Object], y As [Object]) As Integer Implements IComparer.Compare
            Dim s1 As String = UCase(CStr(x)), s2 As String = UCase(CStr(y))
            If isSyreniaTag(s1) And Not isSyreniaTag(s2) Then Return -1 * thisForm.sortOrder
            If isSyreniaTag(s2) And Not isSyreniaTag(s1) Then Return 1 * thisForm.sortOrder
            If s1 < s2 Then Return 1 * thisForm.sortOrder
            If s1 = s2 Then Return 0
            Return -1 * thisForm.sortOrder
        End Function
    End Class
    Private Sub cmdSortNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdSortNames.Click
        ' sortOrder starts at -1, so the first click sorts with 1.
        sortOrder = -sortOrder
        filterTxtEditNames(True)
    End Sub

    ''' <summary>
    ''' Cleans the list, stores it as the key parameter, and rebuilds the fields from the new keys,
    ''' with header keys still added after them. It then records the text so closing the list no
    ''' longer prompts.
    ''' </summary>
    Private Sub cmdSaveNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdSaveNames.Click
        filterTxtEditNames(False)

        Dim enc As String, key() As String = Nothing, keys As Integer = 0
        'get the encoded key string parameter from the multiline string
        getRowsFromMultiRowString(txtEditNames.Text, key, keys)
        'rewrite multiline string into the encoded key string parameter
        enc = encodeAndSavePropertyKeys(key, keys)


        getCurrentKeys()
        makeUpInputFields(targetPanel)
        doResize()
        editNamesAtOldOrSavedTxt = txtEditNames.Text
    End Sub

    Private Sub grpNameList_Resize(sender As Object, e As System.EventArgs) Handles grpNameList.Resize
        ' Keeps Save and Close 10 pixels above the group box's bottom and lets the text box fill
        ' the space above them, with a minimum height of 10.
        cmdSaveNames.Top = grpNameList.Height - cmdSaveNames.Height - 10
        cmdCloseNames.Top = cmdSaveNames.Top
        txtEditNames.Height = Max(10, cmdSaveNames.Top - txtEditNames.Top - 10)
    End Sub

    Private Sub cmdAddPropertyNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdDoEditPropertyNames.Click
        ' Opens the list showing the same cleaned keys as the fields, and takes that text as the
        ' baseline for txtEditNamesUpdated.
        If Not grpNameList.Visible Then
            Dim adefault As String = encodedKeysExtended(treelib.encodedKeysParameter)
            txtEditNames.Text = makeMultiLineStringFromEncodedKeys(adefault)
            editNamesAtOldOrSavedTxt = txtEditNames.Text
            grpNameList.Visible = True : doResize() : Me.Height += 1
        End If
    End Sub

    Private Sub frmEditMemberProperties_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, whether by OK, Cancel or the close box.
        saveLastPositions()
    End Sub


    Private Function txtEditNamesUpdated() As Boolean
        Return (txtEditNames.Text <> editNamesAtOldOrSavedTxt)
    End Function

    Private Sub cmdCloseNames_Click(sender As System.Object, e As System.EventArgs) Handles cmdCloseNames.Click
        If txtEditNamesUpdated() Then
            ' Choosing Cancel in the prompt keeps the list open with its edits.
            If MsgBox("Ignore changes?", MsgBoxStyle.OkCancel, "The list has been changed! Ignore?") <> MsgBoxResult.Ok Then Exit Sub
        End If
        grpNameList.Visible = False : doResize() : Me.Height += 1
    End Sub

    Private Sub cmdCopy_Click(sender As System.Object, e As System.EventArgs) Handles cmdCopy.Click
        ' Text box edits go to the header first, so the clipboard holds what is on screen. The
        ' first line is the marker that Paste checks for.
        saveTextBoxData()
        Dim txt As String = "CDendro properties:" & vbCrLf & decHeader.HeidelbergInfoToWrite(False, "", True)
        My.Computer.Clipboard.SetText(CStr(txt))
    End Sub

    ''' <summary>
    ''' The counterpart of Copy: takes "CDendro properties:" followed by Key=Value lines from the
    ''' clipboard into the header, the COMMENT lines together as the comment, and reloads the text
    ''' boxes.
    ''' </summary>
    Private Sub cmdPaste_Click(sender As System.Object, e As System.EventArgs) Handles cmdPaste.Click
        Dim rows() As String = New String() {}, nRows As Integer = 0
        Dim p As Integer, key As String, pastedComment As String = Nothing
        Dim txt As String = My.Computer.Clipboard.GetText()
        If Not txt.StartsWith("CDendro properties:") Then
            MsgBox("The clipboard holds no CDendro properties!", , "Paste")
            Exit Sub
        End If
        ' Edits not yet in the header are kept; pasted keys overwrite them.
        saveTextBoxData()
        getRowsFromMultiRowString(txt, rows, nRows)
        ' Rows are 1-based, so starting at 2 skips the marker line.
        For i As Integer = 2 To nRows
            p = InStr(rows(i), "=")
            ' p > 1 requires a non-empty key. The value is everything after the first "=", so
            ' "Site=A=B" sets Site to "A=B". The key is trimmed but the value is not.
            If p > 1 Then
                key = Trim(Mid(rows(i), 1, p - 1))
                If UCase(key) = "COMMENT" Then
                    ' Several COMMENT rows are joined with line breaks: "COMMENT=one" and
                    ' "COMMENT=two" give one and two on two rows.
                    pastedComment = If(pastedComment Is Nothing, "", pastedComment & vbCrLf) & Mid(rows(i), p + 1)
                Else
                    decHeader(key) = Mid(rows(i), p + 1)
                End If
            End If
        Next i
        If pastedComment IsNot Nothing Then decHeader.comment(False) = pastedComment
        ' New keys get their own fields.
        getCurrentKeys()
        makeUpInputFields(targetPanel)
        doResize()
        ' Reapplies the current display mode to the rebuilt rows.
        sortValues()
    End Sub

    ''' <summary>
    ''' The inverse of loadDataToTextboxes: each text box value goes back to its key in the header.
    ''' </summary>
    Private Sub saveTextBoxData()
        Dim i As Integer
        For i = 1 To tagNames
            With myTextbox(i)
                ' Every key is written, including those with empty text.
                decHeader(.Tag.ToString) = .Text
            End With
        Next
    End Sub
End Class
