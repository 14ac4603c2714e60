' Shows how well a sample correlates with the current reference chain, at every position where the
' two overlap. It fetches correlation and t-test arrays, paints them as curves over 5% gridlines,
' and exports all positions to a text file with per-column standard deviations. The caption of the
' Show/Close button is the shared state: cmdShowCorrSaysClose reads it, setCmdShowCorrSayClose
' writes it, and the option and checkbox handlers only repaint while it reads "Close".
' refreshcorrArr keeps the last reference id and chain in Static variables, so arrays are
' refetched only when these change or a refresh is forced. printCorrData writes each row as text,
' parses it back into corrMatrix, then takes column widths and standard deviations from that
' matrix.
Partial Friend Class frmSample
    Inherits System.Windows.Forms.Form

    '**************************************************************************************
    '*
    '* PRIVATE SUBS and SUBFUNCTIONS
    Public WithEvents chkCC2 As System.Windows.Forms.CheckBox
    Public WithEvents chkShowTNeg As System.Windows.Forms.CheckBox


    ''' <summary>
    ''' Refetches the quality arrays only when a reference exists and the caller forces it, the ring
    ''' chain's correlation id changed, or a different reference chain object is set; otherwise the
    ''' cached arrays are repainted.
    ''' </summary>
    Private Sub refreshcorrArr(ByRef doRefresh As Boolean)
        Static DisableSub As Boolean = False
        If DisableSub Then Exit Sub
        Static prevChain As ringChain = Nothing
        Static lastRefIdUsed As Integer, doneQualityCurveAfterInitiate As Boolean, minTQ As Single, maxTQ As Single
        Dim errLng As Integer = 0, chainHandle As String

        chainHandle = ""
        ' Because And does not short-circuit, myRingchain.corrAndTTestId is read even when
        ' refChain is Nothing.
        If Not mdiDendro.refChain Is Nothing And (doRefresh Or myRingchain.corrAndTTestId <> lastRefIdUsed Or prevChain IsNot mdiDendro.refChain) Then
            ' Fills corrQ, corr2Q, TTestQ, ringNumQ, firstIxQ and lastIxQ through ByRef arguments;
            ' the returned flag is kept in a Static variable, so later calls that skip the fetch
            ' still decide painting by it.
            doneQualityCurveAfterInitiate = myRingchain.fetchCorrAndTTest(corrQ, corr2Q, TTestQ, ringNumQ, blockLng, firstIxQ, lastIxQ, errLng)

            displayOverlappingPositions(errLng, corrQ.Length - 1)

            lastRefIdUsed = myRingchain.corrAndTTestId
            prevChain = mdiDendro.refChain
            ' Inclusive count of positions, e.g. firstIxQ 3 and lastIxQ 52 give 50.
            yearsInCorrAndTTest = lastIxQ - firstIxQ + 1
            ' Minimum and maximum of TTestQ, taken over the used index window only, are kept in
            ' Static minTQ and maxTQ.
            getMinMaxOfArray(TTestQ, firstIxQ, lastIxQ, False, minTQ, maxTQ)
        End If

        If doneQualityCurveAfterInitiate Then paintQualityCurves()
        DisableSub = False
    End Sub

    Public Sub printCorrData()
        ' Static, so the folder chosen in the last save becomes the next dialog's starting folder;
        ' while it is empty the standard path parameter is used.
        Static targetPath As String
        Dim fnum As Integer, stringOut As String, qOfP() As selectorDef.qualityOfPosExtendedT, outLine As String
        Dim headerRow1 As String, headerRow2 As String, headerRowCorrDesc As String, nasPath As String, fileName As String
        Dim ixQ As Integer, headerRow As String, txtRow As String, dat As Integer, ixDesc As Integer, ix As Integer, ixC As Integer, ixCol As Integer
        Dim meanI As Single, sum As Single
        Dim sfd As New SaveFileDialog()

        'Set the Title
        sfd.Title = "Save correlation data in .txt file"

        nasPath = parameters.getParameter(parameters.pNameT.STDPATHP)

        fileName = "corrData.txt"

        If targetPath <> "" Then sfd.InitialDirectory = targetPath Else sfd.InitialDirectory = nasPath
        sfd.FileName = fileName
        sfd.OverwritePrompt = True
        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            fileName = sfd.FileName()
            ' targetPath is assigned only through this call, using the name chosen in the dialog.
            removePath(fileName, targetPath)

            dat = mdiDendro.refChain.yearDated
            headerRowCorrDesc = ""
            If mdiDendro.refChain.dated Then headerRowCorrDesc = " dated to " & dat
            fnum = FreeFile() ' Get unused file number.
            FileOpen(fnum, fileName, OpenMode.Output)
            PrintLine(fnum, frmAbout.CDendroFullName & " www.dendrotools.example  " & Today() & " " & TimeOfDay)
            PrintLine(fnum)
            PrintLine(fnum, "Sample correlated to a reference curve.")
            PrintLine(fnum, "Sample name: " & myRingchain.fullFileName & "/" & myRingchain.coreId)
            PrintLine(fnum, "Reference name: " & myRingchain.correlatedTowards & headerRowCorrDesc)
            PrintLine(fnum)

            PrintLine(fnum, "All correlations calculated on ring width data which has first been transformed according to " & myRingchain.transformInfo)
            PrintLine(fnum)

            ' Column descriptions are numbered from 1, and the Year column is counted only for a
            ' dated reference; e.g. dated with three displayed selectors gives Col 1 to Col 6.
            ixC = 1
            If mdiDendro.refChain.dated Then PrintLine(fnum, "Col 1: When Offset >= 0: Growth year of that ring in the reference where the youngest ring of the sample is positioned for this comparison.") : ixC += 1
            PrintLine(fnum, "Col " & ixC.ToString & ": Position of youngest ring of sample relative to youngest ring of reference when comparing.") : ixC += 1
            PrintLine(fnum, "Col " & ixC.ToString & ": Number of overlapping ring widths in calculation.") : ixC += 1
            ' Only selectors whose display flag is set get a column, listed in index order,
            ' matching the columns mkCorrInfoAll produces.
            For ixCol = 0 To p_maxSelectorIndex
                If selectorsGlobal(ixCol).display Then PrintLine(fnum, "Col " & ixC.ToString & ": " & selectorsGlobal(ixCol).nameLong) : ixC += 1
            Next

            PrintLine(fnum)
            qOfP = Nothing
            ' qOfP starts as Nothing and is filled with one entry per compared position.
            myRingchain.sortBy_Selector.find_ALLExtended(mdiDendro.refChain, qOfP)

            headerRow2 = "" : headerRow1 = "" : headerRow = ""
            If mdiDendro.refChain.dated Then headerRow1 = " Year " : headerRow2 = "      "
            headerRow1 &= " " & mkCorrInfoAllHd(2, 2)
            PrintLine(fnum, headerRow1)
            headerRow2 &= " " & mkCorrInfoAllHd(3, 2)
            PrintLine(fnum, headerRow2)

            Dim hd1 As String = "", hd2 As String = ""

            ' headerRowCorrDesc is reused here to collect the data rows, so they can be written
            ' after the standard-deviation line.
            headerRowCorrDesc = ""
            For ixQ = 0 To qOfP.Length - 1
                txtRow = ""
                With qOfP(ixQ)
                    ' Year is the dated year minus the offset, right-aligned to 5 characters; e.g.
                    ' yearDated 1850 and offsetInRef 10 give " 1840 ".
                    If mdiDendro.refChain.dated Then txtRow = frontFill(CStr(mdiDendro.refChain.yearDated - .offsetInRef), 5, " "c) & " "
                End With
                ' Besides the printable row, mkCorrInfoAll returns hd1 and hd2 by reference; hd2
                ' holds the numeric values that are parsed into corrMatrix.
                txtRow &= mkCorrInfoAll(qOfP(ixQ), False, 2, hd1, hd2)
                ' The first row sizes the matrix to qOfP.Length rows and to its own number of
                ' values; every later row fills its own row index.
                If ixQ = 0 Then
                    setupCorrMatrix(hd2, qOfP.Length)
                Else
                    sendToCorrMatrix(hd2, ixQ)
                End If
                headerRowCorrDesc &= txtRow & Chr(13) & Chr(10)
            Next

            Dim outText As String, stdDev As Double
            ' The label is padded to the hd1 width plus 6 characters so the deviations line up
            ' under the value columns.
            outText = trailFill("Std deviations:", hd1.Length + 6, " "c)
            For ix = 0 To columns - 1
                stdDev = calcCorrStdDev(ix)
                ' Each deviation is rounded to two decimals and right-aligned to the width
                ' measured from the first row's text.
                outText &= frontFill(CRound(stdDev, 2), columnWidth(ix), " "c)
            Next
            PrintLine(fnum, outText)

            PrintLine(fnum, headerRowCorrDesc)
            FileClose(fnum) ' close file.
            MsgBox("Correlation data saved in " & fileName)
        End If

    End Sub

    ''' <summary>
    ''' The column count and the column widths are both taken from this first row; storeRowArray
    ''' later copies that many values from every row.
    ''' </summary>
    Private Sub setupCorrMatrix(ByVal firstRow As String, ByVal rows As Integer)
        Dim words() As Double = pickRowValues(firstRow), ix As Integer
        columns = words.Length
        ReDim corrMatrix(rows - 1, columns - 1)
        storeRowArray(0, words)
        pickColumnWidths(firstRow)
    End Sub

    ''' <summary>
    ''' Each width is how far getword moves stPos from the start of one word to the start of the
    ''' next, so padding before a value counts toward its width.
    ''' </summary>
    Private Sub pickColumnWidths(ByVal rowTxt As String)
        Dim ix As Integer, idx(columns - 1) As Object
        ReDim columnWidth(columns - 1)
        ix = 0
        Dim stPos As Integer = 1
        While stPos < rowTxt.Length
            idx(ix) = stPos
            getword(rowTxt, stPos)
            columnWidth(ix) = stPos - idx(ix)
            ix += 1
        End While
    End Sub

    ''' <summary>
    ''' Copies one matrix column into a flat array and passes its full index range, with average
    ''' starting at 0 by reference.
    ''' </summary>
    Private Function calcCorrStdDev(ByVal columnIx As Integer) As Single

        Dim arr(corrMatrix.GetLength(0) - 1) As Single, ix As Integer, average As Single

        average = 0

        For ix = 0 To corrMatrix.GetLength(0) - 1
            arr(ix) = corrMatrix(ix, columnIx)
        Next

        calcCorrStdDev = stdDeviation(arr, 0, corrMatrix.GetLength(0) - 1, average, False)

    End Function

    Private Sub sendToCorrMatrix(ByVal rowTxt As String, ByVal rowIx As Integer)
        Dim words() As Double = pickRowValues(rowTxt)
        storeRowArray(rowIx, words)
    End Sub

    ''' <summary>
    ''' Copies exactly as many values as corrMatrix has columns, so rowDbl must hold at least that
    ''' many.
    ''' </summary>
    Private Sub storeRowArray(ByVal rowIx As Integer, ByVal rowDbl() As Double)
        Dim ix As Integer, cols As Integer

        cols = corrMatrix.GetLength(1)

        For ix = 0 To cols - 1
            corrMatrix(rowIx, ix) = rowDbl(ix)
        Next

    End Sub

    ''' <summary>
    ''' Two passes over the text: the first counts the non-empty words to size the array, the second
    ''' converts each word with CVal; a line with no words gives an empty array.
    ''' </summary>
    Private Function pickRowValues(ByVal t As String) As Double()
        Dim i As Integer, ix As Integer, w As String = "", vals() As Double, stPos As Integer
        ' Pick the values from the line t into a double array
        stPos = 1
        ix = 0
        Do While stPos < t.Length
            w = getword(t, stPos)
            If w <> "" Then ix += 1
        Loop
        ReDim vals(ix - 1)
        stPos = 1
        ix = 0
        Do While stPos < t.Length
            w = getword(t, stPos)
            If w <> "" Then vals(ix) = CVal(w) : ix += 1
        Loop
        pickRowValues = vals
    End Function

    ''' <summary>
    ''' Without a Graphics argument it draws into a buffer for pBox and renders that buffer at the
    ''' end; with one it draws into the caller's Graphics and renders nothing.
    ''' </summary>
    Private Sub paintQualityCurves(Optional ByRef pboxG As Graphics = Nothing)

        Dim ixStart As Integer, currentYear As Integer, i As Integer, yrOffset As Integer, ix As Integer, ixOffsetRef As Integer
        Dim ringNumShift As Integer, nowPileUpValue As Integer, plotCorrCurve As Boolean, plotTTestCurve As Boolean
        Static penQ As Pen
        Dim plotRed1 As Boolean, plotRed2 As Boolean, yP As Single

        updateLeftYearsByScroll(yearsPerLngCorrCurves, firstIxQ, lastIxQ, ixStart)

        ' The gridlines run from y = heightToUse up to 0, leaving the bottom 27 pixels of pBox
        ' outside the plot area.
        heightToUse = pBox.Height - 27
        Dim bg As BufferedGraphicsContext, bgGraphics As BufferedGraphics, pBoxCG As Graphics
        Dim doLocalRefresh As Boolean

        If pboxG Is Nothing Then
            bg = BufferedGraphicsManager.Current
            pBoxCG = pBox.CreateGraphics()
            bgGraphics = bg.Allocate(pBoxCG, pBox.DisplayRectangle)
            pboxG = bgGraphics.Graphics
            doLocalRefresh = True
        End If

        pboxG.Clear(Color.White)

        ixOffsetRef = 0
        If Not (mdiDendro.refChain Is Nothing) Then
            If mdiDendro.refChain.dated Then
                ' Year offset of the left edge; e.g. yearDated 1900, ringNumQ(firstIxQ) -20 and
                ' ixStart 5 give 1915.
                ixOffsetRef = mdiDendro.refChain.yearDated - ringNumQ(firstIxQ) - ixStart
            End If
        Else
            If myRingchain.dated Then ixOffsetRef = myRingchain.yearDated - ringNumQ(firstIxQ) - ixStart
        End If

        ' 0 means not piled, 1 piled, 2 piled with all piles shown; any nonzero value selects the
        ' fat pens, but the scale text is only told about value 1.
        nowPileUpValue = 0
        If chkPiled.Checked Then
            nowPileUpValue = 1
            If chkShowAllPiles.Checked Then
                nowPileUpValue = 2
            End If
        End If

        ringNumShift = ringNumQ(firstIxQ)

        ' Axis labels start at the reference's dated year when there is one; otherwise they start
        ' at the first ring number.
        Dim startQ As Integer = ringNumShift

        If mdiDendro.refChain IsNot Nothing Then
            If mdiDendro.refChain.dated Then
                startQ = mdiDendro.refChain.yearDated
            End If
        End If

        Call makePens()

        ' The correlation curve is drawn for the CC option, or for the t-test option with the
        ' combined box checked; the t-test curve follows the mirror rule.
        plotCorrCurve = (optCCFunc.Checked Or (optTTestFunc.Checked And chkCorrAndTTestFunc.Checked))
        plotTTestCurve = ((optTTestFunc.Checked) Or ((optCCFunc.Checked) And chkCorrAndTTestFunc.Checked))

        Dim doOnlyPositiveT As Boolean, doBoth As Boolean
        ' Without chkCC2 only the t-test curve is shown on its grid; with chkCC2 the second
        ' correlation array replaces it.
        doOnlyPositiveT = (plotTTestCurve And Not (chkCC2.Checked))
        doBoth = (plotTTestCurve And chkCC2.Checked)

        If plotCorrCurve Then
            Dim penUseCC As Pen = penCCNorm
            If nowPileUpValue > 0 Then penUseCC = penCCFat
            'Draw correlation baseline red every 5%, i.e. corr=0 dark, corr>0 bright.

            'Draw the correlation index
            plotCurve(pboxG, penUseCC, PenBlack1, penBlack2, fontForIndex, brushNorm, True, ringNumShift, startQ, corrQ, firstIxQ, lastIxQ, ixStart + 1, heightToUse / 2, 67 / yearsPerLngCorrCurves, heightToUse / 2, ixOffsetRef, ringNumQ(firstIxQ), nowPileUpValue)
            For i = 0 To 20 Step 1 'for 5% intervals
                If doOnlyPositiveT And (i = 0 Or i = 5) Or i = 10 Or i = 15 Or i = 20 Then penQ = PenRed2 Else penQ = PenRed1
                yP = heightToUse - i * heightToUse / 20
                pboxG.DrawLine(penQ, xOnDisplay(0), yP, xOnDisplay(pBox.Width), yP)
            Next
        End If

        If plotTTestCurve Then ' Draw the TTest baseline red every 5%, i.e. corr=0 dark, corr>0 bright.
            Dim penUseTT As Pen = penTTNorm
            If nowPileUpValue > 0 Then penUseTT = penTTFat

            If chkCC2.Checked Then
                ' corr2Q is passed heightToUse in both places where the correlation call passes
                ' heightToUse / 2; its grid has thick blue lines at 0, 2, 4, 6, 8, 10, 15 and 20.
                plotCurve(pboxG, penUseTT, PenBlack1, penBlack2, fontForIndex, brushNorm, True, ringNumShift, startQ, corr2Q, firstIxQ, lastIxQ, ixStart + 1, heightToUse, 67 / yearsPerLngCorrCurves, heightToUse, ixOffsetRef, ringNumQ(firstIxQ), nowPileUpValue)
                For i = 0 To 20 Step 1 'for 5% intervals
                    If i = 0 Or i = 2 Or i = 4 Or i = 6 Or i = 8 Or i = 10 Or i = 15 Or i = 20 Then penQ = PenBlue2 Else penQ = PenBlue1
                    yP = heightToUse - i * heightToUse / 20
                    pboxG.DrawLine(penQ, xOnDisplay(0), yP, xOnDisplay(pBox.Width), yP)
                Next
            Else
                ' TTestQ is passed heightToUse / 20 where the correlation call passes heightToUse
                ' / 2, with a thick blue line at every fifth step.
                plotCurve(pboxG, penUseTT, PenBlack1, penBlack2, fontForIndex, brushNorm, True, ringNumShift, startQ, TTestQ, firstIxQ, lastIxQ, ixStart + 1, heightToUse / 20, 67 / yearsPerLngCorrCurves, heightToUse, ixOffsetRef, ringNumQ(firstIxQ), nowPileUpValue)
                For i = 0 To 20 Step 1 'for 5% intervals
                    If i = 0 Or i = 5 Or i = 10 Or i = 15 Or i = 20 Then penQ = PenBlue2 Else penQ = PenBlue1
                    yP = heightToUse - i * heightToUse / 20
                    pboxG.DrawLine(penQ, xOnDisplay(0), yP, xOnDisplay(pBox.Width), yP)
                Next
            End If
        End If

        printPBoxScaleInfo(pboxG, heightToUse / 10 - 12, heightToUse / 20, plotCorrCurve, nowPileUpValue = 1, doOnlyPositiveT, doBoth)

        drawVerticalRuler(pboxG)
        plotSomeVerticallines(pboxG)

        ' Only the locally allocated buffer is rendered; when the caller supplied the Graphics,
        ' bgGraphics and pBoxCG stay Nothing and the disposals are skipped.
        If doLocalRefresh Then bgGraphics.Render()

        If Not bgGraphics Is Nothing Then bgGraphics.Dispose()
        If Not pBoxCG Is Nothing Then pBoxCG.Dispose()


    End Sub
    ''' <summary>
    ''' Reacts only after the form is loaded and the button reads "Close". It refuses when there is
    ''' no reference or this sample is the reference, and otherwise replots.
    ''' </summary>
    Private Sub optCCFunc_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optCCFunc.CheckedChanged

        If Not formInfo.IAmLoaded Or Not cmdShowCorrSaysClose() Then Exit Sub 'Test that cmShowCorr_Click already is clicked and is therefore of "Close"-type
        'auto-refresh
        If eventSender.Checked Then
            If mdiDendro.refChain Is Nothing Then
                MsgBox("No Reference!")
                Exit Sub
            End If
            If formInfo.isCurrentReference Then
                MsgBox("This sample is identical to the reference!")
                Exit Sub
            End If
            setCmdShowCorrSayClose(True)
            initialPlot()
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the correlation option, applied to the t-test option.
    ''' </summary>
    Private Sub optTTestFunc_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optTTestFunc.CheckedChanged

        If Not formInfo.IAmLoaded Or Not cmdShowCorrSaysClose() Then Exit Sub 'Test that cmShowCorr_Click already is clicked and is therefore of "Close"-type
        'auto-refresh
        If eventSender.Checked Then
            If mdiDendro.refChain Is Nothing Then
                MsgBox("No Reference!")
                Exit Sub
            End If
            If formInfo.isCurrentReference Then
                MsgBox("This sample is identical to the reference!")
                Exit Sub
            End If
            setCmdShowCorrSayClose(True)
            initialPlot()
        End If
    End Sub

    ''' <summary>
    ''' Any error raised while replotting falls through to the handler and is dropped; in blockwise
    ''' mode nothing is replotted.
    ''' </summary>
    Private Sub updQualityPicture()
        On Error GoTo ErrorHandler
        If Not optBlockwise.Checked Then
            setCmdShowCorrSayClose(True)
            initialPlot()
        End If
