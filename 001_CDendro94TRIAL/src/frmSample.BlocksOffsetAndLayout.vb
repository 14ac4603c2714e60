' Handles the sample window's block-correlation inputs and its offset entry against the reference
' chain. It builds derived sample chains, either a cropped block or a constant-shifted "corridor"
' copy, and lays out the controls below the plot box. getStartEndIxOfBlock normalizes the block
' start/end text boxes through getValidBlockData, and the clamped values feed both
' Calc_Display_BlockCorrCoff and cmdCreateSample_MouseDown. Offset edits route through
' Calc_Display_CorrCoff, which scores the fit at that offset against mdiDendro.refChain and
' refreshes the block statistics and curves. positionBelowPBox stacks controls downward using
' running top positions and grows the form when they no longer fit.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmSample
    Inherits System.Windows.Forms.Form

    Sub txtDecHeader_edit()

        Dim tmp As String

        tmp = ""

        ' The editor is titled with fullCoreIdent and works on decHeader. Only when it returns
        ' True is the header redisplayed and the form marked unsaved.
        If frmEditMemberProperties.editMemberProperties("Edit properties for " & myRingchain.fullCoreIdent(), myRingchain.decHeader) Then
            Me.displayComment()
        End If


    End Sub
    ''' <summary>
    ''' Pushes decHeader into the form's header display and sets unSaved on every call, so it should
    ''' only be called after a real change.
    ''' </summary>
    Sub displayComment()
        Me.setHeader(myRingchain.decHeader, True)
        formInfo.unSaved = True
    End Sub

    ''' <summary>
    ''' Shared by both block-start boxes and the two curve boxes, so clicking any of them does the
    ''' same reset of pBoxClicked.
    ''' </summary>
    Private Sub txtStartAtYear_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txt1StartAtYear.Click, txt2StartAtYear.Click, txtBlockDistCurve.Click, txtBlockLngCurve.Click
        '--- check for skipped crosshair when switching form
        pBoxClicked = False
    End Sub
    Private Sub txtStartAtyear_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles txt1StartAtYear.KeyDown, txt2StartAtYear.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Modifier flags of Keys sit above the low 16 bits, so integer division by 65536 leaves
        ' only the modifier part.
        Dim Shift As Short = eventArgs.KeyData \ 65536

        'enter key- this way you can use inputboxes and the enter key
        If KeyCode = System.Windows.Forms.Keys.Enter Then
            ' Turning Enter into Tab moves focus to the next control, which raises Validating and
            ' therefore recalculates the block correlations.
            System.Windows.Forms.SendKeys.Send("{tab}")
        End If
    End Sub

    Private Sub txtStartAtYear_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles txt1StartAtYear.KeyPress, txt2StartAtYear.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Carriage return (13) is mapped to 0 and marked Handled, so Enter inserts no character;
        ' KeyDown has already sent the Tab.
        If KeyAscii = 13 Then KeyAscii = 0
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub txtStartAtYear_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txt1StartAtYear.Validating, txt2StartAtYear.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        ' Recomputes both block results at currentOffset. Cancel is read and written back
        ' unchanged, so this validation never keeps focus in the box.
        Calc_Display_BlockCorrCoff()
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Fills elements 1 and 2 of both arrays, so callers must size them to at least 2. updated
    ''' becomes True when either block's text boxes were rewritten. Any runtime error jumps to the
    ''' exit and leaves whatever was already filled.
    ''' </summary>
    Private Sub getValidBlockData(ByRef isBlockstart() As Integer, ByRef isBlockLng() As Integer, ByRef updated As Boolean)
        Dim chk As String
        Dim BlockLng(2) As Integer
        Dim blockEnd(2) As Integer
        Dim bieOK As Boolean
        On Error GoTo getValidBlockData_Error

        updated = False
        '--- get a valid starting point for both blocks
        Call getStartEndIxOfBlock(isBlockstart(1), isBlockLng(1), updated, txt1StartAtYear, txt1BlockEnd)
        ' The same updated flag is passed again; getStartEndIxOfBlock ORs into it, so a correction
        ' made for the first block is not lost.
        Call getStartEndIxOfBlock(isBlockstart(2), isBlockLng(2), updated, txt2StartAtYear, txt2BlockEnd)


getValidBlockData_Exit:
        Exit Sub

getValidBlockData_Error:
        Resume getValidBlockData_Exit

    End Sub
    ''' <summary>
    ''' Clamps the start to 0..maxCorrLng-5 and the end to start+2..maxCorrLng-1, then writes both
    ''' back to the boxes and returns length = end-start+1. Example with maxCorrLng 100: start "98"
    ''' and an empty end give start 95, end 99 and length 5. Start "10" with end "11" raises the end
    ''' to 12, giving length 3. Non-digit start text becomes 0.
    ''' </summary>
    Private Sub getStartEndIxOfBlock(ByRef startIx As Integer, ByRef blockLng As Integer, ByRef updated As Boolean, ByVal startAtIxTextBox As System.Windows.Forms.TextBox, ByVal endAtIxTextBox As System.Windows.Forms.TextBox)
        Dim minLng As Integer
        Dim blockEnd As Integer
        Dim bieOK As Boolean
        Dim chk As String
        Dim chkEnd As String
        Dim startAt As Integer

        chk = Trim(startAtIxTextBox.Text)
        startAt = 0
        If isDigits(chk) Then startAt = CInt(chk)
        startAt = Math.Min(startAt, myRingchain.maxCorrLng() - 5)
        ' Max is applied after Min, so a chain with maxCorrLng below 5 still yields start 0 rather
        ' than a negative index.
        startAt = Math.Max(startAt, 0)
        ' The normalized value is written back to the box so the comparison at the end can tell
        ' whether the user's text had to change.
        startAtIxTextBox.Text = startAt
        startIx = startAt

        minLng = 3
        chkEnd = Trim(endAtIxTextBox.Text)
        BlockEnd = myRingchain.maxCorrLng() - 1
        bieOK = isDigits(chkEnd)
        If bieOK Then BlockEnd = CInt(chkEnd)
        ' Forces at least three rings. When maxCorrLng is at least 5, start+2 never exceeds
        ' maxCorrLng-1, so the following Min cannot shrink the block below three.
        BlockEnd = Math.Max(startIx + minLng - 1, BlockEnd)
        BlockEnd = Math.Min(BlockEnd, myRingchain.maxCorrLng() - 1)
        endAtIxTextBox.Text = BlockEnd
        blockLng = BlockEnd - startIx + 1
        ' Compares the raw trimmed text with the normalized text, so even "007" becoming "7"
        ' counts as an update.
        updated = updated Or (chk <> startAtIxTextBox.Text) Or (chkEnd <> endAtIxTextBox.Text)
    End Sub

    ''' <summary>
    ''' A left click builds the sample from block 1 and a right click from block 2. The new
    ''' ringChain copies the selected ring range, dW values, widths and stem density, then gets its
    ''' own display form marked as unsaved.
    ''' </summary>
    Private Sub cmdCreateSample_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdCreateSample.MouseDown
        Dim ringNo As Integer
        Dim BlockEnd As Integer
        Dim BlockLng() As Integer
        Dim chgRing As ringChain
        Dim BlockStart() As Integer
        Dim savercWidth As Integer
        Dim sampleRingNo As Integer
        Dim updated As Boolean
        Dim smplDir As String
        Dim index As Integer
        Dim IdxOffset As Integer
        Dim txtBlockLng As Integer
        Dim fileType As treelib.fileTypeT
        Dim corrFuncStatus, distFuncStatus As Boolean

        Dim rcStart As Integer
        Dim rcEnd As Integer
        Dim tmp As String
        Dim minBlockLng As Integer
        Dim smplBlockIx As Integer

        index = 1
        ' Right button selects the second block's start/end boxes; any other button uses the
        ' first.
        If e.Button = Windows.Forms.MouseButtons.Right Then index = 2

        ReDim BlockLng(2)
        ReDim BlockStart(2)

        IdxOffset = 0
        Call getValidBlockData(BlockStart, BlockLng, updated)
        ' When normalization rewrote a box, the click is abandoned so the user sees the corrected
        ' range and must click again.
        If updated Then Exit Sub
        minBlockLng = 7
        If BlockLng(index) >= minBlockLng Then
            ' The end index is inclusive: start 10 and length 20 give end 29.
            BlockEnd = BlockStart(index) + BlockLng(index) - 1
            '--- start to prepare the datafile
            chgRing = New ringChain
            chgRing.createdAsBlockOfRingchain = True
            chgRing.myParentRingChain = myRingchain

            'when we have a file of weiser format we may have dW file ringwidths files
            'taht are located after the late wood and do not fit so we cannot crop
            'those values to the new block file:  there it is v important that we DO NOT overwrite
            If myRingchain.dWn > 0 Then
                ' Extra ring widths beyond the dW count are carried along after the block.
                ' Example: 120 rings and 100 dW values give IdxOffset 20.
                If myRingchain.rings > myRingchain.dWn Then
                    IdxOffset = myRingchain.rings - myRingchain.dWn
                End If
            End If
            ' Block indices in the boxes are 0-based while ring numbers start at 1, hence the +1.
            ' Block 10..29 copies rings 11..30 into sample rings 1..20, and sampleRingNo starts
            ' from its default 0.
            For ringNo = BlockStart(index) + 1 To BlockEnd + 1
                sampleRingNo = sampleRingNo + 1

                Call chgRing.save_dW(sampleRingNo, myRingchain.isDW(ringNo), myRingchain.dW_LowTxt(ringNo), myRingchain.dW_HighTxt(ringNo))

                ' Ring widths are copied only when the parent chain has any rings; dW values are
                ' copied regardless.
                If myRingchain.rings > 0 Then
                    Call chgRing.save_rWidth(sampleRingNo, myRingchain.rW_Value(ringNo), myRingchain.rW_ValueLow(ringNo), myRingchain.rW_ValueHigh(ringNo), 0, "")

                End If
            Next ringNo
            'them reading la4e wood ringwisths
            For ringNo = BlockEnd + 2 To BlockEnd + 1 + IdxOffset
                ' These trailing widths are saved without low/high text, continuing the sample
                ' numbering after the block.
                sampleRingNo = sampleRingNo + 1
                Call chgRing.save_rWidth(sampleRingNo, myRingchain.rW_Value(ringNo), "", "", 0, "")
            Next ringNo
            If myRingchain.stemDensity IsNot Nothing Then
                ' Length is block length plus IdxOffset, capped at the parent's stemDensity upper
                ' bound. Parent entries are taken from BlockStart+1 on, matching the ring copy.
                txtBlockLng = BlockEnd + 1 + IdxOffset - (BlockStart(index) + 1) + 1
                txtBlockLng = Math.Min(txtBlockLng, UBound(myRingchain.stemDensity))
                ReDim chgRing.stemDensity(txtBlockLng)
                For ringNo = 1 To txtBlockLng
                    chgRing.stemDensity(ringNo) = myRingchain.stemDensity(BlockStart(index) + ringNo)
                Next
            End If

            'Then copy the all the info about the rings(ringtype, sensitivity flags, comment, ..): Notice that we do not get the dataids information or tilted ring information from the parem chain here- we will probably need to ty6pe them manually down the line.
            Call myRingchain.copyOrigData(chgRing, BlockStart(index), BlockEnd + IdxOffset + 1)


            '--- calculate all the zerovalues of the rings
            Call chgRing.calcZeroValues()

            ' The name combines the parent's short name with p_croppedBlockExtension, passed
            ' through logicalName.
            Call chgRing.setFilename(logicalName(myRingchain.niceShortName() & p_croppedBlockExtension), "")
            chgRing.coordinateFile = myRingchain.coordinateFile

            If myRingchain.dated Then
                ' The parent's dating value is reduced by the block start: yearDated 1900 with
                ' block start 10 gives 1890.
                chgRing.yearDated = myRingchain.yearDated - BlockStart(index)
                chgRing.dated = True
            End If
            ' A POSTYPE parent keeps POSTYPE; any other file type produces a DXXTYPE block.
            fileType = IIf(myRingchain.fType = treelib.fileTypeT.POSTYPE, treelib.fileTypeT.POSTYPE, treelib.fileTypeT.DXXTYPE)
            ' setupDisplay must come before doDisplay and before any use of chgRing.frm, which the
            ' following lines rely on.
            Call chgRing.setupDisplay("", fileType, False, corrFuncStatus)
            Call chgRing.doDisplay(1, False)
            ' Marks the new chain as not yet written to a file.
            chgRing.frm.storedInFile = False

            '--- copy headerinfo
            chgRing.decHeader = myRingchain.decHeader.getcopy()

            '--- update a few values in the new block-sample-chain

            Dim nRingsText$
            nRingsText = " (of " & myRingchain.rings & ")"
            ' Example header text: "Block 10-29 (of 120) of " followed by the parent's short name.
            chgRing.decHeader.comment(True) = "Block " & BlockStart(index) & "-" & BlockEnd & (nRingsText & " of " & myRingchain.niceShortName())
            chgRing.frm.setHeader(chgRing.decHeader, False)

            ' Flags the new form as an unsaved block sample.
            chgRing.frm.formInfo.unSavedBlock = True
            chgRing.transformInfo = myRingchain.transformInfo
        Else
            MsgBox("Sample will only be created when block length is at least " & minBlockLng)
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Scans every ring's isDW value for min and max, shows the range, and asks for the wanted
    ''' narrowest width. Each value is then shifted by the same constant so the minimum lands on
    ''' that width. Example: minimum 0.3 and input 1.0 give shift 0.7, so 0.5 becomes 1.2. An empty
    ''' answer does nothing, while non-numeric or negative input only beeps.
    ''' </summary>
    Public Sub cmdMakeCorridorSample()
        Dim n As Integer
        Dim chgRing As ringChain
        Dim tmp As String
        Dim corridorWanted As Double
        Dim maxRw As Single = 0
        ' Start values act as sentinels for the min/max scan below.
        Dim minRW As Single = 999
        Dim ringw() As Double
        Dim shiftToGetIt As Double
        Dim sampleRingNo As Integer
        Dim fileType As treelib.fileTypeT
        Dim index As Integer
        Dim corrFuncStatus, distFuncStatus As Boolean

        ReDim ringw(myRingchain.rings)
        For n = 1 To myRingchain.rings
            ringw(n) = myRingchain.isDW(n)
            maxRw = Math.Max(maxRw, ringw(n))
            minRW = Math.Min(minRW, ringw(n))
        Next n
        tmp = "Difference between widest and narrowest rings" & vbNewLine & "is " & Mathlib.cround(maxRw - minRW, 2) & "  Set value for narrowest ring width:"
        tmp = InputBox(tmp, vbNullString, vbNullString)
        ' An empty result means the input box was cancelled or left blank; the method ends without
        ' a sample.
        If tmp = "" Then
        ElseIf Not isIntOrFloat(tmp) Then
            BeepNow()
        Else

            corridorWanted = CDbl(tmp)
            If corridorWanted < 0 Then
                BeepNow()
            Else

                ' Positive when the wanted width is above the current minimum, negative when
                ' below; every ring gets the same shift.
                shiftToGetIt = corridorWanted - minRW

                '--- start to prepare the datafile
                chgRing = New ringChain
                For n = 1 To myRingchain.rings


                    sampleRingNo = sampleRingNo + 1

                    ' The shifted value is narrowed to Single, and low/high values are saved as 0.
                    Call chgRing.save_rWidth(sampleRingNo, CSng(myRingchain.isDW(n) + shiftToGetIt), 0, 0, 0, "")

                Next

                '--- copy header
                Call myRingchain.copyOrigData(chgRing, 1, myRingchain.rings)

                '--- calculate all the zerovalues of the rings
                Call chgRing.calcZeroValues()
                ' The copy keeps every ring, so the dating value is carried over unchanged, unlike
                ' the block sample.
                Call chgRing.setFilename(logicalName(myRingchain.niceShortName() & "_CORRIDOR"), "")
                If myRingchain.dated Then
                    chgRing.yearDated = myRingchain.yearDated
                    chgRing.dated = True
                End If
                ' Corridor samples are always created as DXXTYPE, whatever the parent's type.
                fileType = treelib.fileTypeT.DXXTYPE
                Call chgRing.setupDisplay("", fileType, False, corrFuncStatus)
                Call chgRing.doDisplay(1, False)
                chgRing.frm.storedInFile = False
                '--- copy headerinfo
                chgRing.decHeader = myRingchain.decHeader.getcopy()
                chgRing.decHeader.comment(True) = "Corridor data of " & myRingchain.niceShortName()
                chgRing.frm.setHeader(chgRing.decHeader, False)
                ' Header and transform info are copied after the display is set up, because
                ' chgRing.frm only exists from then on.
                chgRing.transformInfo = myRingchain.transformInfo

            End If
        End If
    End Sub

    Private Sub txtOffset_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtOffset.Click
        '--- check for skipped crosshair when switching form
        pBoxClicked = False
    End Sub

    ''' <summary>
    ''' On Enter, text of the form "y&lt;year&gt;" is converted to an offset against a dated
    ''' reference chain. With reference yearDated 1900, "y1850" becomes offset 50. Focus then moves
    ''' to the plot box whether or not the conversion applied.
    ''' </summary>
    Private Sub txtOffset_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOffset.KeyDown

        '--- enter key: This way you can use input boxes and the enter key
        If e.KeyData = System.Windows.Forms.Keys.Enter Then

            Dim datedOffsetWanted As Integer
            Dim datedOffset As String = Trim(LCase(txtOffset.Text))

            ' Requires at least one character after "y" and a dated reference chain; AndAlso stops
            ' the dated check when refChain is Nothing.
            If datedOffset.Length > 1 And Mid(datedOffset, 1, 1) = "y" And Not My.Forms.mdiDendro.refChain Is Nothing AndAlso My.Forms.mdiDendro.refChain.dated Then
                datedOffsetWanted = My.Forms.mdiDendro.refChain.yearDated
                ' Only when isInteger accepts the text after "y" is the box rewritten; otherwise
                ' the typed text stays as it is.
                If isInteger(Mid(datedOffset, 2), datedOffsetWanted) Then
                    ' Changing Text raises TextChanged, which recalculates the correlation before
                    ' the explicit curve refresh.
                    txtOffset.Text = (My.Forms.mdiDendro.refChain.yearDated - datedOffsetWanted).ToString
                    Me.doRefreshCurves(False)
                End If
            End If

            pBox.Focus()

        End If

    End Sub
    Private Sub txtOffset_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOffset.KeyPress
        '--- no beep
        If e.KeyChar = Chr(13) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Ignored until the form is loaded. When the offset box is visible and a reference chain
    ''' exists, a successfully evaluated offset triggers a full initialPlot. A runtime error blanks
    ''' the three result fields instead.
    ''' </summary>
    Private Sub txtOffset_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtOffset.TextChanged
        Dim FormPassedValidation As Boolean

        If Not formInfo.IAmLoaded Then Exit Sub
        On Error GoTo OffsetHasChanged_error
        If txtOffset.Visible = True Then
            If My.Forms.mdiDendro.refChain Is Nothing Then Exit Sub

            FormPassedValidation = Calc_Display_CorrCoff(True)
            If FormPassedValidation Then
                Call Me.initialPlot()
            End If
        End If
        Exit Sub

