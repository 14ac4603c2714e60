''' <summary>
''' Shows a time-line diagram for one timeLinesRequest in a scrollable picture box and lets the
''' operator change its drawing settings. The request holds the settings, computes the stem, sprout
''' and year data, and renders the bitmap through plotImage. doShowTimeLines binds the request,
''' shows the form and draws it; after that, each control handler writes its value into the request
''' and redraws through printTimeLines. When the operator triggers a redraw, printTimeLines
''' validates the text fields; otherwise it fills the controls from the request. IAmLoaded keeps the
''' change handlers quiet until Load has finished and while controls are filled from code. Closing
''' the form saves its position and size in the request for the next Load.
''' </summary>
Public Class frmTimeLine
    ''' <summary>
    ''' Becomes True at the end of Load and False on close; fillFormFromRequest clears it for a
    ''' while. Every change handler checks it, so only changes made by the operator reach the
    ''' request.
    ''' </summary>
    Public IAmLoaded As Boolean = False
    ''' <summary>
    ''' Request now on display, set by doShowTimeLines; the handlers use it directly, and only
    ''' Resize checks it for Nothing.
    ''' </summary>
    Private reqOfFrm As timeLinesRequest

    ''' <summary>
    ''' Saves the window geometry into the request, which Load reads back the next time the form is
    ''' shown. For example, on a 1920x1080 screen a form 2000 wide becomes 1820 wide. Since it was
    ''' clamped, its corner moves to 50,50, so the restored window fits on the screen.
    ''' </summary>
    Private Sub frmTimeLine_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim maxHeight As Integer, maxWidth As Integer
        With reqOfFrm
            .oldLeft = Me.Left
            .oldTop = Me.Top
            maxWidth = (Screen.PrimaryScreen.Bounds.Width - 100)
            maxHeight = (Screen.PrimaryScreen.Bounds.Height - 100)
            .oldWidth = Math.Min(Me.Width, maxWidth)
            .oldHeight = Math.Min(Me.Height, maxHeight)
            ' If either dimension was clamped, the old corner is dropped, because that corner plus
            ' the clamped size could still run off the screen.
            If .oldWidth = maxWidth Or .oldHeight = maxHeight Then
                .oldLeft = 50
                .oldTop = 50
            End If
        End With
        ' Clearing the flag makes the next doShowTimeLines call Show again.
        IAmLoaded = False
    End Sub
    ''' <summary>
    ''' reqOfFrm is set before Show because the first Show raises Load, and Load reads the saved
    ''' geometry and flags from reqOfFrm. The request is initialized and then gets the shared
    ''' default settings before anything is drawn.
    ''' </summary>
    Public Sub doShowTimeLines(ByVal _req As timeLinesRequest)
        reqOfFrm = _req
        _req.initialize(Me)
        _req.copySettings(treelib.TimeLinesDefaultData)
        ' Brings a minimized or maximized window back to normal before it is redrawn.
        Me.WindowState = FormWindowState.Normal
        If Not IAmLoaded Then
            Me.Show()
        End If
        ' Turning AutoScroll off and on again makes the panel recompute its scroll range for the
        ' new picture size.
        panPBox.AutoScroll = False
        panPBox.AutoScroll = True 'So far, to get rid of empty part
        Me.Text = _req.collectionName & ": CDendro TimeLines diagram with Sample Depth and Sprout (Inner Ring) distribution"
        ' False means the controls are filled from the request, not checked.
        printTimeLines(False, _req)
    End Sub
    ''' <summary>
    ''' Any error jumps to L0 and skips the rest, including setting IAmLoaded. The change handlers
    ''' then stay inactive.
    ''' </summary>
    Private Sub frmTimeLine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error GoTo L0
        ' A saved corner of 0,0 counts as no saved geometry, so the designer size is kept the
        ' first time.
        If reqOfFrm.oldLeft <> 0 Or reqOfFrm.oldTop <> 0 Then
            Me.Left = reqOfFrm.oldLeft
            Me.Top = reqOfFrm.oldTop
            With reqOfFrm
                Me.Left = .oldLeft
                Me.Top = .oldTop
                Me.Width = .oldWidth
                Me.Height = .oldHeight
            End With
        End If
        lblInputError.Text = "Input error! Try to click Redraw plot!"
        lblInputError.Visible = False
        ' The sprout-distribution choice comes from a shared treelib setting, which the sprout
        ' checkbox handler updates, so the last choice carries over to new windows.
        reqOfFrm.showSproutDistribution = treelib.showSproutDistributionByDefault
        ' An owned form stays above its owner window.
        Me.Owner = mdiDendro.winOnTop.frm
        IAmLoaded = True
L0:
    End Sub
    Public Sub setupRequest(ByVal req As timeLinesRequest)
    End Sub
    ''' <summary>
    ''' Fills the controls from req and disposes the bitmap on display, so neither the picture box
    ''' nor the request keeps a disposed image.
    ''' </summary>
    Private Sub setupReqOnInitiate(ByVal req As timeLinesRequest)
        Me.fillFormFromRequest(req)
        releaseImage()
        If pBox.Image IsNot Nothing Then
            pBox.Image.Dispose()
            pBox.Image = Nothing
            req.imageBitmap = Nothing
        End If
    End Sub
    ''' <summary>
    ''' IAmLoaded is cleared while controls are set, so the CheckedChanged events raised here
    ''' neither write back into the request nor redraw. The earlier value is restored at the end.
    ''' </summary>
    Public Sub fillFormFromRequest(ByVal req As timeLinesRequest)
        Dim wasLoaded As Boolean
        wasLoaded = Me.IAmLoaded
        Me.IAmLoaded = False
        txtLineWidth.Text = req.lineThick.ToString
        txtLineSpacing.Text = req.lineSpacing.ToString
        ' Year length is shown rounded to one decimal.
        txtYearLength.Text = Mathlib.CRound(req.yearLength, 1)
        rdSortByEndYear.Checked = req.sortByEndYear
        rdSortByStartYear.Checked = req.sortByStartYear
        rdSortByName.Checked = req.sortByName
        rdNoNames.Checked = Not req.sortByEndYear And Not req.sortByStartYear And Not req.sortByName
        chkDescendingSort.Checked = req.descendingSort

        rdNamesAtLeft.Checked = req.showNamesLeftSide
        rdNamesAtRight.Checked = req.showNamesRightSide
        rdNamesAlternately.Checked = req.showNamesAlternatly
        rdNoNames.Checked = Not req.showNamesLeftSide And Not req.showNamesRightSide And Not req.showNamesAlternatly
        chkDottedCenturyLines.Checked = req.useDottedCenturyLines
        txtHeightPerSample.Text = Mathlib.CRound(req.heightPerSampleDepth, 1)

        chkShowEndYears.Checked = req.showEndYears
        chkShowSampleDepth.Checked = req.showSampleDepth
        chkShowSproutDistribution.Checked = req.showSproutDistribution
        Me.IAmLoaded = wasLoaded
        txtHeightPerSprout.Text = Mathlib.CRound(req.heightPerSprout, 1)
        txtBinWidthForSprouts.Text = req.binWidthForSprouts.ToString
    End Sub
    ''' <summary>
    ''' pBox.Image and the request's imageBitmap are the same object after printTimeLines, so
    ''' disposing it means dropping both references.
    ''' </summary>
    Private Sub releaseImage()
        If pBox.Image IsNot Nothing Then
            pBox.Image.Dispose()
            pBox.Image = Nothing
            reqOfFrm.imageBitmap = Nothing
        End If
    End Sub
    Private Function validateYearLengthAndSproutsBinWidthx(ByVal req As timeLinesRequest) As Boolean
        Dim invalidInput As Boolean = False
        lblInputError.Visible = False
        Return True
    End Function
    ''' <summary>
    ''' Checks the text fields in a fixed order: year length, sprout bin width, line width, line
    ''' spacing, height per sample, height per sprout. The first bad field gets a default or clamped
    ''' value, turns pink, takes focus and beeps, and the function returns False with the error
    ''' label shown. Fields checked before the bad one are already stored in the request.
    ''' </summary>
    Private Function validateFieldsAndUpdateRequest() As Boolean
        On Error GoTo L1
        ' A zero stem maximum is replaced by 6 so the lower limit on sample height below uses a
        ' nonzero factor.
        If reqOfFrm.maxStemsEver = 0 Then
            reqOfFrm.maxStemsEver = 6
        End If
        Dim invalidInput As Boolean = False
        txtYearLength.BackColor = Color.White
        invalidInput = Not Mathlib.isIntOrFloat(txtYearLength.Text)
        ' 0.5 is used when the text is not a number.
        Dim yearLength As Single = 0.5
        Dim lineThick As Integer
        Dim lineSpacing As Integer
        Dim messageForInvalidInput As String = ""
        If invalidInput Then
            txtYearLength.Text = "0.5"
        Else
            yearLength = Mathlib.CVal(txtYearLength.Text)
            ' The allowed range is 0.05 to 10. For example, "12" becomes "10" and counts as
            ' invalid, so nothing is stored; the next redraw accepts the corrected 10.
            If yearLength > 10 Then
                txtYearLength.Text = "10"
                invalidInput = True
            ElseIf yearLength < 0.05 Then
                txtYearLength.Text = "0.05"
                invalidInput = True
            End If
        End If
        If invalidInput Then
            txtYearLength.BackColor = Color.Pink
            txtYearLength.Focus()
            If messageForInvalidInput <> "" Then
                MsgBox(messageForInvalidInput)
            Else
                Beep()
            End If
        Else
            ' An invalid year length skips this whole Else and falls through End If to L1.
            reqOfFrm.yearLength = yearLength
            'Next, validate txtBinWidthForSprouts
            If reqOfFrm.showSproutDistribution Then
                txtBinWidthForSprouts.BackColor = Color.White
                Dim valueAsInteger As Integer = 0
                ' The bin width must be an integer from 1 to 500. Text that is not an integer, or
                ' is below 1, is reset to 10, and values above 500 are clamped to 500.
                invalidInput = Not Mathlib.isInteger(txtBinWidthForSprouts.Text, valueAsInteger)
                invalidInput = invalidInput Or valueAsInteger < 1
                If invalidInput Then
                    txtBinWidthForSprouts.Text = "10"
                Else
                    If valueAsInteger > 500 Then
                        txtBinWidthForSprouts.Text = "500"
                        invalidInput = True
                    Else
                        reqOfFrm.binWidthForSprouts = valueAsInteger
                    End If
                End If

                If invalidInput Then
                    txtBinWidthForSprouts.BackColor = Color.Pink
                    Beep()
                    txtBinWidthForSprouts.Focus()
                    GoTo L1
                End If
                ' The sprout distribution is recomputed with the new bin width before the other
                ' fields are checked.
                reqOfFrm.calculateSproutDistribution()
            End If
            'Now txtBinWidthForSprouts is validated
            '------------------------------
            'Next, validate txtLineWidth:
            txtLineWidth.BackColor = Color.White
            ' OrElse keeps CInt from running on text that is not made of digits. Zero is rejected
            ' and reset to 3, so valid widths run from 1 to 20.
            invalidInput = (Not Mathlib.isDigits(txtLineWidth.Text) OrElse CInt(txtLineWidth.Text) = 0)
            If invalidInput Then
                txtLineWidth.Text = 3
            Else
                lineThick = CInt(txtLineWidth.Text)
                If lineThick > 20 Then
                    invalidInput = True
                    txtLineWidth.Text = "20"
                Else
                    reqOfFrm.lineThick = lineThick
                End If
            End If
            If invalidInput Then
                txtLineWidth.BackColor = Color.Pink
                Beep()
                txtLineWidth.Focus()
                GoTo L1
            End If
            'Now txtLineWidth is validated
            '--------------------------------------------
            'Next, validate txtLineSpacing:
            txtLineSpacing.BackColor = Color.White
            ' Zero spacing is allowed here, so valid spacing runs from 0 to 50, and text that is
            ' not made of digits becomes 7.
            invalidInput = Not Mathlib.isDigits(txtLineSpacing.Text)
            If invalidInput Then
                txtLineSpacing.Text = "7"
            Else
                lineSpacing = CInt(txtLineSpacing.Text)
                If lineSpacing > 50 Then
                    invalidInput = True
                    txtLineSpacing.Text = "50"
                Else
                    reqOfFrm.lineSpacing = lineSpacing
                End If
            End If

            If invalidInput Then
                txtLineSpacing.BackColor = Color.Pink
                Beep()
                txtLineSpacing.Focus()
                GoTo L1
            End If
            '---------------------------------------
            'Now txtLineSPacing is validated
            txtHeightPerSample.BackColor = Color.White
            invalidInput = Not Mathlib.isIntOrFloat(txtHeightPerSample.Text)
            Dim heightPerSampleDepth As Single
            If invalidInput Then
                txtHeightPerSample.Text = "1.5"
            Else
                heightPerSampleDepth = Mathlib.CVal(txtHeightPerSample.Text)
                If heightPerSampleDepth > 10 Then
                    txtHeightPerSample.Text = "10"
                    invalidInput = True
                ElseIf heightPerSampleDepth * reqOfFrm.maxStemsEver < 1 Then
                    txtHeightPerSample.Text = "1"
                    invalidInput = True
                ElseIf heightPerSampleDepth < 0.0098 Then
                    txtHeightPerSample.Text = "0.01"
                    invalidInput = True
                Else
                    reqOfFrm.heightPerSampleDepth = heightPerSampleDepth
                End If
            End If

            If invalidInput Then
                txtHeightPerSample.BackColor = Color.Pink
                Beep()
                txtHeightPerSample.Focus()
                GoTo L1
            End If
            '---------------------------------------
            'Now txtHeightPerSample is validated
            'Next, validate txtHeightPerSprout if the sprout distribution is shown
            '------------------------------------------------
            If chkShowSproutDistribution.Checked Then
                txtHeightPerSprout.BackColor = Color.White
                invalidInput = Not Mathlib.isIntOrFloat(txtHeightPerSprout.Text)
                Dim heightPerSprout As Single
                If invalidInput Then
                    txtHeightPerSprout.Text = "2"
                Else
                    heightPerSprout = Mathlib.CVal(txtHeightPerSprout.Text)
                    If heightPerSprout > 10 Then
                        txtHeightPerSprout.Text = "10"
                        invalidInput = True
                    ElseIf reqOfFrm.maxSproutsEver > 0 AndAlso heightPerSprout * reqOfFrm.maxSproutsEver < 1 Then
                        txtHeightPerSprout.Text = "1"
                        invalidInput = True
                    ElseIf heightPerSprout < 0.098 Then
                        txtHeightPerSprout.Text = "0.1"
                        invalidInput = True
                    Else
                        reqOfFrm.heightPerSprout = heightPerSprout
                    End If
                End If

                If invalidInput Then
                    txtHeightPerSprout.BackColor = Color.Pink
                    Beep()
                    txtHeightPerSprout.Focus()
                    GoTo L1
                End If
            End If

            '---------------------------------------------
            lblInputError.Visible = False
            Return True
        End If
' Reached by GoTo from the later fields, by falling through from a bad year length, and by any
' runtime error during the checks.
L1:
        lblInputError.Visible = True
        Return False
    End Function
    ''' <summary>
    ''' Redraws the diagram. updateByOperator is True for operator actions, so fields are checked
    ''' and stored; when it is False, the controls are filled from req. After that, the derived data
    ''' are computed, the old image is cleared, the diagram is plotted and shown, and the settings
    ''' are saved as defaults. Any error ends at L0 with a message.
    ''' </summary>
    Public Sub printTimeLines(ByVal updateByOperator As Boolean, ByVal req As timeLinesRequest)
        On Error GoTo L0
        If req.showSampleDepth Then
            ' The stem distribution is computed before the checks, which compare the sample height
            ' with reqOfFrm.maxStemsEver.
            req.calculateStemDistribution()
        End If
        If updateByOperator Then
            If Not validateFieldsAndUpdateRequest() Then Exit Sub
        Else
            Me.fillFormFromRequest(req)
        End If
        req.calculateExtendedYears()
        ' The sprout flag is read from reqOfFrm and the data are computed on req; every caller
        ' here passes reqOfFrm, and doShowTimeLines has already set reqOfFrm to the same request.
        If reqOfFrm.showSproutDistribution Then
            req.calculateSproutDistribution()
        End If
        Me.clearImage()
        ' The end-year sort flag is read again from its radio button just before plotting.
        req.sortByEndYear = rdSortByEndYear.Checked
        req.plotImage(Me)
        ' The overlay goes onto the bitmap itself, so saved and copied images carry it too.
        Mathlib.drawTRIALVersionOverImage(req.imageBitmap)
        ' The picture box is sized to the bitmap so the panel can scroll over the whole image.
        If req.imageBitmap IsNot Nothing Then
            pBox.Image = req.imageBitmap
            pBox.Width = req.imageBitmap.Width
            pBox.Height = req.imageBitmap.Height
            pBox.Invalidate()
            pBox.Update()

        End If
        ' Defaults are saved only after a draw that did not fail; Exit Sub keeps a normal run out
        ' of L0.
        req.SaveTimeLinesDefaultData()
        Exit Sub
L0:
        MsgBox("An error occured!" & vbCrLf & "You are probably requesting a too big image." & vbCrLf & "Change your parameters to make your diagram not that large!")
    End Sub
    '######################################Start Save functions
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Any error while choosing a name or writing the file ends at L1, which shows a message.
        On Error GoTo L1
        Dim filDialog As New SaveFileDialog()
        Dim extension As Object
        Dim fFormat As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Gif
        Dim filename As String, justFileName As String, newFileNameWithExtension As String
        Dim vextension As Object
        ' The dialog opens again until the chosen name ends in .gif, .jpg, .jpeg, .bmp, .png or
        ' .tif; any other extension, such as .tiff, loops back. Cancel leaves without saving.
        Do
            extension = Mathlib.fileNameExtension(reqOfFrm.collectionName)
            ' Strips the extension from the collection name: for "oaks.fh", fileNameExtension
            ' gives ".fh" and the proposed name is "oaks.gif".
            justFileName = Mid(reqOfFrm.collectionName, 1, Len(reqOfFrm.collectionName) - Len(extension))
            newFileNameWithExtension = justFileName & ".gif"
            filDialog.Title = "Save time line diagram as"
            filDialog.FileName = newFileNameWithExtension
            filDialog.Filter = "Image files (*.gif, *.jpg, *.bmp, *.png, *.tif)|*.gif;*.jpg;*.bmp;*.png;*.tif"
            If filDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            filename = filDialog.FileName
            vextension = UCase(Mathlib.fileNameExtension(filename)) 'fileNameExtension includes the .-char
            Select Case vextension
                Case ".GIF"
                    fFormat = System.Drawing.Imaging.ImageFormat.Gif
                    Exit Do
                Case ".JPG", ".JPEG"
                    fFormat = System.Drawing.Imaging.ImageFormat.Jpeg
                    Exit Do
                Case ".BMP"
                    fFormat = System.Drawing.Imaging.ImageFormat.Bmp
                    Exit Do
                Case ".PNG"
                    fFormat = System.Drawing.Imaging.ImageFormat.Png
                    Exit Do
                Case ".TIF"
                    fFormat = System.Drawing.Imaging.ImageFormat.Tiff
                    Exit Do
            End Select
        Loop
        ' A missing bitmap raises an error here, which also ends at the message below.
        reqOfFrm.imageBitmap.Save(filename, fFormat)
        Exit Sub
L1:
        MsgBox("The diagram could not be saved." & vbCrLf & Err.Description)
    End Sub

    '######################################End Save functions

    Private Sub btnPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlot.Click
        ' Redraws with field checking, the same path the Enter key takes.
        printTimeLines(True, reqOfFrm)
    End Sub
    Private Sub chkSortByEndYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.IAmLoaded Then
            printTimeLines(True, reqOfFrm)
        End If
    End Sub


    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        clearImage()

    End Sub
    ''' <summary>
    ''' The request clears its own image, and the picture box is repainted.
    ''' </summary>
    Private Sub clearImage()
        reqOfFrm.clearImage()
        pBox.Invalidate()
    End Sub


    ''' <summary>
    ''' CheckedChanged fires for both the button being unchecked and the one being checked. Each
    ''' handler stores its own flag, so the old flag is cleared, but only the newly checked button
    ''' redraws, giving one redraw per switch.
    ''' </summary>
    Private Sub rdSortByEndYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdSortByEndYear.CheckedChanged
        If Me.IAmLoaded Then
            reqOfFrm.sortByEndYear = rdSortByEndYear.Checked
            If reqOfFrm.sortByEndYear Then
                printTimeLines(True, reqOfFrm)
            End If
        End If
    End Sub

    Private Sub rdSortByStartYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdSortByStartYear.CheckedChanged
        If Me.IAmLoaded Then
            reqOfFrm.sortByStartYear = rdSortByStartYear.Checked
            If reqOfFrm.sortByStartYear Then
                printTimeLines(True, reqOfFrm)
            End If
        End If
    End Sub

    Private Sub rdSortByName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdSortByName.CheckedChanged
        If Me.IAmLoaded Then
            reqOfFrm.sortByName = rdSortByName.Checked
            If reqOfFrm.sortByName Then
                printTimeLines(True, reqOfFrm)
            End If
        End If
    End Sub

    Private Sub chkDescendingSort_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDescendingSort.CheckedChanged
        If Me.IAmLoaded Then
            reqOfFrm.descendingSort = chkDescendingSort.Checked
            printTimeLines(True, reqOfFrm)
        End If
    End Sub

    ''' <summary>
    ''' Choosing no names clears all three name-position flags before the redraw.
    ''' </summary>
    Private Sub rdNoNames_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdNoNames.CheckedChanged
        If Me.IAmLoaded Then
            If rdNoNames.Checked Then
                reqOfFrm.showNamesLeftSide = False
                reqOfFrm.showNamesRightSide = False
                reqOfFrm.showNamesAlternatly = False
                printTimeLines(True, reqOfFrm)
            End If
        End If
    End Sub
    Private Sub rdNamesAtLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdNamesAtLeft.CheckedChanged
        If Me.IAmLoaded Then
            reqOfFrm.showNamesLeftSide = rdNamesAtLeft.Checked
            If rdNamesAtLeft.Checked Then
                printTimeLines(True, reqOfFrm)
            End If
        End If
    End Sub

    Private Sub rdNamesAtRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdNamesAtRight.CheckedChanged
        If Me.IAmLoaded Then
            reqOfFrm.showNamesRightSide = rdNamesAtRight.Checked
            If rdNamesAtRight.Checked Then
                printTimeLines(True, reqOfFrm)
            End If
        End If
    End Sub
    Private Sub rdNamesAlternately_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdNamesAlternately.CheckedChanged
        If Me.IAmLoaded Then
            reqOfFrm.showNamesAlternatly = rdNamesAlternately.Checked
            If rdNamesAlternately.Checked Then
                printTimeLines(True, reqOfFrm)
            End If
        End If
    End Sub




    ''' <summary>
    ''' Fits the panel to the form, less fixed margins. This is skipped until a bitmap exists, and
    ''' the picture goes back to the top-left corner only while the panel is scrolled to its start.
    ''' </summary>
    Private Sub frmTimeLine_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If reqOfFrm Is Nothing Then Exit Sub
        If reqOfFrm.imageBitmap Is Nothing Then Exit Sub
        With panPBox
            .Width = Me.Width - .Left - 20
            .Height = Me.Height - .Top - 50
            If .AutoScrollPosition.X = 0 And panPBox.AutoScrollPosition.Y = 0 Then
                pBox.Left = 0
                pBox.Top = 0
            End If
        End With
    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows or hides the sample-height field to match, then redraws.
    ''' </summary>
    Private Sub chkSampleDepth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowSampleDepth.CheckedChanged
        If Me.IAmLoaded Then
            reqOfFrm.showSampleDepth = chkShowSampleDepth.Checked
            Dim bb As Boolean = chkShowSampleDepth.Checked
            txtHeightPerSample.Visible = bb
            lblHeightPerSample.Visible = bb
            printTimeLines(True, reqOfFrm)
        End If
    End Sub

    ''' <summary>
    ''' Enter in any of the six setting fields redraws with field checking.
    ''' </summary>
    Private Sub txtHeightPerSample_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHeightPerSample.KeyDown, txtYearLength.KeyDown, _
                        txtLineSpacing.KeyDown, txtLineWidth.KeyDown, txtBinWidthForSprouts.KeyDown, txtHeightPerSprout.KeyDown
        If e.KeyData = Keys.Return Then
            Me.printTimeLines(True, reqOfFrm)
        End If
    End Sub

    Private Sub txtHeightPerSample_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtYearLength.KeyPress, _
                        txtLineSpacing.KeyPress, txtHeightPerSample.KeyPress, txtBinWidthForSprouts.KeyPress, txtHeightPerSprout.KeyPress, txtLineWidth.KeyPress
        ' Marks Enter as handled so the text box does not process it any further.
        If e.KeyChar = Chr(13) Then
            e.Handled = True
        End If
    End Sub

    Private Sub chkDottedCenturyLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDottedCenturyLines.CheckedChanged
        If Me.IAmLoaded Then
            reqOfFrm.useDottedCenturyLines = chkDottedCenturyLines.Checked
            printTimeLines(True, reqOfFrm)
        End If
    End Sub

    ''' <summary>
    ''' Copies only when a diagram has been drawn.
    ''' </summary>
    Private Sub btnCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyToClipboard.Click
        If reqOfFrm.imageBitmap IsNot Nothing Then
            My.Computer.Clipboard.SetImage(reqOfFrm.imageBitmap)
        End If
    End Sub

    Private Sub chkShowEndYears_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowEndYears.CheckedChanged
        If Me.IAmLoaded Then
            reqOfFrm.showEndYears = chkShowEndYears.Checked
            printTimeLines(True, reqOfFrm)
        End If
    End Sub

    ''' <summary>
    ''' Redraws with checking, saves the defaults, and passes this request to the main window. The
    ''' save and the hand-off still run if the redraw stopped at an invalid field.
    ''' </summary>
    Private Sub btnDistributeSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDistributeSettings.Click
        clearImage()
        printTimeLines(True, reqOfFrm)
        reqOfFrm.SaveTimeLinesDefaultData()
        mdiDendro.distributeTimeLineRequestSettings(reqOfFrm)
    End Sub
    ''' <summary>
    ''' Resets the request, fills the controls with the handlers quiet, and then redraws, checking
    ''' the refreshed fields.
    ''' </summary>
    Private Sub cmdDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefault.Click
        Me.reqOfFrm.setDefault()
        Me.fillFormFromRequest(reqOfFrm)
        clearImage()
        printTimeLines(True, reqOfFrm)
    End Sub
    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Shows or hides the controls used only for time lines, then redraws.
    ''' </summary>
    Private Sub chkShowTimeLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowTimeLines.CheckedChanged
        If Me.IAmLoaded Then
            reqOfFrm.showTimeLines = chkShowTimeLines.Checked
            Dim bb As Boolean = reqOfFrm.showTimeLines
            chkShowEndYears.Visible = bb
            lblLineWidth.Visible = bb
            txtLineWidth.Visible = bb
            lblLineSpacing.Visible = bb
            txtLineSpacing.Visible = bb
            rdSortByEndYear.Visible = bb
            rdSortByStartYear.Visible = bb
            rdSortByName.Visible = bb
            chkDescendingSort.Visible = bb
            grpNameSelect.Visible = bb
            printTimeLines(True, reqOfFrm)
        End If
    End Sub

    ''' <summary>
    ''' After the redraw, the choice is also stored in the shared treelib setting that Load reads
    ''' for the next window.
    ''' </summary>
    Private Sub chkShowSproutDistribution_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowSproutDistribution.CheckedChanged
        If Me.IAmLoaded Then
            reqOfFrm.showSproutDistribution = chkShowSproutDistribution.Checked
            Dim bb As Boolean = reqOfFrm.showSproutDistribution
            lblHeightPerSprout.Visible = bb
            txtHeightPerSprout.Visible = bb
            lblBinWidthForSprouts.Visible = bb
            txtBinWidthForSprouts.Visible = bb
            printTimeLines(True, reqOfFrm)
            treelib.showSproutDistributionByDefault = bb
        End If
    End Sub

End Class