ErrorHandler:
        Exit Sub
    End Sub
    ''' <summary>
    ''' One handler for five checkboxes. chkShowTNeg's visibility follows chkShowAllPiles whether or
    ''' not the curves are shown.
    ''' </summary>
    Private Sub chkCorrAndTTestFunc_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCorrAndTTestFunc.CheckedChanged, chkShowAllPiles.CheckedChanged, chkPiled.CheckedChanged, chkCC2.CheckedChanged, chkShowTNeg.CheckedChanged

        If formInfo.IAmLoaded And cmdShowCorrSaysClose() Then
            updQualityPicture()
        End If
        If eventSender Is chkShowAllPiles Then
            chkShowTNeg.Visible = chkShowAllPiles.Checked
        End If
    End Sub
    ''' <summary>
    ''' disableOptBlockWise is raised by cmdCalcNew_Click around its own check, so that programmatic
    ''' check does not trigger a second initialPlot.
    ''' </summary>
    Private Sub optBlockwise_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optBlockwise.CheckedChanged
        If eventSender.Checked Then
            If disableOptBlockWise Then Exit Sub
            initialPlot()
        End If

    End Sub
    ''' <summary>
    ''' cmdDoKorr3_Click runs first so the exported values are computed before printCorrData reads
    ''' them.
    ''' </summary>
    Private Sub btnSaveCorr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveCorr.Click

        If mdiDendro.refChain Is Nothing Then
            MsgBox("Please, first select a reference!")
        Else
            cmdDoKorr3_Click()
            printCorrData()
        End If
    End Sub

    ''' <summary>
    ''' On the first click only, pending events are processed and the view is fitted to the screen.
    ''' </summary>
    Private Sub cmdShowCorr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowCorr.Click
        Static firstRun As Boolean = True
        cmdShowCorr_Click()
        If firstRun Then
            firstRun = False
            syrenia_DoEvents(0)
            Call cmdFitToScreen_Click()
        End If
    End Sub
    Private Sub cmdShowCorr_Click()

        If cmdShowCorrSaysClose() Then
            closeQualityCurves()
        Else
            Dim isDispRefChain As Integer

            If mdiDendro.refChain Is Nothing OrElse mdiDendro.refChain IsNot myRingchain Then
                isDispRefChain = 0
            Else
                isDispRefChain = 1
            End If

            ' Integer And Boolean works bitwise: 1 And Not False gives 1 And -1 = 1, which blocks
            ' the action; with blockwise checked it gives 1 And 0 = 0.
            If isDispRefChain And Not optBlockwise.Checked Then
                MsgBox("This is the reference! Select another sample for this operation!")
            Else
                If (mdiDendro.refChain Is Nothing) And (Not optBlockwise.Checked) Then
                    If mdiDendro.refChain Is Nothing Then MsgBox("No Reference!")
                    Exit Sub
                End If

                displayOverlappingPositions(0, 0)
                paintingQualityCurves = True
                setCmdShowCorrSayClose(True)
                ' The caption reads "Close" before plotting and goes back to "Show" if initialPlot
                ' reports failure.
                If Not initialPlot() Then setCmdShowCorrSayClose(False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' While a blockwise calculation shows "Cancel", closing goes through cmdCalcNew_Click to
    ''' cancel it; otherwise the button reverts and the plot is redrawn. The anchor checkbox is
    ''' shown again in both cases.
    ''' </summary>
    Private Sub closeQualityCurves()
        If cmdShowCorrSaysClose() Then
            paintingQualityCurves = False
            If cmdCalcNew.Text = "Cancel" Then
                cmdCalcNew_Click(cmdCalcNew, New System.EventArgs())
            Else
                setCmdShowCorrSayClose(False)
                initialPlot()
            End If
            chkAnchorInRef.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Entering the Close state also unchecks and hides the anchor checkbox, which
    ''' closeQualityCurves makes visible again.
    ''' </summary>
    Private Sub setCmdShowCorrSayClose(ByRef sayClose As Boolean)
        If sayClose Then
            With chkAnchorInRef
                .Checked = False
                .Visible = False
            End With
        End If

        cmdShowCorr.Text = IIf(sayClose, "Close", "Show") 'If setClose true saysClose
    End Sub
    ''' <summary>
    ''' The button caption is the only record of whether the quality curves are open.
    ''' </summary>
    Private Function cmdShowCorrSaysClose() As Boolean
        Return cmdShowCorr.Text = "Close"
    End Function
    '************************************* Handles cmdcalcnew *************************************
    Private Sub cmdCalcNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalcNew.Click
        ' Records whether the button read "Cancel" on entry; only then is the previous curve type
        ' restored after plotting, otherwise the blockwise type stays.
        Static calcNewIsCancel As Boolean
        Dim tmpCurveType As curveTypeT

        calcNewIsCancel = cmdCalcNew.Text = "Cancel"

        ' Suppresses optBlockwise_CheckedChanged so checking the option here does not start its
        ' own initialPlot.
        disableOptBlockWise = True
        optBlockwise.Checked = True
        disableOptBlockWise = False
        tmpCurveType = currentCurveType
        setCurrentCurveType(curveTypeT.BLOCKWISECORR)
        plotUniqueCurves(True, calcNewIsCancel)
        If calcNewIsCancel Then setCurrentCurveType(tmpCurveType)
        paintingQualityCurves = True


    End Sub

End Class