OffsetHasChanged_error:
        lblCorrCoff.Text = ""
        lblRWCorrCoff.Text = ""
        txt1BlockCorr.Text = ""

    End Sub

    ''' <summary>
    ''' Returns True with the parsed offset only for a visible box holding text that aNumber
    ''' accepts. In every other case offset is left at 0 and the result is False.
    ''' </summary>
    Private Function requestedOffset(ByRef offset As Integer) As Boolean
        Dim result As Boolean = False

        offset = 0
        If txtOffset.Visible Then
            If txtOffset.Text <> "" Then
                If aNumber(txtOffset.Text) Then
                    offset = CInt(txtOffset.Text)
                    result = True
                End If
            End If

        End If
        Return result
    End Function

    ''' <summary>
    ''' Runs only when the offset box is visible, a reference chain exists, this chain is not the
    ''' reference, and the box holds an integer. It then computes the fit quality at that offset
    ''' with the current sort selector and shows it with an optional t-test line. It also shows the
    ''' green-position value, updates block correlations and redraws the curves. Returns True after
    ''' that path; failed guards and runtime errors return False.
    ''' </summary>
    Public Function Calc_Display_CorrCoff(ByVal asManualScroll As Boolean) As Boolean

        Dim lastIndexOfScan As Integer
        Dim qOfFit As Single
        Dim nOfOverlappingRings As Integer
        Dim tmp As String

        On Error GoTo L0
        tmp = ""

        If txtOffset.Visible Then
            If Not My.Forms.mdiDendro.refChain Is Nothing Then
                If Not myRingchain Is Nothing Then
                    If Not myRingchain Is My.Forms.mdiDendro.refChain Then
                        If txtOffset.Text <> "" Then
                            Dim TxtOffsetNumber As Integer
                            If isInteger(txtOffset.Text, TxtOffsetNumber) Then

                                Dim findingCorrOrDistFunc As Boolean

                                ' Focus is read before the refresh so that, when the user is
                                ' typing in the box, focus can be put back afterwards.
                                findingCorrOrDistFunc = txtOffset.Focused
                                ' While bigCurveShifting reports True the statistics are skipped
                                ' and only the curves are redrawn.
                                If bigCurveShifting() Then
                                Else
                                    qOfFit = myRingchain.selectors(p_sortBy).qualityOfPos(0, My.Forms.mdiDendro.refChain, _
                                                                                  TxtOffsetNumber, myRingchain.maxCorrLng, _
                                                                                  lastIndexOfScan, nOfOverlappingRings)
                                    lblCorrCoff.Text = Mathlib.cround(qOfFit, selectorsGlobal(p_sortBy)._displayFieldDecimals(0))
                                    If myRingchain.selectors(p_sortBy).maySortByTTest Then
                                        ' The taller label makes room for the second line with the
                                        ' t-value; 18 fits the single line used otherwise.
                                        lblCorrCoff.Height = 30
                                        lblCorrCoff.Text = lblCorrCoff.Text & vbNewLine & Mathlib.cround(calcTTest(qOfFit, nOfOverlappingRings), 1)
                                    Else
                                        lblCorrCoff.Height = 18
                                    End If

                                    ' Same offset and overlap arguments as above, but limited to
                                    ' myRingchain.rings instead of maxCorrLng.
                                    lblRWCorrCoff.Text = myRingchain.selectors(p_sortBy).qualityOf_GREEN_Pos(0, My.Forms.mdiDendro.refChain, TxtOffsetNumber, myRingchain.rings, lastIndexOfScan, nOfOverlappingRings)

                                    Call myRingchain.blockCorrelationUpdate(TxtOffsetNumber)
                                    Call Calc_Display_BlockCorrCoff(TxtOffsetNumber)
                                    ' Keeps the overlap count as left by the calls above, for use
                                    ' outside this method.
                                    overlapAtOffsetWanted = nOfOverlappingRings
                                End If

                                doRefreshCurves(asManualScroll)
                                If Not inModalMode Then If findingCorrOrDistFunc Then txtOffset.Focus()
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
        End If

' Both failed guards and runtime errors end here, so the result is False.
L0:

        Return False

    End Function
    Private Sub Calc_Display_BlockCorrCoff()
        ' Uses currentOffset, so callers without an offset at hand get results at the form's
        ' present position.
        Calc_Display_BlockCorrCoff(currentOffset)
    End Sub
    ''' <summary>
    ''' Normalizes both blocks first, which may rewrite the text boxes. It clears all four result
    ''' boxes when there is no reference or this chain is the reference. Otherwise each block is
    ''' scored against the reference at atOffset plus its start, so offset 50 and block start 10
    ''' compare at position 60. Results show as correlation/t-test, using the selector's decimals
    ''' for fields 0 and 1, plus the overlap count.
    ''' </summary>
    Private Sub Calc_Display_BlockCorrCoff(ByVal atOffset As Integer)
        Dim n As Integer, nOverlap As Integer
        Dim chgRing As ringChain
        Dim RefChain As ringChain
        Dim index As Integer
        Dim BlockStart() As Integer
        Dim txtBlockLng As String
        Dim BlockLng() As Integer
        Dim tmp As String
        Dim startIx$, nIXFrom$, nIXTo$
        Dim firstHlpTxt$, secondHlpTxt$
        Dim updated As Boolean
        Dim from As Integer
        Dim corrAtSample As selectorDef.qualityOfPosExtendedT
        Dim corrAtBlock As selectorDef.qualityOfPosExtendedT

        On Error GoTo L0
        n = 0
        nOverlap = 0
        ReDim BlockStart(2)
        ReDim BlockLng(2)
        Call Me.getValidBlockData(BlockStart, BlockLng, updated)
        '--- let's see
        If My.Forms.mdiDendro.refChain Is Nothing Or My.Forms.mdiDendro.refChain Is myRingchain Then
            txt1BlockCorr.Text = ""
            txt1BlockOverlap.Text = ""
            txt2BlockCorr.Text = ""
            txt2BlockOverlap.Text = ""
            Exit Sub
        End If

        '--- Calc block cor/chi2
        corrAtSample = myRingchain.selectors(p_sortBy).qualityOfPosGetExtendedObj(My.Forms.mdiDendro.refChain, BlockStart(1), atOffset + BlockStart(1), BlockLng(1), n, nOverlap, False)

        txt1BlockCorr.Text = Mathlib.cround(corrAtSample.corrOfNormCurve, selectorsGlobal(p_sortBy)._displayFieldDecimals(0))
        txt1BlockCorr.Text &= "/" & Mathlib.cround(corrAtSample.TTestWhenCalculated, selectorsGlobal(p_sortBy)._displayFieldDecimals(1))

        txt1BlockOverlap.Text = CStr(nOverlap)

        ' n and nOverlap are reused, so the second block's overlap replaces the first's after the
        ' first has already been displayed.
        corrAtBlock = myRingchain.selectors(p_sortBy).qualityOfPosGetExtendedObj(My.Forms.mdiDendro.refChain, BlockStart(2), atOffset + BlockStart(2), BlockLng(2), n, nOverlap, False)
        txt2BlockCorr.Text = Mathlib.cround(corrAtBlock.corrOfNormCurve, selectorsGlobal(p_sortBy)._displayFieldDecimals(0))
        txt2BlockCorr.Text &= "/" & Mathlib.cround(corrAtBlock.TTestWhenCalculated, selectorsGlobal(p_sortBy)._displayFieldDecimals(1))
        txt2BlockOverlap.Text = CStr(nOverlap)
        Exit Sub
