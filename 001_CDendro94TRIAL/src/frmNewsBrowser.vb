''' <summary>
''' Fetches a news file, joins its entries newer than a last-seen date into one HTML string and
''' shows it in an embedded browser form that is reused, because a user close only hides it.
''' displaySyreniaNews drives the flow: it calls fetchSyreniaNews with the stored last-seen date,
''' shows the HTML through displayNews and showNewsFrame, and saves the new last-seen date and next
''' check day in parameters. fetchSyreniaNews also records the first #LINK address, which
''' btnOpenLink_Click makes absolute and opens through the shell. Dates are handled as strings and
''' compared as text.
''' </summary>
Public Class frmNewsBrowser
    ''' <summary>
    ''' Set by Load; tells showNewsFrame whether the form still has to be shown for the first time.
    ''' </summary>
    Dim _IAmLoaded As Boolean = False
    ''' <summary>
    ''' The first #LINK address from the latest fetch; an empty value means the link button stays
    ''' hidden.
    ''' </summary>
    Dim linkAddress As String = ""

    Private Sub frmNewsBrowser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _IAmLoaded = True
    End Sub
    ''' <summary>
    ''' The first call shows the form owned by mdiDendro. Later calls only unhide it and bring it to
    ''' the front, since a user close merely hid it.
    ''' </summary>
    Public Sub showNewsFrame()
        If Not _IAmLoaded Then
            Me.Owner = mdiDendro
            Me.Show()
        Else
            Me.Visible = True
            Activate()
        End If

    End Sub

    ''' <summary>
    ''' A user close becomes a hide, so the instance, its browser content and _IAmLoaded survive.
    ''' Any other close reason lets the form close.
    ''' </summary>
    Private Sub frmNewsBrowser_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            Me.Visible = False
            e.Cancel = True
            btnOpenLink.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Returns True when the file produced any content. news then holds HTML if at least one entry
    ''' is newer than lastDateSeen, and is empty otherwise. lastDateSeen becomes the newest entry
    ''' date not after today. Any runtime error jumps to L0 and returns False.
    ''' </summary>
    Function fetchSyreniaNews(ByRef lastDateSeen As String, ByRef news As String, ByRef erMsg As String) As Boolean
        'Returns True if news is available,
        'filters out all news older than lastDateSeen from the news file

        Dim latestDateSeen As String = ""
        Dim htmcWebnews As String = ""
        Dim webnews As String = ""
        Dim cont As String = ""
        Dim firstLine As String = ""
        Dim rows, r, pos As Integer
        Dim word1, word2 As String
        Dim newsDate As String = ""
        Dim hasNews As Boolean
        Dim lastDateReached As Boolean
        Dim phpstuff As String = ""
        Dim cybisnewsfile As String

        On Error GoTo L0

        linkAddress = "" 'Any previous link address should be forgotten now (if any..)

        ' A saved date later than today would hide every entry, so it is dropped and all entries
        ' qualify.
        If lastDateSeen > compactToday() Then lastDateSeen = ""

        phpstuff = frmAbout.php_versionInfo()
        htmcWebnews = ""
        hasNews = False
        lastDateReached = False

        cybisnewsfile = frmAbout.webNewsServerFile()
        ' The version query from frmAbout is appended only to http: addresses; other sources are
        ' read as given.
        If LCase(cybisnewsfile).StartsWith("http:") Then
            cybisnewsfile = cybisnewsfile & phpstuff
        End If


        erMsg = ""

        webnews = getExternal.fileContent(cybisnewsfile, erMsg)

        ' Send each line to an array of strings:
        Dim s(0) As String
        rows = 0
        ' An empty file with no error leaves rows at 0, which returns False without a message.
        If Not webnews = "" And erMsg = "" Then
            getRowsFromMultiRowString(webnews, s, rows)

        ElseIf Not erMsg = "" Then
            erMsg = "Syrenia weekly news lookup is currently not available at syrenia.se" & vbCrLf & "Please try again later!" & vbCrLf & "Error message: " & erMsg
            Return False
        End If



        If rows > 0 Then

            For r = 1 To rows
                firstLine = ""
                word1 = ""
                word2 = ""
                cont = ""
                firstLine = s(r)
                'A row on the form "#DATE yymmdd" starts a news item; other rows contain HTML formatted news.
                pos = 1
                ' getWord advances pos, so cont is the rest of the line after the first word,
                ' taken before the second word is read.
                word1 = getWord(firstLine, pos)
                cont = Trim(Mid(firstLine, pos))
                word2 = getWord(firstLine, pos)

                If word1 = "#DATE" Then
                    newsDate = word2

                    ' Tracks the newest date not after today, which becomes the new last-seen
                    ' date.
                    If latestDateSeen < newsDate And newsDate <= compactToday() Then
                        latestDateSeen = newsDate
                    End If
                    'Handle the first news to display:
                    If newsDate <= lastDateSeen Then
                        lastDateReached = True
                        Exit For
                    Else
                        If Not htmcWebnews = "" Then htmcWebnews = htmcWebnews & "<br/>" & vbCrLf
                        hasNews = True
                    End If
                ElseIf word1 = "#LINK" And linkAddress = "" Then
                    linkAddress = cont
                    Me.btnOpenLink.Visible = Not linkAddress = ""
                ElseIf word1.StartsWith("#") Then
                    ' Do nothing
                Else
                    ' Lines that are not # markers, including any before the first #DATE, are
                    ' copied as HTML content, one per line.
                    If Not htmcWebnews = "" Then htmcWebnews = htmcWebnews & vbCrLf
                    htmcWebnews = htmcWebnews & firstLine

                End If
            Next r

            If hasNews Then
                ' After an early exit the file's closing tags were skipped, so they are added
                ' here.
                If lastDateReached Then htmcWebnews = htmcWebnews & vbCrLf & "</body>" & vbCrLf & "</html>"
            End If

            If Not htmcWebnews = "" Then
                If latestDateSeen > compactToday() Then latestDateSeen = compactToday()
                ' Content from header lines alone still counts as a successful fetch but yields no
                ' news.
                If hasNews Then
                    news = htmcWebnews
                Else
                    news = ""
                End If
                lastDateSeen = latestDateSeen
                Return True
            End If
        Else
            Return False
        End If

L0:
        Return False

    End Function

    Private Sub displayNews(ByVal news As String)
        web.DocumentText = news
        showNewsFrame()
    End Sub
    Public Sub displaySyreniaNews(ByVal all As Boolean, ByVal requestedByUser As Boolean)
        Dim lastDateSeen As String = parameters.p_LastNewsdateSeen
        If all = True Then lastDateSeen = ""
        Dim newsstring As String = ""
        Dim erMsg As String = ""

        useWaitCursorSet()
        syrenia_DoEvents(0)
        ' On success the last-seen date and next check day are saved even when nothing new was
        ' shown. Fetch failures produce messages only when the user asked.
        If fetchSyreniaNews(lastDateSeen, newsstring, erMsg) = True Then
            useWaitCursorReset()
            If Not newsstring = "" Then
                Me.displayNews(newsstring)
            Else
                If requestedByUser = True Then
                    MsgBox("There are no news to be displayed!")
                End If
            End If
            parameters.p_LastNewsdateSeen = lastDateSeen
            parameters.setParameter(parameters.pNameT.eLASTNEWSDATESEEN, parameters.p_LastNewsdateSeen, False)

            ' News displayed, the next check is set to next week
            parameters.p_nextNewsDay = compactNextWeek()
            parameters.setParameter(parameters.pNameT.eNEXTNEWSDAY, parameters.p_nextNewsDay, True)
        ElseIf requestedByUser = True Then
            useWaitCursorReset()
            If Not erMsg = "" Then
                MsgBox(erMsg)
            ElseIf all Then
                MsgBox("There are no news to be displayed!")
            End If

        Else
            useWaitCursorReset()
        End If
    End Sub

    Private Sub frmNewsBrowser_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        With btnClose
            ' Keeps the close button 20 from the bottom-right corner of the client area, with the
            ' link button stacked 10 above it.
            .Left = Me.DisplayRectangle.Width - .Width - 20
            .Top = Me.DisplayRectangle.Height - .Height - 20
        End With

        With Me.btnOpenLink
            .Left = btnClose.Left
            .Top = btnClose.Top - .Height - 10
        End With
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnOpenLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenLink.Click
        If Not Me.linkAddress = "" Then
            Dim goHere As String = Me.linkAddress
            ' Relative links are joined to frmAbout.webServer with exactly one slash: the link
            ' /page and the server S/ give S/page.
            If Not goHere.StartsWith("http://") AndAlso Not goHere.StartsWith("https://") Then
                If Mid(goHere, 1, 1) = "/" Then goHere = Mid(goHere, 2)
                Dim server As String = frmAbout.webServer
                If Mid(server, server.Length, 1) = "/" Then server = Mid(server, 1, server.Length - 1)
                goHere = server & "/" & goHere
            End If

            Dim target As Uri = Nothing
            ' Only absolute http or https addresses are opened, by the shell's default handler.
            ' Anything else is ignored, but the form still closes.
            If Uri.TryCreate(goHere, UriKind.Absolute, target) AndAlso _
               (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
                Using aProcess As New System.Diagnostics.Process()
                aProcess.StartInfo.FileName = target.AbsoluteUri
                aProcess.StartInfo.UseShellExecute = True
                aProcess.Start()
                aProcess.Refresh()
                End Using
            End If
            Me.Close()

        End If
    End Sub
End Class
