''' <summary>
''' Builds an HTML report with one table per open collection, listing each enabled, connected
''' member's ring count and start and end years, and optionally adding the collection comment and a
''' timelines GIF. createListOfMembers fills frmCollections from mdiDendro and shows the dialog only
''' when no collection is unsaved. btnOK_Click then reads the options and asks for a file name.
''' setupSortedListOfNonEmptyFrmCollections builds sorted keys in collectionNames, and each key is
''' resolved back through frmCollectionFromKey and rendered by createReportFromFrmCollection. These
''' steps share the frmCollections and collectionNames fields, so they only work in that order.
''' </summary>
Public Class frmCreateListOfMembers
    ''' <summary>
    ''' Set true by Load and false by FormClosed, so other code can tell whether the dialog is
    ''' currently open.
    ''' </summary>
    Public IAmLoaded As Boolean = False
    Private includeTimeLinesDiagrams As Boolean = True
    Private displayAllRadii As Boolean = True
    Private withCollectionComments As Boolean = False
    Private reportFileName As String = ""

    Private report As String = ""
    Private frmCollections As List(Of frmCollection)
    Private collectionNames As New List(Of String)
    Public sortByName As Boolean = False
    Public sortByEndYearDescending As Boolean = True
    Public sortbyEndYearAscending As Boolean = False


    Private Sub frmCreateListOfMembers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IAmLoaded = True
    End Sub

    Private Sub frmCreateListOfMembers_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        IAmLoaded = False
    End Sub


    Public Sub createListOfMembers()
        Dim txt As String
        Dim aFrmCollection As frmCollection

        ' The list is refetched on every call, and btnOK_Click and frmCollectionFromKey work on
        ' this snapshot.
        frmCollections = mdiDendro.getListOfFrmCollections  ' We take the existing collections.
        txt = ""
        ' Check for unsaved collections
        For Each aFrmCollection In frmCollections
            If aFrmCollection.formInfo.unSaved Then
                ' Names are joined by " and " plus a line break, so two unsaved files a and b read
                ' "a and", then "b" on the next line.
                If txt <> "" Then txt &= " and " & vbCrLf
                txt &= aFrmCollection.formInfo.fileNameNoPath
            End If
        Next
        If txt <> "" Then
            Call MsgBox("You first have to save " + txt, MsgBoxStyle.OkOnly, "Unsaved collections not allowed")
            Exit Sub
        End If
        ' The dialog is modal, so this returns only after OK or Cancel closes the form.
        Me.ShowDialog()
    End Sub

    Private Function getReportFileName(ByRef reportName As String) As Boolean
        ' Static keeps the last chosen report name across calls, so only the first dialog defaults
        ' to index.htm.
        Static initialPath As String = "" ' Note that it is declared static.

        ' Any runtime error jumps to label 100, where the dialog is still disposed.
        On Error GoTo 100
        Dim displayDialog As SaveFileDialog
        getReportFileName = False
        displayDialog = New SaveFileDialog
        If initialPath <> "" Then
            displayDialog.FileName = initialPath
        Else
            displayDialog.FileName = "index.htm"
        End If
        displayDialog.Title = "Name for html report file. Best use an empty directory!"
        displayDialog.OverwritePrompt = True ' Added on February 10, 2013
        displayDialog.Filter = ".html files (*.htm, *.html)|*.htm;*.html"
        If displayDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            reportName = displayDialog.FileName
            ' An empty name leaves the result False and keeps the previous initialPath.
            If reportName <> "" Then
                getReportFileName = True
                initialPath = reportName
            End If
        End If
100:
        If displayDialog IsNot Nothing Then
            displayDialog.Dispose()
        End If
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim aFrmCollection As frmCollection
        Dim directoryPath As String = ""
        Dim optionsText As String
        Dim collectionText As String
        withCollectionComments = chkWithCollectionComments.Checked
        includeTimeLinesDiagrams = chkIncludeTimeLinesDiagrams.Checked
        displayAllRadii = chkDisplayAllRadii.Checked

        ' reportFileName is filled ByRef, and a cancelled dialog leaves the form open with nothing
        ' written.
        If Not getReportFileName(reportFileName) Then
            Exit Sub
        End If
        ' directoryPath is later prefixed to each GIF file name, while the img tag uses only the
        ' bare name, so the images sit beside the report and resolve relative to it.
        removePath(reportFileName, directoryPath) ' When assigned a table name it may also contain a directory string
        report = "<html><body><center>"
        optionsText = txtHeader.Text
        If optionsText <> "" Then
            ' The header text goes into the page unescaped, so any markup typed into txtHeader is
            ' rendered as HTML.
            report &= "<h2>" & optionsText & "</h2>"

        End If
        ' When every collection has zero members, no file is written and the dialog stays open.
        If setupSortedListOfNonEmptyFrmCollections() Then
            For Each collectionText In collectionNames
                aFrmCollection = frmCollectionFromKey(collectionText)
                createReportFromFrmCollection(aFrmCollection, report, directoryPath)
            Next
            report &= vbCrLf & txtEndNotice.Text & vbCrLf & "</center></body></html>" & vbCrLf
            Call writeFile_NoEdit(reportFileName, report)
            ' The form is closed before the message box, so the question is asked without the
            ' dialog behind it.
            Me.Close()
            If MsgBox("Html data file in " & reportFileName, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                frmCollection.openReportInNewBrowser(reportFileName)
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each key is the sort text, then "#", then fullFilename. For year sorting the sort text is
    ''' the year padded to width 5, a space and fileName, so frmCollectionFromKey can later recover
    ''' the collection from the part after "#".
    ''' </summary>
    Public Function setupSortedListOfNonEmptyFrmCollections() As Boolean
        Dim count As Integer = 0
        Dim key As String = ""
        sortByName = rdSortCollectionsByName.Checked
        sortByEndYearDescending = rdSortCollectionsByEndYearDescending.Checked
        sortbyEndYearAscending = rdSortCollectionsByEndYearAscending.Checked
        collectionNames.Clear()
        For Each aFrmCollection As frmCollection In frmCollections
            ' Collections with no members are left out of the report entirely.
            If aFrmCollection.myCollection.memberCount > 0 Then
                If sortByName Then
                    key = aFrmCollection.formInfo.fileName
                Else
                    ' Notice that we must do sorting by EndYear because the sorting could not directly be within the reading of the collection notes from their files.
                    If sortByEndYearDescending Or sortbyEndYearAscending Then
                        key = zeroFilledSignedInteger(aFrmCollection.myCollection.yearDated, 5) & " " & aFrmCollection.formInfo.fileName
                    End If
                End If
                collectionNames.Add(key & "#" & aFrmCollection.formInfo.fullFilename)
                count += 1
            End If
        Next
        If count > 0 Then
            ' sortByName selects text comparison, and the descending flag only inverts the primary
            ' order, so ascending by year passes False for both flags.
            Call collectionNames.Sort(New stringComparer(sortByEndYearDescending, sortByName)) ' Sort the collections
            Return True
        End If
        Return False
    End Function

    Private Function frmCollectionFromKey(ByVal key As String) As frmCollection
        Dim filename As String
        Dim aFrmCollection As frmCollection
        Dim pos As Integer
        Dim path As String
        pos = 1
        ' After scanning to "#" and stepping past it, Mid returns the fullFilename part. Matching
        ' is on the full path, so collections with equal file names in different folders stay
        ' distinct.
        filename = scanto(key, pos, "#"c)
        pos = pos + 1
        path = Mid(key, pos)
        For Each aFrmCollection In frmCollections
            If aFrmCollection.formInfo.fullFilename = path Then
                Return aFrmCollection
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Orders collection keys either as plain lowercase text or by their leading signed number,
    ''' each optionally reversed.
    ''' </summary>
    Public Class stringComparer
        Implements System.Collections.Generic.IComparer(Of String)

        Private descending As Boolean = False
        Private textCompare As Boolean = False

        Public Sub New(ByVal toBeDescending As Boolean, ByVal toBeTextCompare As Boolean)
            descending = toBeDescending
            textCompare = toBeTextCompare
        End Sub

        Public Function Compare(ByVal x As String, ByVal y As String) As Integer Implements System.Collections.Generic.IComparer(Of String).Compare
            Dim xNr As Integer, yNr As Integer

            ' Lowercasing both sides makes the ordering ignore case in both modes.
            x = LCase(x)
            y = LCase(y)
            If textCompare Then
                If x < y Then
                    If descending Then
                        Return 1
                    Else
                        Return -1
                    End If
                ElseIf x = y Then
                    Return 0
                Else
                    If descending Then
                        Return -1
                    Else
                        Return 1
                    End If
                End If
            Else
                ' Comparing the leading numbers as integers keeps negative years in numeric order.
                xNr = signedNumberInFront(x)
                yNr = signedNumberInFront(y)
                If xNr < yNr Then
                    If descending Then
                        Return 1
                    Else
                        Return -1
                    End If
                ElseIf xNr = yNr Then
                    Dim xPre As String, yPre As String
                    Dim xPos As Integer = 1
                    Dim yPos As Integer = 1
                    Call getword(x, xPos)
                    Call getword(y, yPos)
                    xPre = Mid(x, xPos + 1)
                    yPre = Mid(y, yPos + 1)
                    If xPre < yPre Then
                        Return -1
                    ElseIf xPre > yPre Then
                        Return 1
                    Else
                        Return 0
                    End If
                Else
                    If descending Then
                        Return -1
                    Else
                        Return 1
                    End If
                End If
            End If
        End Function


    End Class

    ''' <summary>
    ''' Makes two passes over the members with the same disabled and disconnected filter. The first
    ''' pass counts rows and finds the year span, and the second writes the rows, so the image
    ''' rowspan matches the number of rows written.
    ''' </summary>
    Private Sub createReportFromFrmCollection(ByVal myFrmCollection As frmCollection, ByRef report As String, ByVal directoryPath As String)
        Dim memberCount As Integer = 0
        Dim commentArray() As String
        Dim commentLines As Integer
        Dim memberId As Integer
        ' These sentinels are replaced by the first counted member and are printed only when
        ' memberCount is above zero.
        Dim yearFrom As Integer = 9999
        Dim yearTo As Integer = -9999
        Dim comment As String
        For memberId = 1 To myFrmCollection.myCollection.memberCount()
            With myFrmCollection.myCollection.members(memberId)
                If Not .disabled And Not .disConnected Then
                    memberCount += 1
                    ' The start year is the end year minus the ring count plus 1, so an end year
                    ' of 1800 with 120 rings gives 1681.
                    yearFrom = Math.Min(yearFrom, (.yearDated(myFrmCollection.myCollection) - .years + 1))
                    yearTo = Math.Max(yearTo, .yearDated(myFrmCollection.myCollection))
                End If
            End With
        Next
        report &= vbCrLf
        report &= "<br>" & vbCrLf
        report &= "<table border=""1"" cellpadding=""1"" cellspacing=""0"">" & vbCrLf
        report &= "<tr><td colspan=""5"" align=""center""><big><big><b>" & myFrmCollection.formInfo.fileName & "</b></big></big><br/> " & vbCrLf
        report &= "<small>" & myFrmCollection.formInfo.fullFilename & "</small>"
        If memberCount = 0 Then
            report &= "<br/>" & vbCrLf & "---No checked members---"
        Else
            report &= "<br/><big><b>" & vbCrLf & memberCount.ToString & " checked members." & " Collection dated to " & yearFrom.ToString & " - " & yearTo.ToString & ".</b></big>"

        End If
        report &= "</td></tr>"
        If withCollectionComments Then
            comment = myFrmCollection.myCollection.decHeader.comment(False)
            If comment <> "" Then
                ' The array is emptied first, and the loop below reads it from index 1 to
                ' commentLines.
                ReDim commentArray(-1)
                commentLines = 0
                Call getRowsFromMultiRowString(comment, commentArray, commentLines)
                report &= vbCrLf & "<tr><td colspan=""5"" align=""center"">"
                For rowNumber As Integer = 1 To commentLines
                    If rowNumber > 1 Then
                        report &= "<br/>"
                    End If
                    report &= commentArray(rowNumber) & vbCrLf
                Next

                report &= "</td></tr>"

            End If
        End If
        If memberCount > 0 Then
            report &= "<tr><th>MemberId</th><th>Rings</th><th>StartYear</th><th>EndYear</th>"
            Dim X As Integer
            Dim dump As String = ""
            ' The GIF is named after the collection's file name stem, and dump receives a part
            ' that is not used here.
            Dim najnown As String = filePreName(myFrmCollection.formInfo.fullFilename, dump)
            Dim timeLineDiagramFileName As String = directoryPath & najnown & ".GIF"
            Dim onlyPreFileName As String = najnown & ".GIF"
            Dim errorMessage As String = ""
            If includeTimeLinesDiagrams Then
                ' On failure the name is cleared, so the row below gets no image cell and the
                ' table keeps four columns.
                If Not myFrmCollection.timeLinesDiagram_FetchGIF(timeLineDiagramFileName, displayAllRadii, errorMessage) Then
                    MsgBox("Could not create timelines diagram for " & myFrmCollection.formInfo.fileName)
                    timeLineDiagramFileName = ""
                End If
            End If
            If includeTimeLinesDiagrams And timeLineDiagramFileName <> "" Then
                ' The rowspan covers the header row plus one row per member, so with 3 members it
                ' is 4 and the image forms a fifth column beside the whole list.
                report &= "<td valign=""top"" rowspan=""" & (memberCount + 1).ToString & """>"
                report &= "<img src=""" & onlyPreFileName & """/></td>"
            End If
            report &= "</tr>" & vbCrLf

            For memberId = 1 To myFrmCollection.myCollection.memberCount
                With myFrmCollection.myCollection.members(memberId)
                    If Not .disabled And Not .disConnected Then
                        report &= "<tr><td>" & .memberIdent & "</td>"
                        report &= "<td align=""right"">" & .years.ToString & "</td>"
                        X = .yearDated(myFrmCollection.myCollection)
                        ' The start year uses the same end-year-minus-rings-plus-1 rule as the
                        ' span computed in the first pass.
                        report &= "<td align=""center"">" & (X - .years + 1).ToString & "</td>"
                        report &= "<td align=""center"">" & X.ToString & "</td></tr>" & vbCrLf
                    End If
                End With
            Next memberId
        End If

        ' Every collection's table is closed here, including one with no checked members, which
        ' shows only its title row.
        report &= "</table><br/><br/>"
    End Sub


End Class