' An error ends the method silently, leaving any fields already filled as they are.
L0:

    End Sub
    ''' <summary>
    ''' Chooses the time-scale factor from the selected curve: growth curves for ring-norm,
    ''' correlation curves for correlation or t-test functions, blockwise otherwise.
    ''' </summary>
    Private Function sayYearsPerLng() As Single
        If selectedCurve(curveSelection.eRINGNORMSELECTED) Then
            sayYearsPerLng = yearsPerLngGrowthCurves
        ElseIf selectedCurve(curveSelection.eCORRFUNCSELECTED) = True Or selectedCurve(curveSelection.eTTESTFUNCSELECTED) = True Then
            sayYearsPerLng = yearsPerLngCorrCurves
        Else
            sayYearsPerLng = yearsPerLngBlockwise
        End If

    End Function
    Private Function timeScaleTxt(ByVal yearsPerLng As Single) As String
        ' CInt rounds to the nearest integer, so this tests closeness to a whole number: 2.95
        ' shows "3", while 2.5 is shown rounded to one decimal.
        If Math.Abs(yearsPerLng - CInt(yearsPerLng)) < 0.1 Then
            timeScaleTxt = Trim(CStr(CInt(yearsPerLng)))
        Else
            timeScaleTxt = Mathlib.cround(yearsPerLng, 1)
        End If
    End Function

    ''' <summary>
    ''' Positions controls below the plot box using two running values. heightWanted is a y position
    ''' on the form, starting under the horizontal scroller. eNDsTART is a y position inside
    ''' fraRWDisplay, where check boxes are stacked. Collection mode shows the vertical scroller and
    ''' curve control; single-sample mode shows the detrend group and ruler check boxes. The final
    ''' frame height and the cross-dating frame decide the wanted form height.
    ''' </summary>
    Private Sub positionBelowPBox()
        Dim yDiff As Single
        Dim tmp As String
        Dim no, indexStart, nrOfCharWithoutParenthesis, eNDsTART As Integer
        Dim noFieldTxt As String
        Dim heightWanted As Integer
        Dim formHeightWanted As Integer
        Dim i As Integer
        Dim n As Integer
        Dim scaleInfoHasTopValue As Single
        HScroller.Top = pBox.Top + pBox.Height + 7
        heightWanted = HScroller.Top + HScroller.Height + 7

        lblTransforminfo.Left = pBox.Left
        lblTransforminfo.Top = heightWanted - 3

        tmp = myRingchain.transformInfo
        If myRingchain.sonOfCollection = True Then
            tmp = tmp & "  " & sayDetrend(myRingchain.RwDeTrendStatus)
        End If
        ' The transform label and the selector-based column headers are only rewritten when the
        ' transform text differs from what is shown.
        If lblTransforminfo.Text <> tmp Then
            lblTransforminfo.Text = tmp
            lblCorrCoffHd.Text = selectorsGlobal(p_sortBy)._displayFieldTxt(0)
            If selectorsGlobal(p_sortBy).maySortByTTest Then
                lblCorrCoffHd.Text &= "/TT"
            End If

            lblBlockHd2.Text = selectorsGlobal(p_sortBy)._displayFieldTxt(0)
            lblBlockHd2.Text &= "/" & selectorsGlobal(p_sortBy)._displayFieldTxt(1)
        End If
        lblScaleInfo.Top = heightWanted - 4
        heightWanted = heightWanted + 13

        lblScaleInfo.Text = "Relative time scale 1:" & timeScaleTxt(sayYearsPerLng)

        cmdSetRef2.Top = heightWanted + 2
        fraSampleButtons.Top = heightWanted - 5
        ' Sample buttons are hidden when the chain plots collection members.
        fraSampleButtons.Visible = Not myRingchain.plotCollectionMembers

        lblOffset.Top = heightWanted + 8
        txtOffset.Top = heightWanted
        cmdUp.Top = txtOffset.Top
        cmdDown.Top = cmdUp.Top + cmdUp.Height - 1
        cmdTimeScale0.Top = txtOffset.Top
        cmdTimeScale1.Top = txtOffset.Top

        cmdFitToScreen.Left = cmdTimeScale1.Left
        cmdFitToScreen.Top = txtOffset.Top + cmdTimeScale0.Height

        If myRingchain.plotCollectionMembers Then
            VScroller.Visible = True
            grpDetrendRWDisplay.Visible = False
            fraCurveControl.Visible = True

            fraCurveControl.Top = heightWanted - 17

            fraRWDisplay.Top = fraCurveControl.Top + fraCurveControl.Height
            chkVerticalRulers.Visible = False
            chkAnchorInRef.Visible = False

            ' Hidden rulers and anchoring are also unchecked, so they cannot stay active while
            ' invisible.
            chkVerticalRulers.Checked = False
            chkAnchorInRef.Checked = False

            eNDsTART = chkIndividualWidthScaling.Top + chkIndividualWidthScaling.Height + 3

        Else
            VScroller.Visible = False
            grpDetrendRWDisplay.Visible = True
            fraCurveControl.Visible = False
            fraRWDisplay.Top = heightWanted


            With chkVerticalRulers
                .Top = heightWanted - .Height
                .Visible = True
                chkAnchorInRef.Visible = True
                chkAnchorInRef.Top = .Top
                chkAnchorInRef.Left = .Left + .Width + 2
            End With

            eNDsTART = grpDetrendRWDisplay.Top + grpDetrendRWDisplay.Height + 5

        End If


        ' A Static local in an instance method persists per form instance, so the detrending names
        ' are filled on the first layout only.
        Static fc As Boolean = False
        If Not fc Then


                lblDetrendingNameRW.Text = myRingchain.deTrenders(myRingchain.detrendRequestRW).name
                lblDetrendingNameNorm.Text = myRingchain.deTrenders(myRingchain.detrendRequestNorm).name

                fc = True

        End If

        chkShowMeanV.Top = eNDsTART
        eNDsTART = eNDsTART + chkShowMeanV.Height + 2

        ' The std-dev box is only placed, not made visible, here; it is hidden when neither
        ' condition holds.
        If myRingchain.sonOfCollection Or myRingchain.stdDevNormAvailable Then
            chkShowStdDev.Top = eNDsTART
            eNDsTART = eNDsTART + chkShowStdDev.Height + 2
        Else
            chkShowStdDev.Visible = False
        End If
        ' The three reference check boxes are stacked only when a reference exists for plotting;
        ' otherwise they are hidden and take no space.
        If refForPlotExist Then
            chkShowRefMeanV.Visible = True
            chkShowRefMeanV.Top = eNDsTART
            eNDsTART = eNDsTART + chkShowRefMeanV.Height + 2

            chkShowRefStdDev.Visible = True
            chkShowRefStdDev.Top = eNDsTART
            eNDsTART = eNDsTART + chkShowRefStdDev.Height + 2

            chkShowSameTrend.Visible = True
            chkShowSameTrend.Top = eNDsTART
            eNDsTART = eNDsTART + chkShowSameTrend.Height + 2
        Else
            chkShowRefMeanV.Visible = False
            chkShowRefStdDev.Visible = False
            chkShowSameTrend.Visible = False
        End If
        chkReverseRingNumbers.Top = eNDsTART
        eNDsTART = eNDsTART + chkReverseRingNumbers.Height + 10

        ' The three skeleton check boxes share one row; space is added only when they are visible.
        chkSkeletonPlot.Top = eNDsTART

        chkNoNormCurves.Top = eNDsTART

        chkSkeletonCurve.Top = eNDsTART
        chkSkeletonPlot.Visible = selectorDef.p_SkeletonChi2Display() Or selectorDef.p_SkeletonCorrDisplay
        chkNoNormCurves.Visible = selectorDef.p_SkeletonChi2Display() Or selectorDef.p_SkeletonCorrDisplay
        chkSkeletonCurve.Visible = selectorDef.p_SkeletonChi2Display() Or selectorDef.p_SkeletonCorrDisplay


        If chkSkeletonPlot.Visible Then
            eNDsTART = eNDsTART + chkSkeletonPlot.Height + 10
        Else
            ' When the skeleton options are hidden their checks are cleared, so hidden settings do
            ' not stay in effect.
            chkSkeletonPlot.Checked = False
            chkNoNormCurves.Checked = False
        End If


        fraRWDisplay.Height = eNDsTART

        ' Adds the frame's top and a 33-pixel margin to its content height.
        formHeightWanted = fraRWDisplay.Top + eNDsTART + 33

        heightWanted = heightWanted + cmdSetRef2.Height + 12

        fraBlockInfo.Top = heightWanted
        fraBlockInfo.Left = cmdSetRef2.Left
        fraBlockInfo.Visible = Not myRingchain.plotCollectionMembers

        ' In collection mode the coordinate box aligns with the sample-button row, otherwise just
        ' below the block info frame.
        txtCoorInfo.Top = IIf(myRingchain.plotCollectionMembers, fraSampleButtons.Top, fraBlockInfo.Top + 5)
        txtCoorInfo.Left = fraBlockInfo.Left + fraBlockInfo.Width + 7
        txtCoorInfo.Visible = True

        With fraSelectSeasonWood
            If myRingchain.lateWoodAvailable Then
                .Top = heightWanted + 7
                .Left = fraRWDisplay.Left - .Width
            End If
            .Visible = myRingchain.lateWoodAvailable
        End With

        ' The cross-function frame goes below the season-wood frame when late wood exists,
        ' otherwise directly below the block area.
        fraCrossFunc.Top = IIf(myRingchain.lateWoodAvailable, heightWanted + fraSelectSeasonWood.Height + 9, heightWanted + 9)
        prgbarCrossDiag.Top = fraCrossFunc.Top + fraCrossFunc.Height
        Call setupCrossDatingQualityFrame(formHeightWanted)
        formInfo.heightWanted = formHeightWanted
        ' The form is only ever enlarged here, never shrunk.
        If Me.Height < formHeightWanted + formInfo.menuHeight Then Me.Height = formHeightWanted + formInfo.menuHeight
        With lblLicenseInfo
            .Left = Me.Width - .Width - 20
            ' Keeps the license label in the bottom-right corner of the client area, above the
            ' border.
            .Top = Me.Height - Mathlib.properFormHeight(Me, 0) - System.Windows.Forms.SystemInformation.BorderSize.Height - .Height - 2
        End With
    End Sub

    ''' <summary>
    ''' When the quality functions are enabled, minheight is raised (ByRef) to cover the
    ''' cross-function frame plus the main menu height. When they are disabled the frame is hidden
    ''' and minheight is left unchanged.
    ''' </summary>
    Public Sub setupCrossDatingQualityFrame(ByRef minheight As Integer)

        If p_EnableCrossDatingQualityFunctions Then
            minheight = Math.Max(minheight, fraCrossFunc.Top + fraCrossFunc.Height + My.Forms.mdiDendro.mainMenuHeight)
            fraCrossFunc.Visible = True
        Else
            fraCrossFunc.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' True when newx lies strictly between oldx and oldx+oldWidth and newy is less than 10 away
    ''' from oldy. Example with oldx 100, width 50 and oldy 200: (120,205) is near, while (100,205)
    ''' and (120,210) are not.
    ''' </summary>
    Private Function tooNear(ByRef oldx As Integer, ByRef oldy As Integer, ByRef oldWidth As Integer, ByRef newx As Integer, ByRef newy As Integer) As Boolean
        Return (newx > oldx And newx < oldx + oldWidth And newy > oldy - 10 And newy < oldy + 10)

    End Function
End Class
