''' <summary>
''' Holds one tree-ring sample: ring widths with optional late-wood proportions, spread bounds,
''' densities and per-ring labels, plus the selectors and detrenders that derive the normalized
''' series used for cross-dating. The file readers (pwdRead and its per-format helpers, crn_Read,
''' DEC_read) fill the arrays, mostly through save_rWidth, save_rWidthAndDensity or save_dW, and
''' then call calcDW. Coordinate files go through saveCoord and calcWidths first. The raw coordinate
''' lines are kept in origData so pwdWrite can write them back, and insertOrRemoveZERO_Ring edits
''' widths, selectors and those lines together. Matching reports compare blocks of this chain with
''' mdiDendro.refChain through the current sort-by selector.
''' </summary>
Friend Class ringChain

    Public fullFileName As String
    Public fileNameNoPath As String
    ''' <summary>
    ''' Set by setFilename to the file name without its path and known extension, with spaces turned
    ''' into underscores. niceShortName falls back to it when coreId is empty.
    ''' </summary>
    Public shortenedFileName As String
    Public path As String
    ''' <summary>
    ''' Display name: the alias passed to setFilename, the file name without path when no alias is
    ''' given, or the core id passed to the three-argument overload.
    ''' </summary>
    Public aliasName As String

    ''' <summary>
    ''' Set by pwdRead after any successful single-sample read.
    ''' </summary>
    Public loadedFromSampleFile As Boolean = False
    Public last_HeavyDetrendParameters As parameters.heavyDetrendParametersT

    ''' <summary>
    ''' Ruler slots used by toggleVerticalLine. A slot may be Nothing or inactive; slots are reused
    ''' rather than removed, and the array grows by eleven slots at a time.
    ''' </summary>
    Public verticalLine() As treelib.verticalLineT = {}

    Const corrToUse As Integer = 50

    Public coreId As String
    Public fType As treelib.fileTypeT
    Public frm As frmSample
    Public coordinateFile As Boolean
    Public sonOfCollection As Boolean
    Public sonOfCorridorCollection As Boolean
    Public parentCollectionFilename As String
    Public createdFromCollection As dendroCollection
    Public openedFromCollection As dendroCollection

    Public openedFromMember As memberFile

    Public createdAsBlockOfRingchain As Boolean = False
    Public myParentRingChain As ringChain = Nothing

    ''' <summary>
    ''' Ring widths indexed from 1 to rings, with element 0 unused. The arrays are usually allocated
    ''' with spare room, so UBound can exceed rings.
    ''' </summary>
    Public Rwidth() As Single
    ''' <summary>
    ''' Density for each ring index. It is allocated only when a reader saves density and is Nothing
    ''' otherwise; the methods here test for Nothing before using it.
    ''' </summary>
    Public stemDensity() As Integer
    Public lateWoodAvailable As Boolean
    ''' <summary>
    ''' Share of each ring's width lying on the first side of its season-wood point, or the value
    ''' read from a file. calcWidths keeps it between 0 and 1. It is read only while
    ''' lateWoodAvailable is True.
    ''' </summary>
    Private lateWoodProportion() As Single
    ''' <summary>
    ''' Indexes deTrenders in isRWidthDetrended and isRWidthDetrendedName. It is set through
    ''' selectDeTrendForRW.
    ''' </summary>
    Public detrendRequestRW As treelib.eDETRENDED 'vælger r-widths
    Public detrendShow As treelib.eDETRENDED 'vælger det der displayes
    ''' <summary>
    ''' With eNODETREND, the default, isRwidthDetrendedForNorm returns raw widths. Any other value
    ''' indexes deTrenders.
    ''' </summary>
    Public detrendRequestNorm As treelib.eDETRENDED = treelib.eDETRENDED.eNODETREND 'vælger det normaliseres efter
    Public RwDeTrendStatus As treelib.eDETRENDED

    Public lbl() As String
    Public rings As Integer
    ''' <summary>
    ''' Lower and upper spread bounds for each width. They are filled only while
    ''' stdDevWidthAvailable is True.
    ''' </summary>
    Public rWidthLowArr() As Single
    Public rWidthHighArr() As Single
    ''' <summary>
    ''' Set from DateAndTime.Timer after a zero-ring edit, so it holds seconds since midnight.
    ''' </summary>
    Public timeStamp As Double
    Private refZeroValues As Integer
    Public blockCorrelationExist As Boolean = False
    ''' <summary>
    ''' Per-index block qualities from blockCorrelationCalculus, stored at each block's centre
    ''' index, with -2 wherever no block was centred. The array is discarded whenever a ring is
    ''' inserted or removed, because every index it refers to would shift.
    ''' </summary>
    Public blockCorrelation() As Single
    Public blockCorrelationOffset As Integer = 0
    Public stdDevWidthAvailable As Boolean
    Public mySkeleton As New skeleton

    ''' <summary>
    ''' yearDated is the calendar year tied to the first stored value. crn_Read, DEC_read and
    ''' pwdRead_dotCatras store the last ring at index 1 and put the last year here;
    ''' toggleVerticalLine and doExtensiveCorr derive years as yearDated minus an index.
    ''' </summary>
    Public dated As Boolean
    Public yearDated As Integer
    Public proposedYear As Integer
    Public yearIsProposed As Boolean '* <<<< Hvad er formålet med disse 3 ???

    Public matchedAtOffset As Integer
    Public matchedTo As String

    Public correlated As Boolean

    ''' <summary>
    ''' Keyed header information and comments. It is filled from '#C' lines or decadal headers and
    ''' written back by pwdWrite as '#C' rows.
    ''' </summary>
    Public decHeader As New clsTextBlock(myKeyHolder)
    Public myKeyHolder As clsTextBlockKeys

    ''' <summary>
    ''' Count of zero widths, or of zero normalized values when there are no widths. It is set by
    ''' calcZeroValues, calcWidths and the decadal readers.
    ''' </summary>
    Public zeroValues As Integer
    Public correlatedTowards As String

    ''' <summary>
    ''' Divisor applied to every coordinate saveCoord stores and to each width pwdRead_dotWid reads.
    ''' It is 1 until a 'SCALE' line changes it through setScale.
    ''' </summary>
    Private mScale As Single = 1

    Private tmpExtraRingInfo As String

    Public corrAndTTestId As Integer

    Const steepLng As Integer = 50
    Private badCorrReason As String

    Private corrArr() As selectorDef.qualityOfPosExtendedT
    Private saveInCorrArr As Boolean = True
    Private corrArrNext As Integer

    Public transformInfo As String

    ''' <summary>
    ''' Set by setupForCollectionData.
    ''' </summary>
    Public parentCollection As dendroCollection
    Public plotCollectionMembers As Boolean

    ''' <summary>
    ''' Raw lines of a .pos file, held in slots 1 to origDatas in file order. ringNumber is the
    ''' index of the boundary point a line belongs to, or -1 before the first point, so it rises
    ''' through the array. isZeroRing marks lines expanded from a ZERO tag.
    ''' </summary>
    Private origData() As treelib.origDataT
    Public origDatas As Integer
    ''' <summary>
    ''' Measured points, 1-based, filled by saveCoord. Points 1 to nextFreePoint-1 are valid, and
    ''' calcWidths reads exactly those.
    ''' </summary>
    Private coords() As coord
    Private nextFreePoint As Integer
    ''' <summary>
    ''' Derived-series selectors. treelib.p_sortBy picks the one most methods here use, while
    ''' zero-ring edits update indices 0 to 12.
    ''' </summary>
    Public selectors() As selectorDef.selectorBase
    ''' <summary>
    ''' Indexed by treelib.eDETRENDED; detrendRequestRW, detrendShow and detrendRequestNorm each
    ''' choose one entry.
    ''' </summary>
    Public deTrenders() As deTrendDef.deTrender

    Public Function toggleVerticalLine(ByRef curveIx As Integer) As Boolean
        'searches vertical lines from curveIx, activates when not active and opposite
        Return toggleVerticalLine(curveIx, False, False)
    End Function
    ''' <summary>
    ''' Picks a slot in this order: one with the same curveIx and the form's current curve type;
    ''' else the first inactive slot; else a Nothing slot; else a new one. The chosen slot then
    ''' flips its active state. Returns False only when there is no form.
    ''' </summary>
    Public Function toggleVerticalLine(ByRef curveIx As Integer, ByVal setAsPointerYear As Boolean, ByVal increasingWidth As Boolean) As Boolean
        Dim i As Integer
        Dim retFree As Integer
        Dim retOcc As Integer
        ' The form supplies the current curve type and the ruler checkbox, so nothing can be done
        ' without it.
        If frm Is Nothing Then
            Return False
        End If
        'read verticals, that is find line at curveIx, set free pointer too
        retOcc = -1
        retFree = -1

        For i = 0 To verticalLine.Length - 1
            If (Not verticalLine(i) Is Nothing) Then
                With verticalLine(i)
                    If (.curveIx = curveIx And .curveType = frm.currentCurveType) Then
                        retOcc = i
                        Exit For
                    End If
                    ' An inactive slot is only a fallback. An exact match later in the array still
                    ' wins, because the exact test comes first and ends the loop.
                    If Not .active And retOcc = -1 Then
                        retOcc = i
                    End If
                End With
            Else
                ' retFree ends as the last Nothing slot seen.
                retFree = i
            End If
        Next i

        If retOcc = -1 Then
            ' ReDim to Length+10 gives Length+11 slots. An empty array becomes 11 slots, and the
            ' new line goes in slot 0.
            If retFree = -1 Then
                'No free vertical line found, make new ones
                retFree = verticalLine.Length
                ReDim Preserve verticalLine(verticalLine.Length + 10)
            End If
            verticalLine(retFree) = New treelib.verticalLineT
            retOcc = retFree
        End If

        With verticalLine(retOcc)
            .curveIx = curveIx
            .curveType = frm.currentCurveType
            ' A reused inactive slot is always switched on by this toggle; an exact match that was
            ' active is switched off.
            .active = (Not .active)
            ' Switching a line on also ticks the ruler checkbox so the line is visible.
            If (.active And Not frm.chkVerticalRulers.Checked) Then
                frm.chkVerticalRulers.Checked = True
            End If
        End With
        'If it is the reference chain and a year is set
        If (mdiDendro.refChain Is Me) Then
            If dated Then
                ' Gives the ruler a calendar year on the dated reference. For example, yearDated
                ' 1500 with curveIx 20 gives 1480.
                verticalLine(retOcc).year = yearDated - curveIx
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' True when an active line sits at curveIx for the form's current curve type. Otherwise the
    ''' function falls through and returns False.
    ''' </summary>
    Public Function isVerticalLine(ByRef curveIx As Integer) As Boolean
        Dim i As Integer
        For i = 0 To verticalLine.Length - 1
            If Not verticalLine(i) Is Nothing Then
                With verticalLine(i)
                    If (.curveIx = curveIx And .active And .curveType = frm.currentCurveType) Then
                        Return True
                    End If
                End With
            End If
        Next i
    End Function

    ''' <summary>
    ''' Only deactivates the lines. The slots stay allocated and toggleVerticalLine reuses them.
    ''' </summary>
    Public Sub verticalLinesRemove()
        Dim i As Integer
        For i = 0 To verticalLine.Length - 1
            If Not verticalLine(i) Is Nothing Then
                verticalLine(i).active = False
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Builds the selector set, hooks the skeleton to this chain and fetches the detrenders, each
    ''' bound to this instance. Every ringChain therefore carries its own derived-series objects
    ''' from construction.
    ''' </summary>
    Public Sub New()
        selectorDef.createSelectors(Me, selectors)
        mySkeleton.attachSkeletonFrame(Me)
        deTrenders = deTrendDef.getDeTrenders(Me, deTrenders)
    End Sub
    ''' <summary>
    ''' A non-empty core id replaces whatever alias the two-argument form chose.
    ''' </summary>
    Public Sub setFilename(ByVal realFileName As String, ByVal aliasName As String, ByVal asCoreId As String)
        setFilename(realFileName, aliasName)
        If asCoreId <> "" Then
            Me.aliasName = asCoreId
        End If
    End Sub
    ''' <summary>
    ''' Example: a file named 'Ba95 a.pos' gives fileNameNoPath 'Ba95 a.pos'. If
    ''' removeKnownFilenameExtension drops '.pos', shortenedFileName becomes 'Ba95_a'. aliasName
    ''' becomes the given alias or, when that is empty, the name without path.
    ''' </summary>
    Public Sub setFilename(ByVal realFileName As String, ByVal aliasName As String)
        Dim poi As Integer

        fullFileName = realFileName
        'single sample files are in parent directories and also RWL, CATRAS etc files
        fileNameNoPath = removePath(fullFileName, path)
        poi = 1
        'creates short names ie "Ba95____"
        shortenedFileName = removeKnownFilenameExtension(fileNameNoPath)
        shortenedFileName = Replace(shortenedFileName, " ", "_")

        If aliasName = "" Then
            Me.aliasName = fileNameNoPath
        Else
            Me.aliasName = aliasName
        End If

    End Sub

    ''' <summary>
    ''' The flag lives on the current sort-by selector, so changing treelib.p_sortBy can change the
    ''' answer.
    ''' </summary>
    Public Function stdDevNormAvailable() As Boolean
        Return selectors(treelib.p_sortBy).stdDevNormAvailable
    End Function
    Public Sub setStdDevNormAvailable()
        selectors(treelib.p_sortBy).stdDevNormAvailable = True
    End Sub
    ''' <summary>
    ''' Reads the form's season radio buttons: early wood, late wood, or full ring when neither is
    ''' set or there is no form.
    ''' </summary>
    Public Function seasonWoodType() As treelib.seasonWoodTypeT
        With frm
            If frm Is Nothing Then
                Return treelib.seasonWoodTypeT.eFULLRING
            End If
            If frm.rdSeasonEarly.Checked Then
                Return treelib.seasonWoodTypeT.eEARLYWOOD
            End If
            If .rdSeasonLate.Checked Then
                Return treelib.seasonWoodTypeT.eLATEWOOD
            End If
            Return treelib.seasonWoodTypeT.eFULLRING
        End With


    End Function
    Public Function niceShortName() As String
        Return IIf(coreId = "", shortenedFileName, coreId).ToString
    End Function
    ''' <summary>
    ''' Counts the lines copyOrigData will copy for rings startRing to endRing: every header line
    ''' (ringNumber below 0) plus each line in range. It stops at the first line past endRing, since
    ''' ringNumber rises through origData, and returns 0 after an error.
    ''' </summary>
    Private Function origCoordLines(ByRef startRing As Integer, ByRef endRing As Integer) As Integer
        Dim i As Integer
        Dim tmp As Integer

        On Error GoTo ender

        For i = 1 To origDatas
            With origData(i)
                If .ringNumber < 0 Or (.ringNumber >= startRing And .ringNumber <= endRing) Then
                    tmp = tmp + 1
                ElseIf .ringNumber > endRing Then
                    '* break the loop if the stated interval has expired
                    Exit For
                End If
            End With
        Next i
        Return tmp
ender:
    End Function
    ''' <summary>
    ''' Allocates slots 1 to howLong and discards the old contents. A length of zero or less leaves
    ''' everything as it was and returns False.
    ''' </summary>
    Public Function reDimOrigData(ByRef howLong As Integer) As Boolean

        On Error GoTo ender

        If howLong > 0 Then
            ReDim origData(howLong)
            origDatas = howLong
            reDimOrigData = True
        End If

ender:
    End Function
    ''' <summary>
    ''' Fills one slot allocated earlier. An index outside the array raises an error, which the
    ''' handler turns into a False result.
    ''' </summary>
    Public Function saveOrigData(ByVal lineIx As Integer, ByVal txt As String, ByVal newRingNum As Integer, ByVal isZeroRing As Boolean) As Boolean

        On Error GoTo ender

        With origData(lineIx)
            .origDataTxt = txt
            .ringNumber = newRingNum
            .isZeroRing = isZeroRing
        End With
        Return True

ender:
    End Function
    ''' <summary>
    ''' Gives a child chain the raw lines for rings startRing to endRing, renumbered so the first
    ''' copied ring becomes 0; header lines keep -1. Example: for 10 to 20, lines for rings 10, 15
    ''' and 21 copy two lines, as rings 0 and 5, and the copy stops at 21. Returns False when
    ''' nothing falls in range or on error.
    ''' </summary>
    Public Function copyOrigData(ByRef toChild As ringChain, ByRef startRing As Integer, ByRef endRing As Integer) As Boolean
        Dim i As Integer
        Dim tmp As Integer
        Dim childIx As Integer
        Dim savedStartRingOffset As Integer = -1
        Dim saveRingNum As Integer

        On Error GoTo ender

        tmp = origCoordLines(startRing, endRing)
        If tmp > 0 Then
            toChild.reDimOrigData(tmp)
            For i = 1 To origDatas
                With origData(i)
                    '* This goes through all orig data and extract as needed
                    If .ringNumber < 0 _
                    Or (.ringNumber >= startRing _
                    And .ringNumber <= endRing) _
                    Then
                        ' The first ring number met in range fixes the offset subtracted from
                        ' every later ring number.
                        If savedStartRingOffset < 0 And .ringNumber >= 0 Then
                            savedStartRingOffset = .ringNumber
                        End If
                        childIx = childIx + 1
                        If .ringNumber < 0 Then
                            saveRingNum = -1
                        Else
                            saveRingNum = .ringNumber - savedStartRingOffset
                        End If
                        toChild.saveOrigData(childIx, .origDataTxt, saveRingNum, .isZeroRing)
                    ElseIf .ringNumber > endRing Then
                        '* break the loop if the stated interval has expired
                        Exit For
                    End If
                End With
            Next i
            copyOrigData = True
        End If

ender:
    End Function
    ''' <summary>
    ''' Returns the first word of the stored line for a ring, with ' ...' appended when a second
    ''' word exists; for example, '123,45 678,90' gives '123,45 ...'. Expanded zero lines give
    ''' 'ZeroRing'. An index outside 0 to rings, or a ring without a line, gives an empty string.
    ''' </summary>
    Public Function origMeasure(ByRef reqRingNum As Integer) As String
        Dim i As Integer
        Dim ix As Integer
        Dim firstType As String
        Dim firstValue As String
        Dim addThreedots As String

        origMeasure = ""
        On Error GoTo ender

        If reqRingNum < 0 Or reqRingNum > rings Then
            Exit Function
        End If
        'Vi bør måske gemme orig for hvert ringelement, men lad os søge efter det.
        ix = findOrigdata(reqRingNum)
        ' findOrigdata returns 0 when nothing matches, since origData is used from index 1.
        If ix = 0 Then
            origMeasure = ""
            Exit Function
        End If

        With origData(ix)
            If .isZeroRing Then
                origMeasure = "ZeroRing"
                Exit Function
            End If
            i = 1
            firstType = getword(origData(ix).origDataTxt, i)
            firstValue = getword(origData(ix).origDataTxt, i)
            If firstValue <> "" Then
                addThreedots = " ..."
            End If
            origMeasure = firstType & addThreedots
        End With
        Exit Function
ender:
    End Function
    Public Sub selectDeTrendForRW(ByVal deTrendType As treelib.eDETRENDED)
        detrendRequestRW = deTrendType
    End Sub
    ''' <summary>
    ''' Rewinds the point store so the next reading overwrites the earlier points. The array itself
    ''' is kept.
    ''' </summary>
    Public Sub clearCoordInfo()
        nextFreePoint = 1
    End Sub
    ''' <summary>
    ''' Returns 0 when there is no late-wood data or x lies outside 1 to rings.
    ''' </summary>
    Public Function isLateWoodProportion(ByVal x As Integer) As Single
        If lateWoodAvailable And x > 0 And x <= rings Then
            Return lateWoodProportion(x)
        End If
    End Function
    ''' <summary>
    ''' Returns the raw width when no normalization detrend is chosen, otherwise the chosen
    ''' detrender's value at x.
    ''' </summary>
    Public Function isRwidthDetrendedForNorm(ByVal x As Integer) As Single
        If detrendRequestNorm = treelib.eDETRENDED.eNODETREND Then
            Return Rwidth(x)
        End If
        Return deTrenders(detrendRequestNorm).detrendedValue(x)
    End Function
    ''' <summary>
    ''' Whole curve of the detrender chosen by detrendRequestRW. Callers here index it from 1 to
    ''' rings, like Rwidth.
    ''' </summary>
    Public Function isRWidthDetrended() As Single()
        Return deTrenders(detrendRequestRW).deTrendedCurve()
    End Function
    Public Function isRWidthDetrendedName() As String
        Return deTrenders(detrendRequestRW).name
    End Function
    ''' <summary>
    ''' Splits the detrended width by the global treelib.selectedWoodType: late wood takes the
    ''' late-wood share, early wood the rest. Example: width 2.0 with proportion 0.25 gives 0.5 for
    ''' late wood and 1.5 for early wood. With p_noEarlyWoodEither set, a ring whose proportion is
    ''' exactly 0 gives 0 for early wood too. Without late-wood data, or for full ring, the whole
    ''' detrended width comes back.
    ''' </summary>
    Public Function isRWidthDetrendedSeasoned(ByVal x As Integer) As Single
        Dim w As Single = isRWidthDetrended()(x)
        If lateWoodAvailable Then
            If treelib.selectedWoodType = treelib.seasonWoodTypeT.eLATEWOOD Then
                w = w * lateWoodProportion(x)
            ElseIf treelib.selectedWoodType = treelib.seasonWoodTypeT.eEARLYWOOD Then
                If parameters.p_noEarlyWoodEither And lateWoodProportion(x) = 0 Then
                    w = 0
                Else
                    w = w * (1 - lateWoodProportion(x))
                End If
            End If
        End If
        Return w
    End Function
    ''' <summary>
    ''' Same early-wood rule as above, but it does not depend on the global wood type. Without
    ''' late-wood data it returns 0 rather than the full width.
    ''' </summary>
    Public Function isRWidthDetrendedEarly(ByVal x As Integer) As Single
        Dim res As Single
        Dim w As Single = isRWidthDetrended()(x)
        If lateWoodAvailable Then
            If parameters.p_noEarlyWoodEither And lateWoodProportion(x) = 0 Then
                res = 0
            Else
                res = w * (1 - lateWoodProportion(x))
            End If
        End If
        Return res
    End Function
    ''' <summary>
    ''' Late-wood share of the detrended width, or 0 without late-wood data.
    ''' </summary>
    Public Function isRWidthDetrendedLate(ByVal x As Integer) As Single
        Dim res As Single
        Dim w As Single = isRWidthDetrended()(x)
        If lateWoodAvailable Then
            res = w * lateWoodProportion(x)
        End If
        Return res
    End Function
    ''' <summary>
    ''' Both bound getters return 0 when no spread bounds were loaded.
    ''' </summary>
    Public Function isRWidthLow(ByVal x As Integer) As Single
        If stdDevWidthAvailable Then
            Return rWidthLow(x)
        End If
    End Function
    Public Function isRWidthHigh(ByVal x As Integer) As Single
        If stdDevWidthAvailable Then
            Return rWidthHigh(x)
        End If
    End Function
    Private Function rWidthLow(ByVal k As Integer) As Single
        Return rWidthLowArr(k)
    End Function
    Private Function rWidthHigh(ByVal k As Integer) As Single
        Return rWidthHighArr(k)
    End Function
    ''' <summary>
    ''' A lower bound of 0 from the sort-by selector is treated as missing, and the plain normalized
    ''' value stands in for it; dWHigh does the same for the upper bound.
    ''' </summary>
    Public Function dWLow(ByVal k As Integer) As Single
        Dim v As Single
        With selectors(treelib.p_sortBy)
            v = .dWLow(k)
            If v = 0 Then
                Return isDW(k)
            End If
        End With
        Return v
    End Function
    Public Function dWHigh(ByVal k As Integer) As Single
        Dim v As Single
        With selectors(treelib.p_sortBy)
            v = .dWHigh(k)
            If v = 0 Then
                Return isDW(k)
            End If
        End With
        Return v
    End Function
    Public Function getMinMaxOfDW(ByRef isMin As Single, ByRef isMax As Single) As Boolean
        Return selectors(treelib.p_sortBy).getMinMaxOfDW(isMin, isMax)
    End Function
    ''' <summary>
    ''' Value of the sort-by selector's normalized series at x. An error is shown in a message box,
    ''' and the function then returns 0.
    ''' </summary>
    Public Function isDW(ByVal x As Integer) As Single
        On Error GoTo ender
        Return selectors(treelib.p_sortBy).isDW(x)
ender:
        MsgBox("isDW: " & Err.Description)
    End Function
    ''' <summary>
    ''' x is clamped to dWn before the lookup. For a chain inside a collection, the label is given
    ''' only when the collection label setting is on. labl is cleared first and filled, with a True
    ''' result, only for a non-empty label.
    ''' </summary>
    Public Function isLbl(ByRef x As Integer, ByRef labl As String) As Boolean
        Dim ix As Integer
        On Error GoTo ender
        labl = ""
        ix = x
        If ix > dWn() Then
            ix = dWn()
        End If
        If (Not sonOfCollection Or My.Forms.frmMoreSettings.p_CreaRefDisplayLabels) _
           AndAlso ix <= UBound(lbl) _
           AndAlso lbl(ix) <> "" Then
            labl = lbl(ix)
            isLbl = True
        End If
ender:
    End Function
    ''' <summary>
    ''' Runs find_ALL of the sort-by selector against mdiDendro.refChain. Each position's
    ''' correlation, squared positive correlation, t-test, offset and overlap are copied into
    ''' 1-based arrays; for example, a correlation of 0.5 gives 0.25 in corr2Q and -0.3 gives 0.
    ''' Results are returned only when more than one position was found.
    ''' </summary>
    Public Function fetchCorrAndTTest(ByRef corr() As Single, ByRef corr2Q() As Single, ByRef TTest() As Single, ByRef ringNum() As Integer, ByRef blockLng() As Integer, ByRef firstIx As Integer, ByRef lastIx As Integer, ByRef useOverlap As Integer) As Boolean
        Dim i As Integer
        On Error GoTo ender
        useOverlap = 0
        Dim found() As selectorDef.qualityOfPosT = Nothing
        sortBy_Selector().find_ALL(mdiDendro.refChain, found, useOverlap)
        corrArrNext = found.Length
        If corrArrNext > 1 Then
            ReDim corr(corrArrNext)
            ReDim corr2Q(corrArrNext)
            ReDim TTest(corrArrNext)
            ReDim ringNum(corrArrNext)
            ReDim blockLng(corrArrNext)
            For i = 1 To corrArrNext
                With found(i - 1)
                    corr(i) = .corrWhenCalculated
                    corr2Q(i) = CSng(IIf(.corrWhenCalculated > 0, .corrWhenCalculated * .corrWhenCalculated, 0))
                    TTest(i) = .TTestWhenCalculated
                    ringNum(i) = .offsetInRef
                    blockLng(i) = .overlap
                End With
            Next
            firstIx = 1
            lastIx = corrArrNext
            fetchCorrAndTTest = True
        End If
ender:
    End Function
    ''' <summary>
    ''' Stores one measured point at nextFreePoint and returns its index. Coordinates are divided by
    ''' the current mScale. One season-wood point switches lateWoodAvailable on for the whole chain.
    ''' Any error leaves the result at 0, which the readers treat as failure.
    ''' </summary>
    Private Function saveCoord(ByVal dblPoint As Boolean, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal isSeasonWoodPoint As Boolean, ByVal blueChannel As Single, ByVal lbl As String) As Integer
        ' A Static local in an instance method keeps one flag per chain. The first point this
        ' chain saves allocates 150 slots, later calls grow the array by 100 when it is full, and
        ' clearCoordInfo only rewinds nextFreePoint.
        Static initialized As Boolean
        Dim upper As Integer
        On Error GoTo ender
        If Not initialized Then
            ReDim coords(150)
            initialized = True
            nextFreePoint = 1
        Else
            upper = UBound(coords)
            If nextFreePoint > upper Then
                ReDim Preserve coords(upper + 100)
            End If
        End If
        With coords(nextFreePoint)
            .dblPoint = dblPoint
            .x1 = x1 / mScale
            .y1 = y1 / mScale
            .x2 = x2 / mScale
            .y2 = y2 / mScale
            .blueChannel = blueChannel
            .lbl = lbl
            .seasonWoodPoint = isSeasonWoodPoint
        End With
        If isSeasonWoodPoint Then
            lateWoodAvailable = True
        End If
        saveCoord = nextFreePoint
        nextFreePoint = nextFreePoint + 1
ender:
    End Function
    ''' <summary>
    ''' Appends 'x,y/' text to the gap list of an earlier point. Index 0 means no point has been
    ''' loaded yet and is ignored.
    ''' </summary>
    Private Sub saveGapInfoInCoordStructure(ByVal coordIx As Integer, ByVal coordTxt As String)
        If coordIx > 0 Then
            coords(coordIx).gapInfo = coords(coordIx).gapInfo & coordTxt & "/"
        End If
    End Sub
    ''' <summary>
    ''' Sums the lengths of the gaps recorded on a point. The '/'-separated list is read in pairs,
    ''' as the start and end of each gap; a missing or unreadable end is replaced by the width's own
    ''' end point. Example: '1,0/3,0/' gives 2, and '1,0/' with end point (4,0) gives 3. calcWidths
    ''' subtracts this sum from the measured distance.
    ''' </summary>
    Private Function fetchGap(ByVal coordIx As Integer, ByVal endCoord_X As Single, ByVal endCoord_Y As Single) As Single
        Dim gapTxt As String = coords(coordIx).gapInfo
        Dim dx As Single
        Dim dy As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim x1 As Single
        Dim y1 As Single
        If gapTxt <> "" Then
            Dim sum As Single
            Dim p As Integer = 1
            sum = 0
            While p < gapTxt.Length
                Dim pointTxt As String = Mathlib.scanto(gapTxt, p, "/"c)
                p = p + 1
                If pickUpGapPoint(pointTxt, x1, y1) Then
                    pointTxt = Mathlib.scanto(gapTxt, p, "/"c)
                    p = p + 1
                    If Not pickUpGapPoint(pointTxt, x2, y2) Then
                        x2 = endCoord_X
                        y2 = endCoord_Y
                    End If
                    dx = x2 - x1
                    dy = y2 - y1
                    sum = sum + CSng(Math.Sqrt(dx * dx + dy * dy))
                End If
            End While
            Return sum
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Parses 'x,y'. Blank text, or either part not being a number, gives False and leaves x and y
    ''' unchanged.
    ''' </summary>
    Private Function pickUpGapPoint(ByVal txt As String, ByRef x As Single, ByRef y As Single) As Boolean
        If Trim(txt) = "" Then
            Return False
        End If
        Dim p As Integer = 1
        Dim xTxt As String = Mathlib.scanto(txt, p, ","c)
        Dim yTxt As String = Mid(txt, p + 1)
        If Mathlib.isIntOrFloat(xTxt) And Mathlib.isIntOrFloat(yTxt) Then
            x = Mathlib.CValSng(xTxt)
            y = Mathlib.CValSng(yTxt)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Re-expresses the second position of the most recently stored double point in the new scale:
    ''' it multiplies back by the old mScale and divides by the new one. Example: old scale 1, new
    ''' scale 2 turns x2 = 10 into 5. setScale must call this before it changes mScale.
    ''' </summary>
    Private Sub updLastCoord(ByRef newScale As Single)
        Dim ix As Integer
        If nextFreePoint > 1 Then
            ix = nextFreePoint - 1
            With coords(ix)
                If .dblPoint Then
                    .x2 = .x2 * mScale / newScale
                    .y2 = .y2 * mScale / newScale
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Length of the sort-by selector's normalized series.
    ''' </summary>
    Public Function dWn() As Integer
        Return selectors(treelib.p_sortBy).dWn()
    End Function
    Public Function maxCorrLng() As Integer
        Return selectors(treelib.p_sortBy).maxCorrLng()
    End Function
    ''' <summary>
    ''' Prepares a chain that import_rW and import_dW will fill. Every width array gets slots 0 to
    ''' rWlimit, spread bounds are marked available, rings is set to rWlimit up front, and the
    ''' selector reserves dWlimit values.
    ''' </summary>
    Public Sub setupForCollectionData(ByVal dWlimit As Integer, ByVal rWlimit As Integer, ByRef parent As dendroCollection)
        selectors(treelib.p_sortBy).setupForCollectionData(dWlimit)
        ReDim Rwidth(rWlimit)
        ReDim lbl(rWlimit)
        ReDim rWidthLowArr(rWlimit)
        ReDim rWidthHighArr(rWlimit)
        stdDevWidthAvailable = True
        ReDim lateWoodProportion(rWlimit)
        rings = rWlimit
        parentCollection = parent
    End Sub
    ''' <summary>
    ''' Returns the density at ix in stems and tells whether it should be printed. Index 1 and the
    ''' last index (dWn when positive, otherwise rings) always print. Other indices print when
    ''' forceOutput is set or the value differs from a neighbour; for example, densities 5,5,5,7
    ''' give False at 2 and True at 3. An index out of range, or no density array, gives False with
    ''' stems 0.
    ''' </summary>
    Public Function getDensity(ByVal ix As Integer, ByRef stems As Integer, ByVal forceOutput As Boolean) As Boolean
        Dim n As Integer
        Dim lastIx As Integer
        Dim ret As Boolean = forceOutput
        stems = 0
        If stemDensity Is Nothing OrElse ix < 1 OrElse ix > UBound(stemDensity) Then
            Return False
        End If
        stems = stemDensity(ix)
        n = dWn()
        lastIx = Math.Max(rings, n)
        If n > 0 Then
            lastIx = n
        End If
        If ix = 1 Or ix = lastIx Then
            ret = True
        ElseIf ix + 1 <= UBound(stemDensity) Then
            ret = forceOutput OrElse (stemDensity(ix - 1) <> stemDensity(ix) Or stemDensity(ix + 1) <> stemDensity(ix))
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Largest upper width bound over 1 to rings. The search starts from 0, so all-negative bounds
    ''' give 0; missing bounds also give 0.
    ''' </summary>
    Public Function maxStdDevRingValue() As Single
        Dim i As Integer
        Dim mx As Single
        If stdDevWidthAvailable Then
            For i = 1 To rings
                mx = Math.Max(mx, rWidthHigh(i))
            Next
            Return mx
        End If
    End Function
    ''' <summary>
    ''' Seeded with the first upper bound so that negative values are handled. dWHigh falls back to
    ''' the plain value wherever the bound is 0.
    ''' </summary>
    Public Function maxStdDevDWValue() As Single
        Dim i As Integer
        Dim mx As Single
        If stdDevNormAvailable() Then
            mx = dWHigh(1)
            For i = 1 To dWn()
                mx = Math.Max(mx, dWHigh(i))
            Next
            Return mx
        End If
    End Function
    ''' <summary>
    ''' Smallest lower bound. With respectZero False, zeros are skipped both when choosing the seed
    ''' and when comparing, so an all-zero series gives 0. Example: lower bounds 0, 0.4 and 0.2 give
    ''' 0.2 when zeros are ignored and 0 when they are respected.
    ''' </summary>
    Public Function minStdDevDWValue(ByVal respectZero As Boolean) As Single
        Dim n As Integer
        Dim i As Integer
        Dim mn As Single
        Dim v As Single
        If stdDevNormAvailable() Then
            n = dWn()
            For i = 1 To n
                v = dWLow(i)
                If respectZero Or v <> 0 Then
                    mn = v
                    Exit For
                End If
            Next
            For i = 1 To n
                v = dWLow(i)
                If respectZero Or v <> 0 Then
                    mn = Math.Min(mn, v)
                End If
            Next
            Return mn
        End If
    End Function
    Public Sub import_dW(ByVal ix As Integer, ByVal d As Single, ByVal dlow As Single, ByVal dhigh As Single)
        selectors(treelib.p_sortBy).import_dW(ix, d, dlow, dhigh, 0)
    End Sub
    ''' <summary>
    ''' Writes one value set into arrays already sized by setupForCollectionData, and rings grows to
    ''' cover ix. A non-empty label enlarges lbl to Rwidth's length when needed. The first error
    ''' shows one message per chain, tracked by the Static flag; later errors are silent.
    ''' </summary>
    Public Sub import_rW(ByRef ix As Integer, ByRef r As Single, ByRef rlow As Single, ByRef rhigh As Single, ByRef lateWProp As Single, ByVal pointLabels As String, ByVal isPointerYear As Integer)
        Static errorShown As Boolean = False
        On Error GoTo ender
        Rwidth(ix) = r
        rWidthLowArr(ix) = rlow
        rWidthHighArr(ix) = rhigh
        lateWoodProportion(ix) = lateWProp
        If lateWProp > 0 Then
            lateWoodAvailable = True
        End If
        If ix > rings Then
            rings = ix
        End If
        If pointLabels <> "" Then
            If lbl Is Nothing OrElse lbl.Length < Rwidth.Length Then
                ReDim Preserve lbl(Rwidth.Length - 1)
            End If
            lbl(ix) = pointLabels
        End If
        Exit Sub
ender:
        If Not errorShown Then
            MsgBox("Error in import_rw")
            errorShown = True
        End If
    End Sub
    ''' <summary>
    ''' Bounds are taken only when both texts are present and numeric, and only that case marks norm
    ''' bounds as available; otherwise 0 and 0 are stored. Returns False only if the selector raises
    ''' an error.
    ''' </summary>
    Public Function save_dW(ByRef ix As Integer, ByRef d As Single, ByRef w2 As String, ByRef w3 As String) As Boolean
        Dim low As Single
        Dim high As Single
        On Error GoTo ender
        If (Len(w2) > 0 And Len(w3) > 0) AndAlso (Mathlib.aNumber(w2) And Mathlib.aNumber(w3)) Then
            low = Mathlib.CValSng(w2)
            high = Mathlib.CValSng(w3)
            setStdDevNormAvailable()
        End If
        selectors(treelib.p_sortBy).import_dW(ix, d, low, high, 0)
        Return True
ender:
    End Function
    ''' <summary>
    ''' Counts zero widths when there are widths, otherwise zero normalized values.
    ''' </summary>
    Public Sub calcZeroValues()
        Dim n As Integer = dWn()
        Dim i As Integer
        Dim cnt As Integer
        If rings > 0 Then
            For i = 1 To rings
                If Rwidth(i) = 0 Then
                    cnt = cnt + 1
                End If
            Next
        Else
            For i = 1 To n
                If isDW(i) = 0 Then
                    cnt = cnt + 1
                End If
            Next
        End If
        zeroValues = cnt
    End Sub
    Public Function save_rWidth(ByVal ix As Integer, ByRef d As Single, ByRef w2 As String, ByRef w3 As String, ByRef lateWoodProp As Single, ByVal comment As String) As Integer
        Return save_rWidthAndDensity(ix, d, w2, w3, lateWoodProp, comment, 0, False)
    End Function
    ''' <summary>
    ''' Stores one ring at index ix and returns ix; rings tracks the highest index saved. Bounds are
    ''' read only when both texts start with a digit, which also switches stdDevWidthAvailable on.
    ''' The first call per chain allocates max(ix, 100) slots and resets rings to 0. Later calls
    ''' grow every array to max(ix+100, upper+100) when ix is past the bound; for example, 100 slots
    ''' grow to 250 for ix 150.
    ''' </summary>
    Public Function save_rWidthAndDensity(ByVal ix As Integer, ByRef d As Single, ByRef w2 As String, ByRef w3 As String, ByRef lateWoodProp As Single, ByVal comment As String, ByVal density As Integer, ByVal SaveDensity As Boolean) As Integer
        Static initialized As Boolean
        Dim low As Single
        Dim high As Single
        Dim newSize As Integer
        Dim upper As Integer
        If lateWoodProp > 0 Then
            lateWoodAvailable = True
        End If
        If (Len(w2) > 0 And Len(w3) > 0) AndAlso (Mathlib.isDigit(Mid(w2, 1, 1)) And Mathlib.isDigit(Mid(w3, 1, 1))) Then
            low = Mathlib.CValSng(w2)
            high = Mathlib.CValSng(w3)
            stdDevWidthAvailable = True
        End If
        ' The density array is created only when this first call asks for density, so a reader
        ' that stores density must request it from its first value.
        If Not initialized Then
            newSize = CInt(IIf(ix > 100, ix, 100))
            ReDim Rwidth(newSize)
            ReDim lbl(newSize)
            If stdDevWidthAvailable Then
                ReDim rWidthLowArr(newSize)
                ReDim rWidthHighArr(newSize)
            End If
            ReDim lateWoodProportion(newSize)
            If SaveDensity Then
                ReDim stemDensity(newSize)
            End If
            rings = 0
            initialized = True
        Else
            upper = UBound(Rwidth)
            If ix > upper Then
                newSize = Math.Max(ix + 100, upper + 100)
                ReDim Preserve Rwidth(newSize)
                ReDim Preserve lbl(newSize)
                ReDim Preserve lateWoodProportion(newSize)
                If stdDevWidthAvailable Then
                    ReDim Preserve rWidthLowArr(newSize)
                    ReDim Preserve rWidthHighArr(newSize)
                End If
                If SaveDensity Then
                    ReDim Preserve stemDensity(newSize)
                End If
            End If
        End If
        Rwidth(ix) = d
        If SaveDensity Then
            stemDensity(ix) = density
        End If
        lbl(ix) = comment
        If stdDevWidthAvailable Then
            rWidthLowArr(ix) = low
            rWidthHighArr(ix) = high
        End If
        lateWoodProportion(ix) = lateWoodProp
        rings = Math.Max(rings, ix)
        Return ix
    End Function
    ''' <summary>
    ''' Reverses widths 1 to rings and divides each one by 100 exactly once; with an odd count the
    ''' middle element is divided separately. Example: 120, 80, 50 become 0.5, 0.8, 1.2. With
    ''' ignoreFirstElement, lowering rings drops the last slot after reversal, which held the first
    ''' value.
    ''' </summary>
    Public Sub invertAndScaleRWidthAndIgnoreElementNumbers(ByVal ignoreFirstElement As Boolean)
        Dim j As Integer
        Dim i As Integer = 1
        Dim tmpX As Single
        j = rings
        Do While i < j
            tmpX = Rwidth(i) / 100
            Rwidth(i) = Rwidth(j) / 100
            Rwidth(j) = tmpX
            i = i + 1
            j = j - 1
        Loop
        If i = j Then
            Rwidth(i) = Rwidth(i) / 100
        End If
        If ignoreFirstElement Then
            rings = rings - 1
        End If
    End Sub
    ''' <summary>
    ''' Grows each width-related array to at least newUpperLimit+10 when it is too small, and grows
    ''' origData by toAdd lines. Block correlations are discarded because an inserted ring shifts
    ''' every index they refer to.
    ''' </summary>
    Private Sub redimWidthArrays(ByVal newUpperLimit As Integer, ByVal toAdd As Integer)
        If UBound(Rwidth) < newUpperLimit Then
            ReDim Preserve Rwidth(newUpperLimit + 10)
            ReDim Preserve lbl(newUpperLimit + 10)
        End If
        If Not stemDensity Is Nothing AndAlso UBound(stemDensity) < newUpperLimit Then
            ReDim Preserve stemDensity(newUpperLimit + 10)
        End If
        If Not blockCorrelation Is Nothing Then
            blockCorrelation = Nothing
            blockCorrelationExist = False
        End If
        If lateWoodAvailable AndAlso UBound(lateWoodProportion) < newUpperLimit Then
            ReDim Preserve lateWoodProportion(newUpperLimit + 10)
        End If
        If stdDevWidthAvailable Then
            If UBound(rWidthLowArr) < newUpperLimit Then
                ReDim Preserve rWidthLowArr(newUpperLimit + 10)
            End If
            If UBound(rWidthHighArr) < newUpperLimit Then
                ReDim Preserve rWidthHighArr(newUpperLimit + 10)
            End If
        End If
        If Not origData Is Nothing Then
            ReDim Preserve origData(UBound(origData) + toAdd)
        End If
    End Sub
    ''' <summary>
    ''' Adds (toAdd 1) or removes (toAdd -1) one zero-width ring near doItAtRing+1. Widths, labels,
    ''' densities, bounds, selectors, .pos lines, the zero count and the form state are all kept in
    ''' step. Returns True only when a change was made.
    ''' </summary>
    Public Function insertOrRemoveZERO_Ring(ByVal toAdd As Integer, ByVal doItAtRing As Integer) As Boolean
        Dim atRing As Integer = doItAtRing + 1
        Dim zeroIx As Integer
        Dim lastIx As Integer
        Dim i As Integer
        Dim firstIx As Integer
        Dim origIx As Integer
        Dim isZeroWidth As Boolean
        Dim done As Boolean = False
        ' Refused when toAdd is not ±1, or the position is below 1 or within the last five rings.
        ' For example, with 100 rings, doItAtRing 95 gives 96, which is more than 95, and is
        ' refused.
        If atRing > rings - 5 Or atRing < 1 Or Not (Math.Abs(toAdd) = 1) Then
            Return False
        End If
        If toAdd > 0 Then
            redimWidthArrays(rings + toAdd, toAdd)
        End If
        ' Zeros are searched within p_minZeroGroupSeparation rings on each side of atRing, clamped
        ' to 1 and rings. With a separation of 3, ring 11 checks rings 8 to 14.
        firstIx = Math.Max(1, atRing - parameters.p_minZeroGroupSeparation)
        lastIx = Math.Min(atRing + parameters.p_minZeroGroupSeparation, rings)
        zeroIx = -1
        Dim isZeroNorm As Boolean
        For i = firstIx To lastIx
            If Rwidth(i) = 0 Then
                zeroIx = i
                Exit For
            End If
        Next
        ' When no zero width is found, a label starting with 'ins.zero' in any case marks the
        ' group instead.
        If zeroIx = -1 Then
            For i = firstIx To lastIx
                If Not lbl Is Nothing AndAlso lbl(i) <> "" AndAlso LCase(Mid(lbl(i), 1, 8)) = "ins.zero" Then
                    zeroIx = i
                    Exit For
                End If
            Next
        End If
        isZeroNorm = False
        isZeroWidth = False
        ' Removal prefers a zero width. Failing that, a zero upper norm bound in the window is
        ' removed from the sort-by selector alone. With neither, nothing changes and False is
        ' returned.
        If toAdd = -1 Then
            If zeroIx > 0 AndAlso Rwidth(zeroIx) = 0 Then
                isZeroWidth = True
            ElseIf stdDevNormAvailable() Then
                For i = firstIx To lastIx
                    If dWHigh(i) = 0 Then
                        isZeroNorm = True
                        zeroIx = i
                        Exit For
                    End If
                Next
                If Not isZeroNorm Then
                    Return False
                End If
            End If
            ' Removing a width also removes it from selectors 0 to 12. For .pos files, the line
            ' found for zeroIx is dropped and each later line's ring number falls by one; rings is
            ' lowered here because removeRWidthAtIx leaves it.
            If isZeroWidth Then
                removeRWidthAtIx(zeroIx)
                blockCorrelation = Nothing
                blockCorrelationExist = False
                For i = 0 To 12
                    selectors(i).removeRingAtIx(zeroIx, True)
                Next
                If fType = treelib.fileTypeT.POSTYPE Then
                    origIx = findOrigdata(zeroIx)
                    For i = origIx To origDatas - 1
                        origData(i) = origData(i + 1)
                        origData(i).ringNumber = origData(i).ringNumber - 1
                    Next
                    origDatas = origDatas - 1
                End If
                rings = rings - 1
                selectorDef.requestUpdate(Me)
                done = True
            ElseIf isZeroNorm Then
                selectors(treelib.p_sortBy).removeRingAtIx(zeroIx, True)
                done = True
            End If
        End If
        ' Insertion puts the new zero right after zeroIx, which is the zero found or else atRing
        ' itself. Example: with no zero near ring 11, the zero goes to 12 and the old rings from
        ' 12 upward move up by one.
        If toAdd = 1 Then
            If zeroIx = -1 Then
                zeroIx = atRing
            End If
            ' Runs downward from rings+1 so each value is moved before its slot is overwritten;
            ' redimWidthArrays has already made room.
            For i = rings + 1 To zeroIx + 2 Step -1
                Rwidth(i) = Rwidth(i - 1)
                lbl(i) = lbl(i - 1)
                If Not stemDensity Is Nothing Then
                    stemDensity(i) = stemDensity(i - 1)
                End If
                If lateWoodAvailable Then
                    lateWoodProportion(i) = lateWoodProportion(i - 1)
                End If
                If stdDevWidthAvailable Then
                    rWidthLowArr(i) = rWidthLowArr(i - 1)
                    rWidthHighArr(i) = rWidthHighArr(i - 1)
                End If
            Next
            Rwidth(zeroIx + 1) = 0
            lbl(zeroIx + 1) = ""
            If Not stemDensity Is Nothing Then
                stemDensity(zeroIx + 1) = 0
            End If
            If lateWoodAvailable Then
                lateWoodProportion(zeroIx + 1) = 0
            End If
            If stdDevWidthAvailable Then
                rWidthLowArr(zeroIx + 1) = 0
                rWidthHighArr(zeroIx + 1) = 0
            End If
            For i = 0 To 12
                selectors(i).insertZeroRingAtIx(zeroIx)
            Next
            ' For .pos files, a 'zeroring' line flagged as zero goes in after the line found for
            ' zeroIx, and every later line's ring number rises by one. The new line takes one less
            ' than the ring number of the line after it.
            If fType = treelib.fileTypeT.POSTYPE Then
                origIx = findOrigdata(zeroIx)
                For i = origDatas To origIx + 1 Step -1
                    origData(i + 1) = origData(i)
                    origData(i + 1).ringNumber = origData(i + 1).ringNumber + 1
                Next
                origDatas = origDatas + 1
                With origData(origIx + 1)
                    .origDataTxt = "zeroring"
                    .isZeroRing = True
                    .ringNumber = origData(origIx + 2).ringNumber - 1
                End With
            End If
            rings = rings + 1
            selectorDef.requestUpdate(Me)
            done = True
        End If
        ' Shared follow-up: recount zeros, rebuild the arrays of the globally active selectors,
        ' drop skeleton data when it is displayed, and stamp the time.
        If done Then
            calcZeroValues()
            For i = 0 To 12
                If treelib.selectorsGlobal(i).doCalculate Then
                    selectors(i).createArray(True)
                End If
            Next
            If selectorDef.p_SkeletonChi2Display() Then
                mySkeleton.invalidateSkeletonData()
            End If
            timeStamp = CSng(DateAndTime.Timer)
        End If
        ' Marks the form unsaved and refreshes its caption; this part needs frm to be set.
        If done Then
            frm.formInfo.unSaved = True
            frm.upd_Caption()
        End If
        Return done
    End Function
    ''' <summary>
    ''' Shifts every width array down over ix. rings is not changed here, so the caller must lower
    ''' it.
    ''' </summary>
    Public Sub removeRWidthAtIx(ByVal ix As Integer)
        Dim i As Integer
        For i = ix To rings - 1
            Rwidth(i) = Rwidth(i + 1)
            If Not lbl Is Nothing Then
                lbl(i) = lbl(i + 1)
            End If
            If Not stemDensity Is Nothing Then
                stemDensity(i) = stemDensity(i + 1)
            End If
            If lateWoodAvailable Then
                lateWoodProportion(i) = lateWoodProportion(i + 1)
            End If
            If stdDevWidthAvailable Then
                rWidthLowArr(i) = rWidthLowArr(i + 1)
                rWidthHighArr(i) = rWidthHighArr(i + 1)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Index of the first raw line with the given ring number, or 0 when there is none.
    ''' </summary>
    Private Function findOrigdata(ByVal ringNumber As Integer) As Integer
        Dim i As Integer
        For i = 1 To origDatas
            If origData(i).ringNumber = ringNumber Then
                Return i
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Turns the stored points into widths. Each ring runs from a boundary point (its second
    ''' position, for a double point) to the first position of the next boundary point, minus
    ''' recorded gaps. A season-wood point between two boundaries splits the ring and sets
    ''' lateWoodProportion to the first part over the total. Example: boundary (0,0), season point
    ''' (3,0) and next boundary (4,0) give width 4 and proportion 0.75. Errors are shown in a
    ''' message box.
    ''' </summary>
    Public Function calcWidths() As Boolean
        Dim nextIx As Integer
        Dim ringIx As Integer
        Dim secondPart As Single
        Dim i As Integer
        Dim j As Integer
        Dim lastIx As Integer
        Dim lastPoint As Integer
        Dim firstPart As Single
        Dim totLng As Single
        Dim x0 As Single
        Dim dx As Single
        Dim y0 As Single
        Dim dy As Single
        Dim gap As Single
        Dim fullLng As Single
        Dim gap2 As Single
        Dim gap1 As Single

        On Error GoTo ender
        zeroValues = 0
        lastPoint = nextFreePoint - 1
        ' Trailing season-wood points are skipped, so lastPoint is the final boundary. lastIx then
        ' steps back to the boundary before it, because the final boundary only closes a ring.
        ' rings counts the boundary points up to lastIx.
        If lateWoodAvailable Then
            rings = 0
            lastIx = lastPoint
            Do While lastIx > 1 And coords(lastIx).seasonWoodPoint
                lastIx = lastIx - 1
            Loop
            lastPoint = lastIx
            lastIx = lastIx - 1
            Do While lastIx > 1 And coords(lastIx).seasonWoodPoint
                lastIx = lastIx - 1
            Loop
            For i = 1 To lastIx
                If Not coords(i).seasonWoodPoint Then
                    rings = rings + 1
                End If
            Next
        Else
            ' Without season wood, n points give n-1 rings; for example, 11 points give 10.
            lastIx = lastPoint - 1
            rings = lastIx
        End If
        ' With fewer than two usable points, no width array is rebuilt and False is returned.
        If lastIx < 1 Then
            Exit Function
        End If
        ReDim Rwidth(rings)
        If lateWoodAvailable Then
            ReDim lateWoodProportion(rings)
        End If
        ReDim lbl(rings)
        ringIx = 0
        For i = 1 To lastIx
            If Not coords(i).seasonWoodPoint Then
                ringIx = ringIx + 1
                If coords(i).dblPoint Then
                    x0 = coords(i).x2
                    y0 = coords(i).y2
                Else
                    x0 = coords(i).x1
                    y0 = coords(i).y1
                End If
                lbl(ringIx) = coords(i).lbl
                ' nextIx is the next non-season point. It exists because lastPoint is a boundary
                ' beyond lastIx.
                For j = i + 1 To lastPoint
                    If Not coords(j).seasonWoodPoint Then
                        nextIx = j
                        Exit For
                    End If
                Next
                dx = x0 - coords(nextIx).x1
                dy = y0 - coords(nextIx).y1
                fullLng = CSng(Math.Sqrt(dx * dx + dy * dy))
                gap = 0
                ' Without a season point right after this boundary, the boundary's own gap list is
                ' measured up to the next boundary.
                If Not lateWoodAvailable Or Not coords(i + 1).seasonWoodPoint Then
                    gap = fetchGap(i, coords(nextIx).x1, coords(nextIx).y1)
                Else
                    dx = x0 - coords(i + 1).x1
                    dy = y0 - coords(i + 1).y1
                    ' gap1 covers the stretch from the boundary to the season point and gap2 the
                    ' stretch from there to the next boundary. Each part loses its own gaps and is
                    ' floored at 0, and the proportion is set only for a positive total.
                    gap1 = fetchGap(i, coords(i + 1).x1, coords(i + 1).y1)
                    firstPart = CSng(Math.Max(0, Math.Sqrt(dx * dx + dy * dy) - gap1))
                    ' A double season point measures the second part from its second position.
                    If coords(i + 1).dblPoint Then
                        dx = coords(i + 1).x2 - coords(nextIx).x1
                        dy = coords(i + 1).y2 - coords(nextIx).y1
                    Else
                        dx = coords(i + 1).x1 - coords(nextIx).x1
                        dy = coords(i + 1).y1 - coords(nextIx).y1
                    End If
                    gap2 = fetchGap(i + 1, coords(nextIx).x1, coords(nextIx).y1)
                    gap = gap1 + gap2
                    secondPart = CSng(Math.Max(0, Math.Sqrt(dx * dx + dy * dy) - gap2))
                    totLng = firstPart + secondPart
                    If totLng > 0 Then
                        lateWoodProportion(ringIx) = firstPart / totLng
                    End If
                    ' The season point's label is appended to the ring's label after a space.
                    If coords(i + 1).lbl <> "" Then
                        lbl(ringIx) = lbl(ringIx) & " "
                    End If
                    lbl(ringIx) = lbl(ringIx) & coords(i + 1).lbl
                End If
                Rwidth(ringIx) = Math.Max(0, fullLng - gap)
                If Rwidth(ringIx) = 0 Then
                    zeroValues = zeroValues + 1
                End If
            End If
        Next
        rings = ringIx
        Return True
ender:
        MsgBox(Err.Description)
    End Function
    ''' <summary>
    ''' Recomputes the sort-by selector's series. With doUpdate True, a selector that already holds
    ''' imported norm bounds is left as it is.
    ''' </summary>
    Public Sub calcDW(ByVal doUpdate As Boolean)
        With selectors(treelib.p_sortBy)
            If Not doUpdate Or Not .stdDevNormAvailable Then
                .calcDW(doUpdate)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Block length clipped to what remains from cIx, and never below 0. Example: dWn 100, cIx 90
    ''' and blockLng 20 give 11.
    ''' </summary>
    Public Function realBlockLng(ByVal cIx As Integer, ByVal blockLng As Integer) As Integer
        Dim lng As Integer
        On Error GoTo ender
        Dim available As Integer = dWn() - cIx + 1
        lng = Math.Min(available, blockLng)
        If lng < 0 Then
            lng = 0
        End If
        Return lng
ender:
    End Function
    Public Function containsZeroValues(ByRef count As Integer) As Boolean
        Dim n As Integer = dWn()
        Dim i As Integer
        count = 0
        For i = 1 To n
            If isDW(i) = 0 Then
                count = count + 1
            End If
        Next
        Return count > 0
    End Function
    ''' <summary>
    ''' Parses 'x,y' from wrd1 and, when wrd2 passes Mathlib.aNumber, a second 'x,y' that makes a
    ''' double point; missing parts stay 0. A leading comma left in the y text is dropped before it
    ''' is read. Errors show both words and return 0.
    ''' </summary>
    Private Function newCoordData(ByVal wrd1 As String, ByVal wrd2 As String, ByVal seasonWoodPoint As Boolean, ByVal blueChannel As Single, ByVal lbl As String) As Integer
        On Error GoTo ender
        Dim isDblPoint As Boolean = False
        Dim p As Integer
        Dim x1Txt As String
        Dim y1Txt As String
        Dim x2Txt As String
        Dim y2Txt As String
        Dim x1 As Single = 0
        Dim x2 As Single
        Dim y1 As Single = 0
        x2 = 0
        Dim y2 As Single = 0
        p = 1
        x1Txt = Mathlib.scanto(wrd1, p, ","c)
        If Len(x1Txt) > 0 Then
            x1 = Mathlib.CValSng(x1Txt)
        End If
        y1Txt = Mid(wrd1, p)
        If Mid(y1Txt, 1, 1) = "," Then
            y1Txt = Mid(y1Txt, 2)
        End If
        If Len(y1Txt) > 0 Then
            y1 = Mathlib.CValSng(y1Txt)
        End If
        If Mathlib.aNumber(wrd2) Then
            isDblPoint = True
            p = 1
            x2Txt = Mathlib.scanto(wrd2, p, ","c)
            If Len(x2Txt) > 0 Then
                x2 = Mathlib.CValSng(x2Txt)
            End If
            y2Txt = Mid(wrd2, p)
            If Mid(y2Txt, 1, 1) = "," Then
                y2Txt = Mid(y2Txt, 2)
            End If
            If Len(y2Txt) > 0 Then
                y2 = Mathlib.CValSng(y2Txt)
            End If
        End If
        Return saveCoord(isDblPoint, x1, y1, x2, y2, seasonWoodPoint, blueChannel, lbl)
ender:
        MsgBox("Bad data: " & wrd1 & " " & wrd2)
    End Function
    ''' <summary>
    ''' Reads the first two words of the coordinate text. Empty text returns 0.
    ''' </summary>
    Private Function loadCoordLine(ByVal data As String, ByVal isSeasonWood As Boolean, ByVal blueChannel As Single, ByVal Comment As String) As Integer
        On Error GoTo ender
        Dim p As Integer = 1
        If Len(data) > 0 Then
            Dim wrd1 As String = Mathlib.getword(data, p)
            Dim wrd2 As String = Mathlib.getword(data, p)
            Return newCoordData(wrd1, wrd2, isSeasonWood, blueChannel, Comment)
        End If
ender:
    End Function
    ''' <summary>
    ''' updLastCoord must run first because it still needs the old mScale.
    ''' </summary>
    Public Sub setScale(ByRef sscale As Single)
        updLastCoord(sscale)
        mScale = sscale
    End Sub
    ''' <summary>
    ''' Reads one line from an open file and expands '#ZERO' tags on .pos coordinate lines into
    ''' extra zero-ring lines. '123,45 #ZERO2 #note' comes back as '123,45  #Ins.zero:2 #note'. The
    ''' next two calls then return '123,45' with isZeroRing True and origLine empty, without reading
    ''' the file. A tag without a number counts as one. The state is Static per chain, so a call
    ''' with reset True must come before each pass over a file.
    ''' </summary>
    Private Function readCoordLineWithZeroExpand(ByVal filNo As Integer, ByVal fType As treelib.fileTypeT, ByVal reset As Boolean, ByRef origLine As String, ByRef isZeroRing As Boolean) As String
        Static zerosToGo As Integer = 0
        Static zeroCoord As String = ""
        If reset Then
            zerosToGo = 0
            Return ""
        End If
        isZeroRing = False
        If fType = treelib.fileTypeT.POSTYPE And zerosToGo > 0 Then
            zerosToGo = zerosToGo - 1
            origLine = ""
            isZeroRing = True
            Return zeroCoord
        End If
        If Not EOF(filNo) Then
            Dim line As String = LineInput(filNo)
            origLine = line
            If fType <> treelib.fileTypeT.POSTYPE Then
                Return line
            End If
            Dim p As Integer
            Dim rest As String
            Dim trimmed As String = LTrim(line)
            If Not Mathlib.isDigit(trimmed) Then
                Return line
            End If
            p = 1
            Dim coordPart As String = Mathlib.scanto(line, p, "#"c)
            p = p + 1
            Dim zeros As Integer = 0
            Dim afterHash As String = Mid(line, p)
            rest = afterHash
            If UCase(afterHash).StartsWith("ZERO") Then
                Dim countTxt As String
                Dim zeroTag As String = Mathlib.scanto(line, p, "#"c)
                rest = Mid(line, p)
                countTxt = Trim(Mid(zeroTag, 5))
                zeros = 1
                If countTxt <> "" AndAlso Mathlib.isDigits(countTxt) Then
                    zeros = CInt(countTxt)
                End If
            End If
            If zeros = 0 Then
                Return line
            End If
            Dim insLabel As String = " #Ins.zero:" & zeros.ToString & " " & rest
            p = 1
            Dim wrd1 As String = Mathlib.getword(coordPart, p)
            Dim wrd2 As String = Mathlib.getword(coordPart, p)
            ' The tag counts only when the coordinate words are numbers; otherwise the line passes
            ' through untouched.
            If Not Mathlib.aNumber(wrd1) Then
                Return line
            End If
            If wrd2 <> "" AndAlso Not Mathlib.aNumber(wrd2) Then
                Return line
            End If
            zerosToGo = zeros
            ' The repeated coordinate is the double point's second position, or the single
            ' position. Each expanded ring therefore measures 0 from the tagged point's end.
            zeroCoord = IIf(wrd2 = "", wrd1, wrd2).ToString
            Return coordPart & insLabel
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Reads a binary ring-width file into ringWidthArr with the newest value at index 1 and its
    ''' year in lastYear. Values are 16-bit little-endian words divided by 100, and the data words
    ''' start at offset 128. Words whose value is above 50 at the start are skipped, each moving the
    ''' first year on by one; inside the series such values become 0. The first 44 bytes become the
    ''' comment. Returns False when the file is too short for the stated count, or on error.
    ''' </summary>
    Private Function readCATRAS_File(ByVal fileName As String, ByRef ringWidthArr() As Single, ByRef lastYear As Integer, ByRef comment As String) As Boolean
        Dim bytarr() As Byte
        Dim i As Integer
        Dim directoryBase As Integer
        Dim directoryPointerIx As Integer
        Dim actualPointerIx As Integer
        Dim k As Integer

        On Error GoTo ender

        Dim sequenceEndIx As Integer

        bytarr = My.Computer.FileSystem.ReadAllBytes(fileName)

        Dim firstYear As Integer
        Dim endIx As Integer, elmtIx As Integer
        Dim lastDataIx As Integer
        Dim numberOfRingWidths As Integer, ringWidth As Double
        Dim arrLng As Integer

        endIx = bytarr.Length - 1

        '* Est. # rings
        numberOfRingWidths = bytarr(45) * 256 + bytarr(44)
        '* First year in CATRAS file
        firstYear = bytarr(54) + 256 * bytarr(55)
        '* Find pointer to data-array
        directoryBase = 128
        directoryPointerIx = directoryBase + (numberOfRingWidths - 1) * 2
        If directoryPointerIx + 1 > endIx Then
            Return False
        End If
        '* First valid ringwidth value in the data section
        actualPointerIx = directoryBase
        For i = 0 To numberOfRingWidths - 1
            elmtIx = directoryBase + 2 * i
            ringWidth = (bytarr(elmtIx + 1) * 256 + bytarr(elmtIx)) / 100
            If ringWidth > 50 Then
                firstYear = firstYear + 1
            Else
                actualPointerIx = elmtIx
                Exit For
            End If
        Next
        '* Last valid ringwidth
        lastDataIx = directoryPointerIx
        ' Scans the last seven words upward and stops at the first value of 50 or more, keeping
        ' the word before it as the last data word.
        For i = directoryPointerIx - 12 To directoryPointerIx Step 2
            ringWidth = (bytarr(i + 1) * 256 + bytarr(i)) / 100
            If Not (ringWidth < 50) Then
                Exit For
            End If
            lastDataIx = i
        Next
        ' Number of words from actualPointerIx to lastDataIx inclusive; for example, 130 to 136
        ' gives 4.
        arrLng = CInt((lastDataIx + 1 - actualPointerIx + 1) / 2)
        ReDim ringWidthArr(arrLng)
        lastYear = firstYear + arrLng - 1

        sequenceEndIx = actualPointerIx
        For i = 1 To arrLng
            k = arrLng - i + 1 '* Deliberately to reverse order
            ringWidth = (bytarr(sequenceEndIx + 1) * 256 + bytarr(sequenceEndIx)) / 100
            If ringWidth > 50 Then
                ringWidth = 0
            End If
            ringWidthArr(k) = CSng(ringWidth)
            sequenceEndIx = sequenceEndIx + 2
        Next

        comment = ""
        For i = 0 To 43
            comment = comment & CStr(ibmPCToLatinChar(bytarr(i)))
        Next i
        Return True

ender:
    End Function
    Private Function read_d_File(ByVal fileName As String, ByRef ringWidthArr() As Single, ByRef lastYear As Integer, ByRef comment As String) As Boolean
        Dim fNo As Integer
        Dim line As String
        Dim lineCount As Integer
        Dim errInLines As Boolean
        Dim ayear As Integer
        Dim sampleType As String

        On Error GoTo ender
        fNo = FreeFile()
        line = ""
        lineCount = 0
        errInLines = False
        ayear = 0
        sampleType = ""
        FileOpen(fNo, fileName, OpenMode.Input)
        Do While Not EOF(fNo) And Not errInLines
            line = Trim(LineInput(fNo))
            lineCount = lineCount + 1
            If lineCount <= 22 Then
                Select Case lineCount
                    Case 1
                        comment = comment & line
                    Case 2
                        If Mathlib.isDigits(line) Then
                            ayear = CInt(line)
                        Else
                            errInLines = True
                        End If
                    Case 3
                        sampleType = line

                    ' Example: type 'A', count 100 and value 11200 give 11200 - 10000 + 99 = 1299.
                    ' Type 'R' adds 8000 instead of subtracting 10000.
                    Case 4
                        If Not Mathlib.aNumber(line) Then
                        ElseIf UCase(sampleType) = "A" Then
                            dated = True
                            yearDated = CInt(line) - 10000 + ayear - 1
                        ElseIf UCase(sampleType) = "R" Then
                            dated = True
                            yearDated = CInt(line) + 8000 + ayear - 1
                        End If

                    Case 8, 18
                        If line <> "" Then
                            comment = comment & vbCrLf & line
                        End If
                    Case 10
                        If line <> "?" Then
                            comment = comment & "Location: " & line
                        End If
                    ' 'D' adds nothing; 'E', 'L' and 'R' add a word to the comment, and any other
                    ' text adds 'Unknown data type'.
                    Case 22
                        If line <> "D" Then
                            If line = "E" Then
                                comment = comment & vbCrLf & "Earlywood"
                            ElseIf line = "L" Then
                                comment = comment & vbCrLf & "Latewood"
                            ElseIf line = "R" Then
                                comment = comment & vbCrLf & "Latewood+Earlywood (reversed!)"
                            ElseIf line <> "D" Then
                                comment = comment & vbCrLf & "Unknown data type"
                            End If
                        End If
                End Select
            Else
                If lineCount = 23 Then
                    ReDim ringWidthArr(ayear)
                End If
                If lineCount <= 22 + ayear Then
                    If Mathlib.aNumber(line) Then
                        ringWidthArr(lineCount - 22) = CInt(line)
                    Else
                        errInLines = True
                    End If
                End If
            End If
        Loop
ender:
        ' FileClose runs on every path, including after an error.
        FileClose(fNo)
        If errInLines Then
            MsgBox("When reading .d-file: Cannot understand line number " & lineCount.ToString & vbCrLf & line)
        End If
        Return Not errInLines
    End Function
    ''' <summary>
    ''' Reads one chronology through decadalFile. The header is taken over, values are copied with
    ''' their densities, and the chain is dated to the sample's last year.
    ''' </summary>
    Public Function crn_Read(ByVal Filename As String, ByVal coreId As String, ByVal readBeforeSave As Boolean, ByRef cancelled As Boolean) As Boolean
        Dim dWidth As Single
        Dim density As Integer
        Dim cix As Integer

        On Error GoTo ender

        Dim df As New decadalFile
        Dim IamLateWood As Boolean = False
        Dim tmpWidth As Single
        Dim i As Integer
        Dim comment As String = ""

        If df.open_crn_or_rwlCrns_File(Filename, coreId, readBeforeSave, cancelled) Then
            rings = df.ringsInSample
            If Not df.decHeader Is Nothing Then
                decHeader = df.decHeader
            End If
            ' Reverses file order: i = rings is stored as cix 1, so index 1 holds the last ring.
            For i = rings To 1 Step -1
                cix = cix + 1
                tmpWidth = df.ringWidth(i, dWidth, density, IamLateWood, comment)
                save_rWidthAndDensity(cix, tmpWidth, "", "", 0, "", density, True)
            Next
            zeroValues = df.zeroValues
            fType = treelib.fileTypeT.CRNTYPE
            setFilename(Filename, "", coreId)
            yearDated = df.lastYearInSample
            dated = True
            Return True
        End If
ender:
    End Function


    ''' <summary>
    ''' Opens a decadal file through the collection's decadalFile and loads one sample, copying
    ''' values in reverse so index 1 is the last ring. Width data go to the width arrays, and the
    ''' value ringWidth returns through its second argument is stored as the late-wood proportion.
    ''' Other data go to the normalized series through save_dW. The chain is dated to the sample's
    ''' last year.
    ''' </summary>
    Public Function DEC_read(ByRef Filename As String, _
                             ByVal fftype As treelib.fileTypeT, _
                             ByVal selectedCoreId As String, _
                             ByRef forceReopen As Boolean, _
                             ByVal pickUpComment As Boolean, _
                             ByVal myCollection As dendroCollection, _
                             ByRef wasMultiSample As Boolean) As Boolean
        Dim width As Single
        Dim density As Integer
        Dim cix As Integer
        Dim hasLateWood As Boolean

        On Error GoTo ender

        wasMultiSample = False
        Dim i As Integer
        Dim cc As Integer
        Dim dec As decadalFile
        Dim IamLateWood As Boolean
        Dim tmpWidth As Single
        Dim comment As String
        Dim sampleComment As String = ""
        Dim openedOK As Boolean

        IamLateWood = False
        fType = fftype
        If myCollection Is Nothing Then
            myCollection = New dendroCollection
        End If
        myCollection.df = treelib.findProperDecadalFile(Filename)
        dec = myCollection.df
        comment = ""
        openedOK = dec.openDecadalFile(Filename, fftype, forceReopen, myCollection, False)

        If openedOK Then
            ' With no core id chosen and several samples in the file, wasMultiSample is set and
            ' False is returned so the caller can ask which sample to load.
            If selectedCoreId = "" And dec.sampleNames > 1 Then
                wasMultiSample = True
                Exit Function
            End If

            If dec.openSampleName(selectedCoreId, coreId, hasLateWood, sampleComment) Then

                ' rings is set only for width data; normalized-only data leave it as it was.
                If dec.ringWidthData Then
                    rings = dec.ringsInSample
                End If
                cc = dec.ringsInSample
                If hasLateWood Then
                    lateWoodAvailable = True
                End If
                If pickUpComment Then
                    decHeader.decodeKeyedInfoAndComments(sampleComment)
                End If
                fType = dec.fType
                For i = cc To 1 Step -1
                    cix = cix + 1
                    tmpWidth = dec.ringWidth(i, width, density, IamLateWood, comment)
                    If dec.ringWidthData Then
                        If IamLateWood Then
                            save_rWidthAndDensity(cix, tmpWidth, "", "", width, comment, density, True)
                        Else
                            save_rWidth(cix, tmpWidth, "", "", width, comment)
                        End If

                    Else
                        save_dW(cix, tmpWidth, "", "")
                    End If

                Next
                zeroValues = dec.zeroValues
                coreId = dec.IdInSample
                setFilename(Filename, "", coreId)
                yearDated = dec.lastYearInSample
                dated = True
                Return True
            End If
        End If
ender:
    End Function
    ''' <summary>
    ''' Creates the sample form on first use, reported through newSampleFrameCreated, and attaches
    ''' this chain to it with the given header.
    ''' </summary>
    Public Sub setupDisplay(ByRef useHeader As String, ByRef ffType As treelib.fileTypeT, ByRef silent As Boolean, ByRef newSampleFrameCreated As Boolean)

        On Error GoTo ender
        If frm Is Nothing Then
            frm = New frmSample
            newSampleFrameCreated = True
        End If
        fType = ffType
        frm.formInfo.fileType = ffType
        frm.attachToRingchain(useHeader, Me, silent)
ender:
    End Sub
    ''' <summary>
    ''' Pushes the header to the form and shows the form if it is not loaded. Unless silent, it
    ''' selects the second tab for collection plots or when tabToShow is 1.
    ''' </summary>
    Public Sub doDisplay(ByVal tabToShow As Integer, ByVal silent As Boolean)
        If Not frm Is Nothing Then
            If Not (decHeader Is Nothing) Then
                frm.setHeader(decHeader, False)
            End If
            If Not frm.formInfo.IAmLoaded Then
                frm.Show()
            End If
            If Not silent Then
                If treelib.inModalMode = False Then
                    If plotCollectionMembers Then
                        frm.SSTab1.SelectedIndex = 1
                    End If
                End If
                If tabToShow = 1 Then
                    frm.SSTab1.SelectedIndex = 1
                    frm.pBox.Focus()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Example: core 'A1' in file 'x.dec' gives 'A1_of_x.dec'.
    ''' </summary>
    Public Function fullCoreIdent() As String

        If coreId = "" Then
            '* It is a file based ringChain with no official coreId
            Return fullFileName
        End If
        Return coreId & "_of_" & fullFileName
    End Function
    Public Function years() As Integer
        'if multiyear then less years than numbers
        Return CInt(IIf(rings > 0, rings, dWn()))
    End Function
    ''' <summary>
    ''' Both functions give the bound rounded to 2 decimals as text, and nothing when norm bounds
    ''' are missing or on error.
    ''' </summary>
    Public Function dW_LowTxt(ByVal ix As Integer) As String
        On Error GoTo ender
        If stdDevNormAvailable() Then
            Return CRound(dWLow(ix), 2)
        End If

ender:
    End Function
    Public Function dW_HighTxt(ByVal ix As Integer) As String
        On Error GoTo ender
        If stdDevNormAvailable() Then
            Return CRound(dWHigh(ix), 2)
        End If
ender:
    End Function
    ''' <summary>
    ''' Returns 0 outside 1 to rings.
    ''' </summary>
    Public Function rW_Value(ByVal ix As Integer) As Single
        On Error GoTo ender
        If ix > 0 And ix <= rings Then
            Return Rwidth(ix)
        End If
ender:
    End Function
    ''' <summary>
    ''' Both bound texts are empty when width bounds are missing or the index fails.
    ''' </summary>
    Public Function rW_ValueLow(ByVal ix As Integer) As String
        rW_ValueLow = ""
        On Error GoTo ender
        If stdDevWidthAvailable Then
            rW_ValueLow = CRound(rWidthLowArr(ix), 3)
        End If
ender:
    End Function
    Public Function rW_ValueHigh(ByVal ix As Integer) As String
        rW_ValueHigh = ""
        On Error GoTo ender
        If stdDevWidthAvailable Then
            rW_ValueHigh = CRound(rWidthHighArr(ix), 3)
        End If
ender:
    End Function

    ''' <summary>
    ''' Writes a block-by-block matching report to the form. The three best whole-sample positions
    ''' against refChain come first, then the aimed offset: the date difference when both chains are
    ''' dated, else the best position. Blocks of blockLng values, stepped by the form's block
    ''' distance (20 when unset), are matched one at a time. Each row shows the quality at the aimed
    ''' position, the best match near it and the three best overall. A summary of recurring years
    ''' closes the report. Returns True unless cancelled or failed.
    ''' </summary>
    Public Function doExtensiveCorr(ByRef refChain As ringChain, _
                                    ByRef mayBeYounger As Boolean, _
                                    ByVal extendedBlockLengthTest As Boolean, _
                                    ByRef blockLng As Integer, _
                                    ByRef cancelCommand As Boolean) As Boolean
        Dim qPosA As Integer
        Dim qPosB As Integer

        On Error GoTo ender

        Dim hdr1 As String
        Dim hdr2 As String
        Dim bothDated As Boolean
        Dim decimals As Integer
        Dim line As String
        Dim aroundTxt As String
        Dim bestTxt As String
        Dim best() As selectorDef.qualityOfPosExtendedT
        Dim overlapLng As Integer
        Dim blockDist As Integer
        Dim aimedQuality As Single
        Dim star As String
        Dim aimedInRange As Boolean
        Dim x As Integer
        Dim limEndAdj As Integer
        Dim limFirstAdj As Integer
        Dim limEnd As Integer
        Dim limFirst As Integer
        Dim limFlag As Boolean
        Dim limited As Boolean
        Dim useBlockLng As Integer
        Dim aroundStart As Integer
        Dim nBest As Integer
        Dim tmpMinOverlap As Integer
        Dim aimedOffset As Integer
        Dim lineStart As String
        Dim hdrTxt As String
        Dim overlapWarning As String
        Dim minOffset As Integer
        Dim savedMinOverlap As Integer = parameters.p_minOverlap
        Dim matchTxt() As String
        Dim yearTxt As String
        Dim offsets() As Integer
        Dim offsetTxt() As String
        Dim allYears As String = ""
        Dim bestYears As String = ""
        Dim extBestYears As String
        Dim extNextYears As String
        Dim nextYears As String = ""
        Dim summary As String
        Dim blockStartIx As Integer
        Dim refYear As Integer
        Dim aimedOffsetInRef As Integer
        Dim finalTxt As String
        Dim warningTxt As String
        Dim overlapWarningTxt As String
        Dim found As Boolean
        Dim foundAround As Boolean
        Dim aroundEnd As Integer
        Dim aroundLng As Integer
        Dim [nExt] As Integer
        Dim extBlockLng As Integer
        Dim extOffset As Integer
        Dim worstIx As Integer
        Dim lowest As Single
        Dim lowestTxt As String
        Dim sampleOffset As Integer
        Dim extBestNext As String
        Dim extAll As String

        extBestYears = ""
        extNextYears = ""
        best = Nothing
        ' With no whole-sample match, nothing is printed and False is returned.
        If Not sortBy_Selector().find_3_Best(refChain, mayBeYounger, best, Nothing) Then
            Exit Function
        End If
        If dated And refChain.dated Then
            ' Example: a reference dated 1500 and a sample dated 1480 give an aimed offset of 20.
            aimedOffset = refChain.yearDated - yearDated
        Else
            aimedOffset = best(0).offsetInRef
        End If
        bothDated = dated And mdiDendro.refChain.dated
        hdrTxt = fullCoreIdent() & " compared to the reference " & refChain.fullCoreIdent() & vbCrLf
        If Not mayBeYounger Then
            hdrTxt = hdrTxt & "The sample is expected NOT to be younger than the reference!" & vbCrLf
        End If
        hdrTxt = hdrTxt & "Best matches for the whole sample: " & CorrInfoWithYear(best)
        If selectorDef.limitedSearch() Then
            hdrTxt = hdrTxt & vbCrLf & "The search was LIMITED to give the sample its endYear within the year interval " _
                     & CStr(selectorDef.limitedSearch_firstYear) & " to " & CStr(selectorDef.limitedSearch_endYear)
        End If
        If Not mdiDendro.refChain Is Nothing Then
            If Not dated Then
                hdrTxt = hdrTxt & vbCrLf & "This sample is not dated so the best match is used as ""Aimed at"" "
            ElseIf Not mdiDendro.refChain.dated Then
                hdrTxt = hdrTxt & vbCrLf & "The reference is not dated so the best match is used as ""Aimed at"" "
            Else
                hdrTxt = hdrTxt & vbCrLf & "The sample is currently dated to " & yearDated.ToString & " which is used in the ""Aimed at"" column."
            End If
        End If
        useBlockLng = blockLng
        blockStartIx = 1
        blockDist = frm.getBlockDist()
        If blockDist < 1 Then
            blockDist = 20
        End If
        hdr1 = "-----Aimed"
        hdr2 = "--------at"
        If bothDated Then
            hdr1 = "-----Aimed------"
            hdr2 = "--------at  year"
        End If
        hdrTxt = hdrTxt & vbCrLf & "Block length: " & CStr(useBlockLng) & "   Table sorted by " & treelib.sortByTxt() & vbCrLf & vbCrLf
        warningTxt = treelib.selectorsGlobal(treelib.p_sortBy).blockCorrWarning()
        If warningTxt <> "" Then
            hdrTxt = hdrTxt & warningTxt & vbCrLf & vbCrLf
        End If
        hdrTxt = hdrTxt & Mathlib.trailFill("Block  " & hdr1 & "   -------Best    ------------Three best matches with {hitAt," & sortBy_Selector().name & ",SetsSampleTo}", 109, "-"c) _
                 & vbCrLf & "start  " & hdr2 & "   around that    ---1stBestMatch-------    ---2ndBestMatch-------    ---3rdBestMatch-------"
        frm.openReport(False)
        frm.printReport(hdrTxt)
        ' refYear is 0 for an undated reference; offsets rather than years then go into the
        ' summary lists.
        refYear = CInt(IIf(refChain.dated, refChain.yearDated, 0))
        ReDim offsets(3)
        ReDim offsetTxt(3)
        ReDim matchTxt(3)
        decimals = treelib.selectorsGlobal(treelib.p_sortBy)._displayFieldDecimals(0)
        overlapWarning = ""
        overlapWarningTxt = "Results may be influenced by your minimum overlap setting and the existence of zero rings."
        ' Blocks close to the minimum overlap get the warning up front, since the overlap setting
        ' then limits which positions can count.
        If parameters.p_minOverlap + 4 >= useBlockLng Then
            overlapWarning = overlapWarningTxt
        End If
        limited = False
        limFirst = 0
        limEnd = 0
        limFlag = False
        limFirstAdj = 0
        limEndAdj = 0
        If selectorDef.limitedSearch() AndAlso selectorDef.limitedSearchGetInterval(limFirst, limEnd, limFlag) Then
            limited = True
        End If
        Do While True
            aimedOffsetInRef = aimedOffset + blockStartIx - 1
            ' Each block uses a minimum overlap of the smaller of p_minOverlap and the block
            ' length, less 4, but at least 10. For example, 50 and 40 give 36, while 12 and 40
            ' give 10. The global parameter holds this value during the searches and is restored
            ' right after.
            tmpMinOverlap = CInt(IIf(parameters.p_minOverlap > useBlockLng, useBlockLng, parameters.p_minOverlap)) - 4
            tmpMinOverlap = Math.Max(tmpMinOverlap, 10)
            ' The aimed position is in range when, for a non-negative offset, the reference
            ' extends past it by more than that minimum. For a negative offset, the block must
            ' still overlap by at least that minimum.
            aimedInRange = CBool(IIf(aimedOffsetInRef >= 0, refChain.maxCorrLng() - aimedOffsetInRef > tmpMinOverlap, useBlockLng + aimedOffsetInRef >= tmpMinOverlap))
            overlapLng = Math.Min(useBlockLng, refChain.maxCorrLng() - aimedOffsetInRef)
            parameters.p_minOverlap = tmpMinOverlap
            aimedQuality = sortBy_Selector().qualityOfPos(blockStartIx - 1, refChain, aimedOffsetInRef, overlapLng, qPosB, qPosA)
            ' The limited search interval is given relative to the block start, so it is shifted
            ' by each block's position.
            If limited Then
                limFirstAdj = limFirst - blockStartIx + 1
                limEndAdj = limEnd - blockStartIx + 1
                selectorDef.limitedSearchSetInterval(limFirstAdj, limEndAdj, limFlag, mdiDendro.refChain)
            End If
            minOffset = 0
            ' When the sample may not be younger, positions before the block's own start are
            ' excluded.
            If Not mayBeYounger Then
                minOffset = blockStartIx - 1
            End If
            found = sortBy_Selector().find_3_Best(blockStartIx - 1, useBlockLng, mayBeYounger, minOffset, refChain, best, Nothing)
            If Not found And overlapWarning = "" Then
                overlapWarning = overlapWarningTxt
            End If
            parameters.p_minOverlap = savedMinOverlap
            ' A row starts with the block start (0-based), the aimed offset and the quality there.
            ' When both chains are dated, the sample year at the block start follows.
            lineStart = Mathlib.StrNum(blockStartIx - 1, 5) & Mathlib.StrNum(aimedOffsetInRef, 7) & Mathlib.frontFill(Mathlib.CRound(aimedQuality, decimals), 5, " "c)
            If bothDated Then
                lineStart = lineStart & Mathlib.frontFill((yearDated - blockStartIx + 1).ToString, 6, " "c)
            End If
            If frm Is Nothing Then
                Exit Function
            End If
            If Not found Then
                frm.printReport(lineStart)
            Else
                For x = 1 To Math.Min(best.Length, 3)
                    ' A match's whole-sample offset is its reference offset less its offset in the
                    ' sample. With a dated reference, the year shown is refYear minus that offset;
                    ' for example, 1500 - 120 = 1380.
                    offsets(x) = best(x - 1).offsetInRef - best(x - 1).offsetInSample
                    offsetTxt(x) = Mathlib.StrNum(offsets(x), 5)
                    If refChain.dated Then
                        matchTxt(x) = offsetTxt(x) & Mathlib.frontFill("(" & CStr(refYear - offsets(x)) & ")", 7, " "c)
                        yearTxt = (refYear - offsets(x)).ToString & "  "
                    Else
                        matchTxt(x) = offsetTxt(x) & Space(7)
                        yearTxt = offsetTxt(x) & "  "
                    End If
                    allYears = allYears & yearTxt
                    If x = 1 Then
                        bestYears = bestYears & yearTxt
                    ElseIf x = 2 Then
                        nextYears = nextYears & yearTxt
                    End If
                Next
                nBest = Math.Min(best.Length, 3)
                bestTxt = "   "
                For x = 1 To nBest
                    ' Each entry is offset and quality, followed by the offset text and, for a
                    ' dated reference, the year in parentheses.
                    bestTxt = bestTxt & corrTxt(best(x - 1), 11) & matchTxt(x) & "   "
                Next
                star = " "
                ' When the best match lies more than 3 away from the aimed offset, positions
                ' within 2 on either side of the aimed offset are searched for the best one
                ' nearby. A star marks a nearby best that is not the aimed offset itself. This
                ' search reuses best, which then no longer holds the block's three best.
                If aimedInRange And Math.Abs(best(0).offsetInRef - aimedOffsetInRef) > 3 Then
                    aroundStart = Math.Max(aimedOffsetInRef - 2, 0)
                    aroundEnd = Math.Min(aimedOffsetInRef + 2, mdiDendro.refChain.maxCorrLng())
                    aroundLng = aroundEnd - aroundStart + 1
                    foundAround = sortBy_Selector().find_n_BestAround(refChain, blockStartIx - 1, useBlockLng, aroundStart, aroundLng, best)
                    If foundAround And best.Length > 0 Then
                        If best(0).offsetInRef <> aimedOffsetInRef Then
                            star = "*"
                        End If
                        aroundTxt = corrTxt(best(0), 13) & star
                    Else
                        aroundTxt = Space(13) & star
                    End If
                Else
                    If aimedInRange And Not (best(0).offsetInRef = aimedOffsetInRef) Then
                        star = "*"
                    Else
                        star = " "
                    End If
                    aroundTxt = IIf(aimedInRange, corrTxt(best(0), 13), Space(13)).ToString & star
                End If
                line = lineStart & aroundTxt & bestTxt
                frm.printReport(line)
            End If
            ' The extended test repeats the search from the same start with lengths growing by
            ' blockDist while they fit, collecting best and second-best years for the summary.
            ' Example: dWn 100, start 1, length 40 and step 20 try lengths 60 and 80.
            If extendedBlockLengthTest Then
                extBlockLng = useBlockLng + blockDist
                [nExt] = 0
                Do While extBlockLng < dWn() - blockStartIx
                    minOffset = 0
                    If Not mayBeYounger Then
                        minOffset = blockStartIx - 1
                    End If
                    found = sortBy_Selector().find_3_Best(blockStartIx - 1, extBlockLng, mayBeYounger, minOffset, refChain, best, Nothing)
                    If found Then
                        [nExt] = Math.Min(2, best.Length)
                        For x = 1 To [nExt]
                            extOffset = best(x - 1).offsetInRef - best(x - 1).offsetInSample
                            If x = 1 Then
                                If refChain.dated Then
                                    extBestYears = extBestYears & (refYear - extOffset).ToString & "  "
                                Else
                                    extBestYears = extBestYears & CStr(extOffset) & "  "
                                End If
                            ElseIf x = 2 Then
                                If refChain.dated Then
                                    extNextYears = extNextYears & (refYear - extOffset).ToString & "  "
                                Else
                                    extNextYears = extNextYears & CStr(extOffset) & "  "
                                End If
                            End If
                        Next
                    End If
                    extBlockLng = extBlockLng + blockDist
                Loop
            End If
            blockStartIx = blockStartIx + blockDist
            ' The loop ends once the next block would pass the end of the series.
            If blockStartIx + useBlockLng - 1 > maxCorrLng() Then
                Exit Do
            End If
            ' Cancelling restores the limited search and jumps to the handler, which restores
            ' p_minOverlap; the function then returns False.
            If cancelCommand Then
                If limited Then
                    selectorDef.limitedSearchSetInterval(limFirst, limEnd, limFlag, mdiDendro.refChain)
                    selectorDef.limitedSearchReset()
                End If
                GoTo ender
            End If
            ' Called once per block, which is also the only point where cancelCommand is checked.
            treelib.syrenia_DoEvents(0)
        Loop
        If limited Then
            selectorDef.limitedSearchSetInterval(limFirst, limEnd, limFlag, mdiDendro.refChain)
            selectorDef.limitedSearchReset()
        End If
        ' With both chains dated, the weakest block at the dated position is reported with its
        ' start index and the year yearDated minus that index.
        If dated And mdiDendro.refChain.dated Then
            worstIx = 0
            sampleOffset = mdiDendro.refChain.yearDated - yearDated
            lowest = lowestBlockCorrCoeff(mdiDendro.refChain, sampleOffset, blockLng, blockDist, worstIx)
            lowestTxt = "Lowest block " & treelib.selectorsGlobal(treelib.p_sortBy)._displayFieldTxt(0) & " = " & Mathlib.CRound(lowest, 2) _
                        & " at index " & worstIx.ToString & ", year=" & CStr(yearDated - worstIx)
            frm.printReport(lowestTxt & vbCrLf)
        End If
        If overlapWarning <> "" Then
            frm.printReport(overlapWarning)
        End If
        summary = ""
        summary = summary & vbCrLf & sortSetSampleToYears(bestYears, "from blocktest above - only BEST matches")
        summary = summary & vbCrLf & vbCrLf & sortSetSampleToYears(allYears, "from blocktest above best/nextbest/3rdBest")
        If extendedBlockLengthTest Then
            extAll = ""
            extBestNext = ""
            extAll = bestYears & " " & extBestYears
            extBestNext = extAll & " " & nextYears & " " & extNextYears
            summary = summary & vbCrLf & vbCrLf & sortSetSampleToYears(extAll, "from extended block length test, all BEST matches")
            summary = summary & vbCrLf & vbCrLf & sortSetSampleToYears(extBestNext, "from extended block length test, BEST and NEXT best matches")
        End If
        finalTxt = summary & vbCrLf & vbCrLf
        frm.printReport(finalTxt)
        If Not cancelCommand Then
            Return True
        End If
        Exit Function
' Reached on errors and on cancel. It restores the global minimum overlap that the loop changes.
ender:
        parameters.p_minOverlap = savedMinOverlap
    End Function

    ''' <summary>
    ''' Turns a space-separated list of years or offsets into text: all distinct values in ascending
    ''' order with their counts, then the most recurrent ones. Example: '1380 1380 1400 1380 1400
    ''' 1420' lists 1380(3), 1400(2) and 1420, and then 1380(3) and 1400(2) as most recurrent.
    ''' Output lines break once they pass 100 characters. Errors return nothing.
    ''' </summary>
    Private Function sortSetSampleToYears(ByVal yearString As String, ByVal fromWhat As String) As String
        On Error GoTo Lbl_err

        Dim arrLng As Integer
        Dim yearArr() As Integer
        Dim i As Integer
        Dim p As Integer = 1
        Dim prevYear As Integer
        Dim txt As String
        Dim headerTxt As String
        Dim arrWithoutDoubles() As Integer
        Dim sortArrC() As Integer
        Dim n As Integer
        Dim yrAsInt As Integer
        Dim yearArrC() As Integer
        Dim cnt() As Integer
        Dim nn As Integer
        Dim k As Integer
        Dim nTop As Integer

        '* Prepare the array of years
        arrLng = 0
        ' This first pass only counts the words; the list is parsed again below into an array of
        ' that size.
        Do While Mathlib.getword(yearString, p) <> ""
            arrLng = arrLng + 1
            p = p + 1
        Loop
        ReDim yearArr(arrLng - 1)
        p = 1
        For i = 1 To arrLng
            yearArr(i - 1) = CInt(Mathlib.getword(yearString, p))
            p = p + 1
        Next
        Array.Sort(yearArr)

        n = -1
        nn = 0
        ReDim arrWithoutDoubles(arrLng - 1)
        ReDim sortArrC(arrLng - 1)
        prevYear = 99999
        For i = 1 To arrLng
            yrAsInt = yearArr(i - 1)
            If yrAsInt <> prevYear Then
                n = n + 1
                prevYear = yrAsInt
                arrWithoutDoubles(n) = prevYear
            End If
            sortArrC(n) = sortArrC(n) + 1
        Next
        nn = n
        headerTxt = "SetsSampleTo alternatives sorted " & fromWhat
        If mdiDendro.refChain.dated Then
            headerTxt = headerTxt & ": Year(NumberOfMatches when >1):"
        Else
            headerTxt = headerTxt & ": Offset(NumberOfMatches when >1):"
        End If

        txt = ""
        For i = 0 To nn
            txt = txt & yearOffsetAndOccurenceCount(arrWithoutDoubles(i), sortArrC(i))
            If txt.Length > 100 Then
                headerTxt = headerTxt & vbCrLf & txt
                txt = ""
            End If
        Next
        If txt <> "" Then
            headerTxt = headerTxt & vbCrLf & txt
            txt = ""
        End If
        ' The sort below orders the counts ascending with their values carried along. Values with
        ' equal counts may change places, since Array.Sort is not stable.
        headerTxt = headerTxt & vbCrLf

        ' now sort array by occurrence count
        Array.Sort(sortArrC, arrWithoutDoubles, 0, nn + 1)

        ReDim yearArrC(arrLng - 1)
        ReDim cnt(arrLng - 1)

        k = -1
        nTop = 0
        ' Walks from the highest count down, keeping values seen more than once. It stops once
        ' four are kept and the next count is lower, so values tied with the fourth are still
        ' included.
        For i = nn To 0 Step -1
            If sortArrC(i) > 1 Then
                k = k + 1
                yearArrC(k) = arrWithoutDoubles(i)
                cnt(k) = sortArrC(i)
            End If
            If k >= 3 And i > 0 Then
                If (sortArrC(i - 1) < sortArrC(i)) Then
                    '* 3 or more recurrent values found and the next value is less recurrent
                    Exit For
                End If
            End If
        Next

        nTop = k

        ' sort the most recurrent back into ascending order by time
        Array.Sort(yearArrC, cnt, 0, nTop + 1)
        If nTop >= 0 Then
            headerTxt = headerTxt & "Most recurrent years: "

            For i = 0 To nTop
                txt = txt & yearOffsetAndOccurenceCount(yearArrC(i), cnt(i))
                If txt.Length > 100 Then
                    headerTxt = headerTxt & vbCrLf & txt
                    txt = ""
                End If
            Next
            If txt <> "" Then
                headerTxt = headerTxt & vbCrLf & txt
                txt = ""
            End If
        End If

        Return headerTxt
Lbl_err:
    End Function
    ''' <summary>
    ''' Example: year 1380 seen 3 times gives ' 1380(3)  ', padded to 10 characters. A single
    ''' occurrence shows no count.
    ''' </summary>
    Private Function yearOffsetAndOccurenceCount(ByVal year As Integer, ByVal occurenceCount As Integer) As String

        Dim cnt As String

        yearOffsetAndOccurenceCount = Mathlib.frontFill(year.ToString, 5, " "c)

        cnt = "(" & occurenceCount.ToString & ")"
        If occurenceCount <= 1 Then
            cnt = ""
        End If
        yearOffsetAndOccurenceCount = Mathlib.trailFill(yearOffsetAndOccurenceCount & cnt, 10, " "c)

    End Function

    ''' <summary>
    ''' Builds a text table with one row per block. Each row holds the block's quality at
    ''' sampleOffsetInRef, its best and second-best positions and their difference, and the
    ''' statistics for the best pair go to stat. Block starts step by blockDist (20 when below 1).
    ''' When less than one step remains after a block, one last block aligned to the end is added if
    ''' more than half a step remains. Example: dWn 115, length 40, step 20 gives starts 1, 21, 41,
    ''' 61 and 76.
    ''' </summary>
    Public Function doExtensiveCorr2(ByRef refChain As ringChain, _
                           ByVal sampleOffsetInRef As Integer, _
                           ByVal blockLng As Integer, _
                           ByVal blockDist As Integer, _
                           ByRef cancelCommand As Boolean, _
                           ByRef result As String, _
                           ByRef leftcolwidth As Integer, _
                           ByRef stat As clsBNDStat, _
                           ByRef tellRefYear As Boolean) As Boolean
        On Error GoTo ender

        Dim blockEndIx As Integer
        Dim bestFind As selectorDef.qualityOfPosExtendedT()
        Dim headerDisplay As String
        Dim hdr As String = ""
        Dim txt As String = ""
        Dim txt2 As String = ""
        Dim modTxt As String
        Dim lastBlockStartIx As Integer
        Dim fillup As Integer
        Dim res As String = ""
        fillup = 0
        blockEndIx = 0
        ' Static per chain and reinitialized for every block, so one object is reused.
        Static q As New selectorDef.qualityOfPosExtendedT

        bestFind = Nothing
        Dim blockDist1 As Integer = 1
        If blockDist < 1 Then
            blockDist = 20
        End If

        Do While True
            hdr = ""
            txt = ""
            txt2 = ""

            '* first the block at the given position, then best and next best
            q.reInitialize()
            sortBy_Selector().qualityOfPosGetExtendedObj(refChain, blockDist1 - 1, blockDist1 - 1 + sampleOffsetInRef, _
                                                       blockLng, blockEndIx, fillup, q)
            Dim isSamePos As Boolean
            Dim diffCurrent_n2 As String
            Dim displayEndIx As Integer
            Dim tmp As Integer
            Dim tmp2 As Integer
            q.offsetInRef = sampleOffsetInRef
            hdr = Space(2) & treelib.mkCorrInfoAll(q, False, 0, "", "")
            ' The table stops at the first block without a match; rows built so far are still
            ' returned.
            If Not sortBy_Selector().find_3_Best(blockDist1 - 1, blockLng, True, refChain, bestFind) Then
                Exit Do
            End If
            With bestFind(0)
                ' Offsets from the block search become whole-sample offsets once the block start
                ' is removed.
                tmp = .offsetInRef - blockDist1 + 1
                .offsetInRef = tmp
            End With
            ' isSamePos tells mkCorrInfoAll and the statistics whether the block's best position
            ' agrees with the given one.
            isSamePos = (tmp = sampleOffsetInRef)
            txt = treelib.mkCorrInfoAll(bestFind(0), Not isSamePos, 0, "", "") & _
                  IIf(tellRefYear, Space(5), "").ToString
            If bestFind.Length > 1 Then
                With bestFind(1)
                    tmp2 = .offsetInRef - blockDist1 + 1
                    .offsetInRef = tmp2
                End With
                txt2 = treelib.mkCorrInfoAll(bestFind(1), False, 0, "", "")
                stat.saveCorrStat(bestFind, isSamePos)
            End If
            If bestFind.Length > 1 Then
                diffCurrent_n2 = Space(2) & treelib.corrDiff(bestFind(0), bestFind(1))
            Else
                diffCurrent_n2 = ""
            End If
            ' The displayed end index is clipped to the series length.
            displayEndIx = blockDist1 + blockLng - 2
            If displayEndIx > dWn() Then
                displayEndIx = dWn()
            End If
            headerDisplay = Mathlib.frontFill(CStr(blockDist1 - 1), 4, " "c) & " -" & _
                   Mathlib.frontFill(CStr(displayEndIx), 4, " "c)
            headerDisplay = Mathlib.frontFill(headerDisplay, leftcolwidth, " "c)
            modTxt = IIf(res = "", "", vbCrLf).ToString
            res = res & modTxt & headerDisplay & hdr & Space(4) & txt & Space(5) & txt2 & "   " & diffCurrent_n2
            lastBlockStartIx = dWn() - (blockDist1 + blockLng - 1)
            ' Example with dWn 110: after the block at 61 only 10 values remain, which is not more
            ' than half of 20, so the table stops there.
            If lastBlockStartIx < blockDist Then
                If Not (lastBlockStartIx > blockDist / 2) Then
                    Exit Do
                End If
                blockDist1 = dWn() - blockLng + 1
            Else
                blockDist1 = blockDist1 + blockDist
            End If
        Loop
        If Not cancelCommand Then
            doExtensiveCorr2 = True
        End If
        result = res
        Return doExtensiveCorr2
ender:
    End Function

    ''' <summary>
    ''' Offset and sort-by quality, each right-aligned in 5 characters, with the whole padded on the
    ''' left to fill.
    ''' </summary>
    Public Function corrTxt(ByRef b As selectorDef.qualityOfPosExtendedT, _
                            Optional ByRef fill As Integer = 0) As String


        Dim res As Single = b.quality(treelib.p_sortBy, 0)
        Dim corrAsString As String = CRound(res, treelib.selectorsGlobal(treelib.p_sortBy).decimals(0))
        Return Mathlib.frontFill(Mathlib.frontFill(CStr(b.offsetInRef), 5, " "c) & Mathlib.frontFill(corrAsString, 5, " "c), fill, " "c)

    End Function
    ''' <summary>
    ''' Uses at most the first three entries.
    ''' </summary>
    Public Function CorrInfoWithYear(ByVal best() As selectorDef.qualityOfPosExtendedT) As String
        Dim nn As Integer
        Dim i As Integer

        nn = best.Length - 1
        nn = Math.Min(nn, 2)

        Dim corrInfo As String = ""
        For i = 0 To nn
            corrInfo = corrInfo & CorrInfoAndYearOfMatch(best(i))
        Next
        Return corrInfo

    End Function
    ''' <summary>
    ''' When the global reference is dated, the matched year is added: the reference year minus the
    ''' offset.
    ''' </summary>
    Public Function CorrInfoAndYearOfMatch(ByRef best As selectorDef.qualityOfPosExtendedT) As String
        Dim tmp As String
        tmp = Mathlib.frontFill(CStr(best.offsetInRef), 5, " "c) & _
                   Mathlib.frontFill(CRound(best.qualityFound, sortBy_Selector().decimals(0)), 5, " "c)
        If Not (mdiDendro.refChain Is Nothing) Then
            If (mdiDendro.refChain.dated) Then
                tmp = tmp & " (" & CStr(mdiDendro.refChain.yearDated - best.offsetInRef) & ")"
            End If
        End If
        Return tmp & "  "
    End Function

    ''' <summary>
    ''' Opens a .fil collection with this chain as its ring chain and normalizes it at level.
    ''' Returns False when opening fails or on error.
    ''' </summary>
    Public Function doNormalize(ByRef Filename As String, ByRef level As Integer) As Boolean
        Dim myCollection As dendroCollection
        Dim hadError As Boolean

        On Error GoTo ender
        myCollection = New dendroCollection
        myCollection.myRingchain = Me
        If Not myCollection.doOpen_dotFilCollection(Filename, "", hadError) Then
            Exit Function
        End If

        Return myCollection.normalize(True, level, True, True, False, False)
ender:
    End Function
    ''' <summary>
    ''' Recognises lines whose first five letters are SCALE or SKALA, in any case, and reads the
    ''' number from the first digit on; for example, 'Scale 2.5' gives 2.5. Other lines return False
    ''' and leave dScale unchanged.
    ''' </summary>
    Public Function pickScale(ByRef ftxt As String, ByRef dScale As Single) As Boolean
        Dim lng As Integer
        Dim i As Integer
        Dim txt As String

        On Error GoTo ender
        txt = Trim(ftxt)
        Dim scaleTxt As String = UCase(Mid(txt, 1, 5))
        If scaleTxt = "SCALE" Or scaleTxt = "SKALA" Then
            lng = Len(txt)
            'find first digit after SCALE
            For i = 1 To lng
                If isDigit(Mid(txt, i, 1)) Then Exit For
            Next i
            If i <= lng Then
                If isDigit(Mid(txt, i, 1)) Then
                    dScale = CSng(CVal(Mid(txt, i)))
                    pickScale = True
                End If
            End If
        End If
ender:
    End Function

    ''' <summary>
    ''' Rebuilds the '#ZERO' tags of .pos lines to match the current zero rings before writing.
    ''' Going down from the last ring to ring 3, each run of zero detrended widths is traced back to
    ''' the last positive ring j. A tag '#ZEROn', with n the run length, is built from the line for
    ''' ring j, replacing any older ZERO word in its label. Example: zeros at 10 and 11 after
    ''' positive ring 9 give '#ZERO2'.
    ''' </summary>
    Private Sub updateAnyZERO_Holders()
        Dim tmpOriginalTxt As String
        Dim tmpLabel As String
        Dim newLabel As String
        Dim ix As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim p As Integer
        Dim pos0 As Integer
        Dim txt1 As String
        Dim txt2 As String
        Dim zeroTxt As String

        For i = 1 To origDatas
            origData(i).updateFlag = False
        Next i

        ix = rings
        k = 3

        Do While ix >= k
            If isRWidthDetrended()(ix) = 0 Then
                'ix points to the zero ring, look for the last real ring before it
                For j = ix - 1 To k Step -1
                    If isRWidthDetrended()(j) > 0 Then
                        Exit For
                    End If
                Next j
                'line j is maybe the line to be updated
                For i = 1 To origDatas
                    If origData(i).ringNumber = j Then
                        pos0 = i
                        Exit For
                    End If
                Next i
                'pos0 is pointing to the prospective line to be updated
                If origData(pos0).ringNumber < ix And origData(pos0).ringNumber > 1 Then
                    tmpOriginalTxt = origData(pos0).origDataTxt
                    p = 1
                    txt1 = scanto(tmpOriginalTxt, p, "#"c)
                    txt2 = Mid(tmpOriginalTxt, p + 1)
                    p = 1
                    tmpLabel = getword(txt2, p)
                    If UCase(Mid(tmpLabel, 1, 4)) = "ZERO" Then
                        newLabel = Trim(Mid(txt2, p + 1))
                    Else
                        newLabel = Trim(txt2)
                    End If

                    If Mid(newLabel, 1, 1) <> "#" Then
                        newLabel = "#" & newLabel
                    End If
                    zeroTxt = "#ZERO" & (ix - j).ToString & " " & newLabel
                    origData(i).origDataTxt = txt1 & zeroTxt
                    origData(i).updateFlag = True

                End If
                ix = j
            End If
            ix = ix - 1
        Loop

        'Then remove #zero tags from the lines not updated
        For i = 1 To origDatas
            ' Lines the first pass did not mark keep their coordinate part and any label after the
            ' ZERO word. A bare ZERO tag leaves just the coordinates.
            If origData(i).updateFlag = False Then
                tmpOriginalTxt = origData(i).origDataTxt
                p = 1
                txt1 = scanto(tmpOriginalTxt, p, "#"c)
                txt2 = Mid(tmpOriginalTxt, p + 1)
                p = p + 1
                tmpLabel = getword(tmpOriginalTxt, p)
                If UCase(Mid(tmpLabel, 1, 4)) = "ZERO" Then
                    zeroTxt = Trim(Mid(tmpOriginalTxt, p + 1))
                    If zeroTxt <> "" Then
                        zeroTxt = "#" & zeroTxt
                    Else
                        zeroTxt = ""
                    End If
                    origData(i).origDataTxt = txt1 & zeroTxt
                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Would write the chronology as a .crn file, a decadal format that this TRIAL edition does not
    ''' write: errMsg gets noDecadalWriteMsg for the caller to show, nothing is written and False is
    ''' returned.
    ''' </summary>
    Public Function writeChronologyData(ByVal fName As String, ByRef errMsg As String) As Boolean
        errMsg = mdiDendro.noDecadalWriteMsg
        Return False
    End Function

    ''' <summary>
    ''' Writes the chain as a single-sample text file: a '#DENDRO' line, a '#C DATED' line when
    ''' dated, the header as '#C' lines, then the data in the chosen format. Errors close the file,
    ''' show a message and return False. The form is marked saved only when the format written is
    ''' the chain's own.
    ''' </summary>
    Public Function pwdWrite(ByVal ffType As treelib.fileTypeT, _
                             ByVal fName As String, _
                             ByVal woodtype As treelib.seasonWoodTypeT, _
                             ByVal withPointLabels As Boolean) As Boolean
        Dim fNo As Integer
        On Error GoTo ender

        If ffType = treelib.fileTypeT.POSTYPE Then
            'before saving it should be checked if ringtype has changed from
            'Zero to not zero or vice versa and origlines updated accordingly
            'this is only valid for .pos format.
            updateAnyZERO_Holders()
        End If
        fNo = FreeFile()
        FileOpen(fNo, fName, OpenMode.Output)
        PrintLine(fNo, "#DENDRO " & fName & Space(5) & CStr(Now))
        If dated Then
            PrintLine(fNo, "#C DATED " & CStr(yearDated))
        End If

        ' The keyed header is split into rows. Each row is written as a '#C' line, which the
        ' readers hand back to decodeKeyedInfoAndComments.
        If Not decHeader Is Nothing Then
            Dim encHeader As String = decHeader.encodeAsKeyedInfo(True)
            Dim chaoticHeader(-1) As String
            Dim chaoticRows As Integer
            getRowsFromMultiRowString(encHeader, chaoticHeader, chaoticRows)

            Dim rowIx As Integer
            For rowIx = 1 To chaoticRows
                PrintLine(fNo, "#C " & chaoticHeader(rowIx))
            Next rowIx
        End If

        Dim widthLine As String = ""
        Dim orgDataText As String = ""
        Dim lbl As String
        Dim n As Integer
        Dim i As Integer
        Dim w As Double
        Dim ix As Integer


        ' .pos writes the stored raw lines except those expanded from ZERO tags; the tags on the
        ' kept lines recreate them on reading.
        If ffType = treelib.fileTypeT.POSTYPE Then
            For i = 1 To origDatas
                n = i
                With origData(n)
                    If .origDataTxt <> "" And Not .isZeroRing Then
                        PrintLine(fNo, origData(i).origDataTxt)
                    End If
                End With
            Next
        ElseIf ffType = treelib.fileTypeT.WIDTYPE Then
            ' Sets the global wood type that isRWidthDetrendedSeasoned reads, and it stays changed
            ' after the write.
            treelib.selectedWoodType = woodtype
            For ix = 1 To rings
                If woodtype = treelib.seasonWoodTypeT.eFULLRING Then
                    w = isRWidthDetrended()(ix)
                Else
                    w = isRWidthDetrendedSeasoned(ix)
                End If

                ' One width per line to 3 decimals, followed by its label after '#' when labels
                ' are requested.
                widthLine = CRound(w, 3)
                If withPointLabels Then
                    lbl = Me.lbl(ix)
                    If lbl <> "" Then
                        widthLine = widthLine & " "
                        If Mid(lbl, 1, 1) <> "#" Then
                            widthLine = widthLine & "#"
                        End If
                        widthLine = widthLine & lbl
                    End If
                End If
                PrintLine(fNo, widthLine)
            Next ix
        ElseIf ffType = treelib.fileTypeT.DXXTYPE Then
            For ix = 1 To dWn()
                If stdDevNormAvailable() Then
                    orgDataText = CRound(isDW(ix), 3) & " " & CRound(dWLow(ix), 3) & " " _
                                  & CRound(dWHigh(ix), 3)
                Else
                    orgDataText = CRound(isDW(ix), 3)
                End If
                If rings > 0 Then
                    If stdDevWidthAvailable Then
                        widthLine = CRound(Rwidth(ix), 3) & " " & CRound(rWidthLow(ix), 3) & " " _
                                    & CRound(rWidthHigh(ix), 3)
                    Else
                        widthLine = CRound(Rwidth(ix), 3)
                    End If
                End If
                PrintLine(fNo, orgDataText & " ; " & widthLine)
            Next ix

        End If

        FileClose(fNo)

        If Not frm Is Nothing Then
            If ffType = fType Then
                frm.formInfo.unSaved = False
            End If
        End If
        pwdWrite = True
        If Not frm Is Nothing Then
            frm.storedInFile = True
        End If
        Exit Function

ender:
        FileClose(fNo)

        MsgBox("pwdWrite: Could not write to " & fName & vbCrLf & Err.Description & vbCrLf & "Write protected directory?")
    End Function
    Public Function writeDecadalSample(ByVal fileDecHeader As clsTextBlock, _
                                       ByVal membersDecHeader As clsTextBlock, _
                                       ByRef coreId As String, _
                                       ByRef fileNo As Integer, _
                                       ByRef fType As treelib.fileTypeT, _
                                       ByVal commentsWriting As treelib.eCommentWriting, _
                                       ByVal withRingComments As Boolean, _
                                       ByRef errMsg As String, _
                                       ByVal woodType As treelib.seasonWoodTypeT, _
                                       ByVal cropInfo As treelib.collectionCropInfoT _
                                       ) As Boolean

    End Function
    Public Function writeSampleAsColumn(ByRef coreId As String, _
                                        ByRef rWArr() As String, _
                                        ByRef fType As treelib.fileTypeT, _
                                        ByRef errMsg As String, _
                                        ByVal woodType As treelib.seasonWoodTypeT, _
                                        ByVal cropInfo As treelib.collectionCropInfoT _
                                        ) As Boolean

    End Function


    ''' <summary>
    ''' Pads the line to 72 characters and appends ' #' with the late-wood proportions from
    ''' beginningOfLineIx down to endOfLineIx. Each is multiplied by 1000, rounded and right-aligned
    ''' in 5 characters; for example, 0.375 gives '  375'. Nothing happens without late-wood data.
    ''' </summary>
    Private Sub appendTrailOfLateWoodProportion(ByRef ret_lineOut As String, ByRef beginningOfLineIx As Integer, ByRef endOfLineIx As Integer)
        Dim ix As Integer
        Dim valAsTxt As String

        If (lateWoodAvailable) Then
            ret_lineOut = Mathlib.trailFill(ret_lineOut, 72, " "c)
            valAsTxt = " #"
            For ix = beginningOfLineIx To endOfLineIx Step -1
                valAsTxt = valAsTxt & Mathlib.frontFill(Mathlib.CRound(lateWoodProportion(ix) * 1000, 0), 5, " "c)
            Next
            ret_lineOut = ret_lineOut & (valAsTxt)
        End If
    End Sub
    ''' <summary>
    ''' Picks the value of ring k for a wood type: eFULLRING gives the raw width and
    ''' eFULLRINGDETRENDED the detrended one. Early and late wood split the raw width by the
    ''' late-wood proportion. Without late-wood data, every type other than eFULLRING gives the
    ''' detrended width.
    ''' </summary>
    Private Function seasonedRWidth(ByRef k As Integer, ByVal woodType As treelib.seasonWoodTypeT) As Single
        If lateWoodAvailable = False Or woodType = treelib.seasonWoodTypeT.eFULLRING Or woodType = treelib.seasonWoodTypeT.eFULLRINGDETRENDED Then
            If woodType = treelib.seasonWoodTypeT.eFULLRING Then
                Return Rwidth(k)
            Else
                Return isRWidthDetrended()(k)
            End If
        ElseIf woodType = treelib.seasonWoodTypeT.eEARLYWOOD Then
            If (parameters.p_noEarlyWoodEither And lateWoodProportion(k) = 0) Then
                Return 0
            Else
                Return (1 - lateWoodProportion(k)) * Rwidth(k)
            End If
        ElseIf woodType = treelib.seasonWoodTypeT.eLATEWOOD Then
            Return lateWoodProportion(k) * Rwidth(k)
        Else
            Return Rwidth(k)
        End If
    End Function
    ''' <summary>
    ''' Draws the series with one character per index: 'x' where the width is not positive (or there
    ''' are no widths) and the normalized value is 0, '_' everywhere else. After more than 100
    ''' characters, the core id is written as '-id-' over the next positions, provided placeHere
    ''' finds them all nonzero and the id ends more than 5 places before the end. The id is reversed
    ''' unless the oldest rings plot to the right.
    ''' </summary>
    Public Function writeTimeLine(ByVal coreId As String) As String
        '* Array of Rwidth, nr where labels can be inserted.

        On Error GoTo Lbl_Err


        Dim ret As String = ""
        Dim i As Integer
        Dim n As Integer
        Dim ix As Integer
        Dim label As Boolean = False

        i = 0
        n = 0
        If Not parameters.p_plotOldestToRight Then
            coreId = Mathlib.invertString(coreId)
        End If
        '* place the core id where it can fit
        For ix = 1 To dWn()
            If i > 100 And ix < dWn() - coreId.Length - 5 And Not label And placeHere(ix, coreId.Length + 2) Then
                ret = ret & "-"
                n = 1
                label = True
                i = 0
            ElseIf label Then
                If n <= coreId.Length Then
                    ret = ret & Mid(coreId, n, 1)
                    n = n + 1
                Else
                    ret = ret & "-"
                    label = False
                End If
            Else
                If rings > 0 AndAlso Rwidth(ix) > 0 Then
                    'En rigtig ring
                ElseIf isDW(ix) = 0 Then
                    GoTo littleZeroRing
                End If
                ret = ret & "_"
                GoTo littlecontinue
littleZeroRing:
                ret = ret & "x"
            End If

littlecontinue:
            i = i + 1
        Next

        Return ret
Lbl_Err:
    End Function

    ''' <summary>
    ''' True when every index from place onward, for lngToReserv positions, exists and is nonzero:
    ''' by width when widths exist, otherwise by normalized value.
    ''' </summary>
    Private Function placeHere(ByVal place As Integer, ByVal lngToReserv As Integer) As Boolean
        Dim i As Integer
        For i = place To place + lngToReserv - 1
            If i > dWn() Then
                Return False
            End If
            If rings > 0 Then
                If Rwidth(i) = 0 Then
                    Return False
                End If
            Else
                If isDW(i) = 0 Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Appends one value to a decadal line, each value taking 6 characters. With order 1, the line
    ''' starts with the id cut or padded to 8 characters (7 for years below -999) and the year 4
    ''' wide (5 for such years). Years beyond ±9999 return False with nothing added. The line ends
    ''' after a year ending in 9, a negative year whose absolute value ends in 1, or the end marker
    ''' mm = -1, and order then returns to 1.
    ''' </summary>
    Public Function yearOut(ByRef lineOut As String, _
                            ByRef order As Integer, _
                            ByVal coreId As String, _
                            ByVal mm As Single, _
                            ByVal ayear As Integer, _
                            ByRef ret_isEndOfLine As Boolean) As Boolean
        Dim tmpCoreId As String
        Dim tmpDecimalMark As Integer
        Dim fmtLng As Integer

        On Error GoTo ender
        ret_isEndOfLine = False
        Dim absYear As Integer = Math.Abs(ayear)
        If order = 1 Then
            If Len(coreId) >= 8 Then
                tmpCoreId = Mid(coreId, 1, 8)
            Else
                tmpCoreId = coreId & Space(8 - Len(coreId))
            End If
            If absYear > 9999 Then
                Exit Function
            End If
            If ayear < -999 Then
                tmpCoreId = Mid(tmpCoreId, 1, 7)
            End If
            lineOut = tmpCoreId
            fmtLng = CShort(IIf(ayear < -999, 5, 4))
            lineOut = lineOut & Mathlib.iFormat(ayear, fmtLng)
        End If

        ' At 0.001 mm, -1 writes -9999 and 0 writes 0. Other values are rounded from mm×1000 with
        ' a minimum of 1, so 0.0004 writes 1.
        If parameters.p_DecScale001MM Then
            '* at 0.001 mm level
            If mm = -1 Then
                tmpDecimalMark = -9999
            ElseIf mm = 0 Then
                tmpDecimalMark = 0
            Else
                tmpDecimalMark = CInt(mm * 1000)
                If tmpDecimalMark = 0 Then
                    tmpDecimalMark = 1
                End If
                If tmpDecimalMark = 999 Then
                    tmpDecimalMark = 998
                End If
            End If
        Else
            '* at 0.01 mm level
            If mm = 0 Then
                tmpDecimalMark = CInt(IIf(parameters.p_DecMissingAsZero, 0, -999))
            ElseIf mm = -1 Then
                tmpDecimalMark = 999
            Else
                tmpDecimalMark = CInt(mm * 100)
                If tmpDecimalMark = 0 And mm > 0 Then
                    tmpDecimalMark = 1
                End If
                ' At 0.01 mm, 0 writes 0 or -999 depending on p_DecMissingAsZero, and -1 writes
                ' 999. Other values are rounded from mm×100, with positive values at least 1. A
                ' real 9.99 would round to 999, so it becomes 998 and is not read as the -1
                ' marker.
                If tmpDecimalMark = 999 Then
                    tmpDecimalMark = 998
                End If
            End If

        End If
        lineOut = lineOut & Mathlib.iFormat(tmpDecimalMark, 6)

        ' Example: 1239 ends a line because 1230+9 = 1239, and -11 ends one because 10+1 = 11.
        If (ayear >= 0 And (ayear \ 10) * 10 + 9 = ayear) _
        Or (ayear < 0 And (absYear \ 10) * 10 + 1 = absYear) _
        Or mm = -1 Then
            ret_isEndOfLine = True
            order = 1
        Else
            order = order + 1
        End If
        Return True
ender:
    End Function
    ''' <summary>
    ''' Required overlap: p_minOverlap, but no more than the shorter series minus 3, and at least 3.
    ''' Example: 30 with lengths 20 and 50 gives 17, while lengths 5 and 50 give 3.
    ''' </summary>
    Public Function getOverlap(ByRef refChain As ringChain) As Integer
        On Error GoTo ender
        Dim availableDWlng As Integer
        Dim ov As Integer = parameters.p_minOverlap
        availableDWlng = Math.Min(dWn(), refChain.dWn())
        ov = Math.Min(ov, availableDWlng - 3)
        'But always try to make overlap at least 3
        ov = Math.Max(ov, 3)
        Return ov
ender:
        ov = parameters.p_minOverlap
    End Function
    ''' <summary>
    ''' Value of a curve of the displayed detrender at ix, or 1 outside 1 to rings.
    ''' </summary>
    Public Function isdeTrendingCurve(ByVal curveNumber As Integer, ByVal ix As Integer) As Single

        If ix > 0 And ix <= rings Then
            Return deTrenders(detrendShow).deTrendingCurve(curveNumber, ix)
        Else
            Return 1
        End If
    End Function
    Public Function sortBy_Selector() As selectorDef.selectorBase
        Return selectorDef.sortBy_Selector(selectors)
    End Function
    ''' <summary>
    ''' Number of values shared when this sample starts atOffset values into the reference; a
    ''' negative offset means the sample starts earlier. Example: reference 100, sample 60; offset
    ''' 70 gives 30 and offset -10 gives 50. Returns 0 without a reference.
    ''' </summary>
    Public Function grossOverlap(ByRef refChain As ringChain, ByVal atOffset As Integer) As Integer
        Dim mayBeAdded As Integer
        If refChain Is Nothing Then
            Return 0
        End If
        If atOffset < 0 Then
            mayBeAdded = maxCorrLng() + atOffset
            Return Math.Min(mayBeAdded, refChain.maxCorrLng())
        End If
        mayBeAdded = refChain.maxCorrLng() - atOffset
        Return Math.Min(mayBeAdded, maxCorrLng())
    End Function
    ''' <summary>
    ''' Slides blocks of blockLng over the shared part at atOffset, stepping by blockDist, with the
    ''' last block pulled back to end at the overlap's end. It returns the lowest sort-by quality
    ''' and the sample start index of that block. Example: overlap 100, length 40, step 25 at offset
    ''' 0 tests blocks starting at 0, 25, 50 and 60. Returns 0 when the overlap is shorter than one
    ''' block.
    ''' </summary>
    Public Function lowestBlockCorrCoeff(ByRef aRefChain As ringChain, ByVal atOffset As Integer, ByVal blockLng As Integer, ByVal blockDist As Integer, ByRef ixOfWorstBlock As Integer) As Single
        ixOfWorstBlock = 0
        Dim blockPosA As Integer
        Dim blockPosB As Integer
        Dim bestVal As Single
        Dim i As Integer
        Dim startIx1 As Integer
        Dim endIx1lng As Integer
        Dim startIx2 As Integer
        Dim refChain As ringChain

        refChain = aRefChain
        If refChain Is Nothing And mdiDendro.refChain Is Nothing Then
            Return 0
        End If
        If refChain Is Nothing Then
            refChain = mdiDendro.refChain
        End If
        Dim endIx2 As Integer
        Dim thisVal As Single
        Dim realAvailable As Integer = grossOverlap(refChain, atOffset)

        If realAvailable < blockLng Then
            Return 0
        End If

        If atOffset >= 0 Then
            startIx1 = 0
            startIx2 = atOffset
        Else
            startIx1 = 0 - atOffset
            startIx2 = 0
        End If
        endIx1lng = startIx1 + realAvailable - 1
        endIx2 = startIx2 + realAvailable - 1

        bestVal = 1.1
        thisVal = 0
        blockPosA = 0
        blockPosB = 0
        i = startIx1 + blockLng - 1
        Do While i <= endIx1lng
            thisVal = selectors(treelib.p_sortBy).qualityOfPos(startIx1, refChain, startIx2, blockLng, blockPosA, blockPosB, False, Nothing)
            If thisVal < bestVal Then
                bestVal = thisVal
                ixOfWorstBlock = startIx1
            End If
            If i < endIx1lng Then
                If endIx1lng - i > blockDist Then
                    startIx1 = startIx1 + blockDist
                    i = i + blockDist
                    startIx2 = startIx2 + blockDist
                Else
                    '* adjust last block to the end
                    startIx1 = endIx1lng - blockLng + 1
                    i = endIx1lng
                    startIx2 = endIx2 - blockLng + 1
                End If
            Else
                i = i + blockDist
            End If
        Loop
        Return bestVal
    End Function
    ''' <summary>
    ''' Reads a detrend order from the header. The requested tag is used when it holds one digit;
    ''' when that tag is empty, the other tag's single digit is used; otherwise the order is 3.
    ''' Example: '5' gives 5, and '12' gives 3.
    ''' </summary>
    Public Function getDeTrendOrderFromComment(ByVal trendTag As String) As Integer
        Dim gotComment As String
        Dim tagProp1 As String
        Dim cyPrp As String

        gotComment = decHeader.comment(False)
        tagProp1 = decHeader(treelib.deTrendTag, False)
        cyPrp = decHeader(treelib.deTrendCORRITag, False)
        Dim defValue As Integer = 3

        Select Case trendTag
            Case treelib.deTrendTag
                If tagProp1 <> "" Then
                    If tagProp1.Length = 1 And isDigits(tagProp1) Then Return CInt(tagProp1)
                    Return defValue
                Else
                    If cyPrp.Length = 1 And isDigits(cyPrp) Then Return CInt(cyPrp)
                    Return defValue
                End If
            Case treelib.deTrendCORRITag
                If cyPrp <> "" Then
                    If cyPrp.Length = 1 And isDigits(cyPrp) Then Return CInt(cyPrp)
                    Return defValue
                Else
                    If tagProp1.Length = 1 And isDigits(tagProp1) Then Return CInt(tagProp1)
                    Return defValue
                End If
        End Select
        Return defValue
    End Function
    ''' <summary>
    ''' Fills blockCorrelation using the curve's block length and step at offsetToRef. The success
    ''' flag becomes blockCorrelationExist.
    ''' </summary>
    Public Function blockCorrelationUpdate(ByVal offsetToRef As Integer) As Boolean
        Dim dontCareHere As Double = 0
        blockCorrelationExist = blockCorrelationCalculus(offsetToRef, _
                                                       p_blockLengthCurve, _
                                                       p_blockDistCurve, _
                                                       blockCorrelation, _
                                                       dontCareHere)
    End Function
    ''' <summary>
    ''' Same calculation with the std-dev block settings; only the spread of the block qualities is
    ''' kept.
    ''' </summary>
    Public Function blockCorrelationStdDev(ByVal offsetToRef As Integer, _
                                            ByRef stdDevCorr As Double) As Boolean

        Dim a As Boolean
        Dim dummyArr() As Single = Nothing

        a = blockCorrelationCalculus(offsetToRef, _
                                       p_corrStdDevBlockLng, _
                                       p_corrStdDevBlockDist, _
                                       dummyArr, stdDevCorr)

        Return a

    End Function
    ''' <summary>
    ''' Computes the sort-by quality of blocks centred along the sample against mdiDendro.refChain
    ''' and stores each at its centre index, with -2 elsewhere. stdDevCorr gets the population
    ''' standard deviation of the stored values; for example, 0.4 and 0.6 give 0.1. Returns False
    ''' when this chain is the reference, when either series is shorter than one block, or when no
    ''' block fits.
    ''' </summary>
    Public Function blockCorrelationCalculus(ByVal offsetToRef As Integer, _
                                             ByVal blockLng As Integer, _
                                             ByVal blockDist As Integer, _
                                             ByRef arrayForBlockCorr() As Single, _
                                             ByRef stdDevCorr As Double) As Boolean
        Dim qPosA As Integer
        Dim qPosB As Integer

        On Error GoTo ender

        Dim i As Integer
        Dim totalDWn As Integer
        Dim overlap As Integer
        Dim a As Integer
        Dim n As Integer
        Dim avg As Double
        Dim summ As Double
        Dim sumSqr As Double
        Dim lastCrr As Integer
        Dim blockXStart As Integer
        Dim blockXEnd As Integer
        Dim refChainStartIx As Integer
        Dim lastStartIx As Integer
        Dim halfblockLng As Integer
        Dim refRightEdge As Integer
        Dim refLeftEdge As Integer
        Dim xEdgeDiff As Integer
        Dim leftOverlap As Integer
        Dim stopWhenThis As Boolean

        totalDWn = dWn()

        ' CInt rounds halves to even, so a length of 25 gives 12 and 27 gives 14.
        halfblockLng = CInt(blockLng / 2)

        overlap = 0
        ' overlap holds the reference's length. It stays 0 when this chain is the reference, which
        ' ends the call below.
        If My.Forms.mdiDendro IsNot Nothing AndAlso Not mdiDendro.refChain Is Me Then
            overlap = mdiDendro.refChain.dWn()
        End If

        If totalDWn < blockLng Or overlap < blockLng Then
            Exit Function
        End If

        ' The array is enlarged when it is too small but never shrunk.
        If arrayForBlockCorr Is Nothing OrElse UBound(arrayForBlockCorr) < totalDWn Then
            ReDim arrayForBlockCorr(totalDWn)
        End If

        For i = 1 To totalDWn
            arrayForBlockCorr(i) = -2
        Next

        '* Fill the array with block correlations.
        lastCrr = 0

        If offsetToRef > 0 Then
            leftOverlap = halfblockLng
        Else
            ' A negative offset moves the first centre right so the block's reference index is not
            ' negative. Example: length 40 and offset -5 give centre 25, sample block 5 to 44 and
            ' reference 0 to 39.
            leftOverlap = (0 - offsetToRef) + halfblockLng
        End If
        refChainStartIx = leftOverlap
        lastStartIx = 0
        stopWhenThis = False

        Do While refChainStartIx <= totalDWn And Not stopWhenThis

            blockXStart = refChainStartIx - halfblockLng
            blockXEnd = blockXStart + blockLng - 1
            refLeftEdge = blockXStart + offsetToRef
            refRightEdge = refLeftEdge + blockLng - 1
            ' xEdgeDiff is the smaller room left after the block, in the sample or in the
            ' reference. A negative value pulls the block back to fit and makes it the last; 0
            ' makes it the last as it is.
            xEdgeDiff = Math.Min(totalDWn - blockXEnd - 1, overlap - refRightEdge - 1)
            If xEdgeDiff < 0 Then
                refChainStartIx = refChainStartIx + xEdgeDiff
                blockXStart = refChainStartIx - halfblockLng
                If (blockXStart <= 0) Then
                    GoTo ender
                End If
                blockXEnd = blockXStart + blockLng - 1
                refLeftEdge = blockXStart + offsetToRef
                If refLeftEdge < 0 Then
                    GoTo ender
                End If
                stopWhenThis = True '* the ends will now fit as the current block is adjusted.
            ElseIf xEdgeDiff = 0 Then
                stopWhenThis = True
            End If

            arrayForBlockCorr(refChainStartIx) = sortBy_Selector().qualityOfPos(blockXStart, mdiDendro.refChain, _
                                                     blockXStart + offsetToRef, blockLng, qPosB, qPosA)
            lastStartIx = refChainStartIx
            ' When less than a block remains after blockXStart but more than 3 remain after the
            ' centre, the next centre jumps to the end, and the edge check then pulls that block
            ' back to fit.
            If totalDWn - blockXStart < blockLng And totalDWn - refChainStartIx > 3 Then
                refChainStartIx = totalDWn
            Else
                refChainStartIx = refChainStartIx + blockDist
            End If
        Loop
        n = 0
        summ = 0
        avg = 0
        sumSqr = 0

        For a = 1 To totalDWn
            ' -1.1 separates stored qualities from the -2 fill.
            If arrayForBlockCorr(a) > -1.1 Then
                n = n + 1
                summ = summ + arrayForBlockCorr(a)
            End If
        Next
        If n > 0 Then
            avg = summ / n
            For a = 1 To totalDWn
                If arrayForBlockCorr(a) > -1.1 Then
                    sumSqr = sumSqr + (arrayForBlockCorr(a) - avg) * (arrayForBlockCorr(a) - avg)
                End If

            Next
            stdDevCorr = Math.Sqrt(sumSqr / n)
            Return True
        End If


ender:
    End Function


    ''' <summary>
    ''' Appends one value and its density to a chronology line. Years outside -999 to 9999 return
    ''' False. A new line gets the id padded to 6 and the year 4 wide, then '9990  0' for each
    ''' earlier year of the decade; for example, 1234 adds four. Values are mm×1000 in 4 characters,
    ''' with -1 becoming 9990 and 999 becoming 998, followed by the density in 3. The line ends at
    ''' the decade's last year or after ten values.
    ''' </summary>
    Public Function yearOutChronology(ByRef lineOut As String, _
                                      ByRef order As Integer, _
                                      ByVal coreId As String, _
                                      ByVal mm As Single, _
                                      ByVal ayear As Integer, _
                                      ByRef ret_isEndOfLine As Boolean, _
                                      ByVal density As Integer) As Boolean

        On Error GoTo ender
        If ayear > 9999 Or ayear < -999 Then
            Exit Function
        End If
        '* find startyear
        Dim ayearStart As Integer

        Dim expectedEndyear As Integer

        ayearStart = (ayear \ 10) * 10
        If ayear < 0 Then
            ayearStart = ayearStart - 10
        End If
        expectedEndyear = (ayear \ 10) * 10

        ret_isEndOfLine = False
        If order = 1 Then
            'begin a line, set core id.
            Dim tmpCoreId As String = Mathlib.trailFill(coreId, 6, " "c)
            lineOut = tmpCoreId & Mathlib.iFormat(ayear, 4)
            If expectedEndyear <> ayear Then
                Dim i As Integer
                For i = 1 To ayear - ayearStart
                    lineOut = lineOut & "9990" & "  0"
                Next
            End If
        End If


        Dim tmpDecimalMark As Integer
        If mm = -1 Then
            tmpDecimalMark = 9990
        Else
            tmpDecimalMark = CInt(mm * 1000)
            If tmpDecimalMark = 999 Then
                tmpDecimalMark = 998
            End If
        End If
        lineOut = lineOut & Mathlib.frontFill(tmpDecimalMark.ToString, 4, " "c) & Mathlib.frontFill(density.ToString, 3, " "c)

        If ayearStart + 9 = ayear Or order = 10 Then
            ret_isEndOfLine = True
            order = 1
        Else
            order = order + 1
        End If
        Return True
ender:
    End Function

    ''' <summary>
    ''' Loads a single-sample file and returns whether a reader succeeded. When a reader fails and
    ''' the user did not cancel, the user may pick another format and the read is retried. On
    ''' success, the file type, zero count, names and loadedFromSampleFile are set.
    ''' </summary>
    Public Function pwdRead(ByRef ffType As treelib.fileTypeT, _
                            ByVal Filename As String, _
                            ByVal coreId As String, _
                            ByRef maySkipThis As Boolean, _
                            ByRef doCancel As Boolean, _
                            ByVal readBeforeSave As Boolean) As Boolean
        Dim extension As String = ""
        Dim tmpFtype As treelib.fileTypeT = ffType


        ' With NOTYPE the format comes from the lower-cased extension, and unknown extensions are
        ' offered to the user through frmOpenAsFileType.
        If tmpFtype = treelib.fileTypeT.NOTYPE Then
            'Find right fileType from extension
            Dim iwas As Integer
            iwas = Len(Filename)
            If scanback(Filename, iwas, "."c) Then
                extension = LCase(Mid(Filename, iwas))
            End If

            If extension = ".pos" Then
                tmpFtype = treelib.fileTypeT.POSTYPE
            ElseIf extension = ".wid" Then
                tmpFtype = treelib.fileTypeT.WIDTYPE
            ElseIf extension = LCase(treelib.typeT(treelib.fileTypeT.DXXTYPE)) Then
                tmpFtype = treelib.fileTypeT.DXXTYPE
            ElseIf extension = ".d" Then
                tmpFtype = treelib.fileTypeT.DTYPE
            ElseIf extension = ".datw" Then
                tmpFtype = treelib.fileTypeT.DATWTYPE
            ElseIf extension = ".cat" Then
                tmpFtype = treelib.fileTypeT.CATTYPE
            ElseIf extension = ".crn" Or extension = ".rwl_crns" Then
                tmpFtype = treelib.fileTypeT.CRNTYPE
            Else
                frmOpenAsFileType.skipOption = False
                If (Not frmOpenAsFileType.bindFileNameTo_SingleSampleFileFormat(Filename, tmpFtype, False, doCancel)) Then Return False
            End If
        End If
        Dim ofOK As Boolean
        Do While True
            ' The header is emptied before every attempt, so a failed try leaves no keyed data
            ' behind.
            If Not decHeader Is Nothing Then
                decHeader.makeEmpty()
            End If
            ofOK = False
            Select Case tmpFtype

                Case treelib.fileTypeT.POSTYPE
                    ofOK = pwdRead_dotPos(Filename, doCancel)

                Case treelib.fileTypeT.WIDTYPE
                    ofOK = pwdRead_dotWid(Filename)

                Case treelib.fileTypeT.DXXTYPE
                    ofOK = pwdRead_dotDXX(Filename)

                Case treelib.fileTypeT.DTYPE
                    ofOK = pwdRead_dotD(Filename)

                Case treelib.fileTypeT.DATWTYPE
                    ofOK = pwdRead_dotDATW(Filename)

                Case treelib.fileTypeT.CATTYPE
                    ofOK = pwdRead_dotCatras(Filename)

                ' A chronology needs its normalized series built here. A failed chronology read
                ' cancels rather than offering another format.
                Case treelib.fileTypeT.CRNTYPE
                    ofOK = crn_Read(Filename, coreId, readBeforeSave, doCancel)
                    If ofOK Then
                        calcDW(True)
                    Else
                        doCancel = True
                    End If

            End Select

            If ofOK Then
                fType = tmpFtype
                ffType = tmpFtype
                calcZeroValues()
                setFilename(Filename, "", coreId)
                loadedFromSampleFile = True
            ElseIf doCancel = False Then
                frmOpenAsFileType.skipOption = maySkipThis

                ' Continue Do retries with the format the user picked. Otherwise the skip option
                ' offered follows maySkipThis, which comes back telling whether the file was
                ' skipped, and any refusal without a skip sets doCancel.
                If frmOpenAsFileType.bindFileNameTo_SingleSampleFileFormat(Filename, tmpFtype, True, doCancel) Then
                    Continue Do
                End If

                maySkipThis = frmOpenAsFileType.wasSkipped
                If Not maySkipThis Then
                    doCancel = True
                End If
            End If
            Exit Do
        Loop
        Return ofOK
    End Function

    ''' <summary>
    ''' Reads a coordinate file in two passes. The first counts the lines, ZERO expansions included,
    ''' to size origData, and warns when the first line is not '#DENDRO'. The second stores points
    ''' through loadCoordLine, handles SCALE, date, '#C' and '#SEASONWOOD' lines as well as gap
    ''' lines and season tags, and keeps every stored line in origData with the index of its
    ''' boundary point. calcWidths and calcDW then build the series. Curve-data files are refused.
    ''' </summary>
    Public Function pwdRead_dotPos(ByVal Filename As String, ByRef cancelled As Boolean) As Boolean
        Dim lastCoordIx As Integer
        Dim dScale As Single
        Dim useSeasonWoodPoint As Boolean
        Dim p As Integer
        Dim prevCoordIx As Integer
        Dim seasonWoodPoint As Boolean
        Dim ayear As Integer
        Dim nulRingFound As Boolean

        On Error GoTo ender
        cancelled = False
        Dim txt As String
        Dim lastValidCoordIgnoreZeroRings As Integer
        Dim curveDataTag As String
        Dim storeLine As Boolean
        Dim fNo As Integer
        Dim line As String
        Dim lineNo As Integer
        Dim gotOK As Boolean
        Dim coordLine As Integer
        Dim xrelPid As String
        Dim isSeasonWood As Boolean
        Dim fragment As String
        Dim word(9) As String
        Dim blueChannel As Single
        Dim insertedLine As String

        xrelPid = ""
        clearCoordInfo()
        ' Resets the zero-expansion state so that no pending zeros carry over from an earlier
        ' file. The reset is repeated before the second pass.
        readCoordLineWithZeroExpand(0, treelib.fileTypeT.POSTYPE, True, xrelPid, nulRingFound)
        fNo = FreeFile()
        lineNo = 0
        FileOpen(fNo, Filename, OpenMode.Input)
        Do While Not EOF(fNo)
            line = readCoordLineWithZeroExpand(fNo, treelib.fileTypeT.POSTYPE, False, xrelPid, nulRingFound)
            lineNo = lineNo + 1
            If lineNo = 1 Then
                coordLine = 1
                If getword(line, p) <> "#DENDRO" Then
                    If MsgBox("WARNING: " & Filename & vbCrLf & " does not look as a CooRecorder DENDRO compatible file!", MsgBoxStyle.OkCancel) = _
                        MsgBoxResult.Cancel Then
                        cancelled = True
                        FileClose(fNo)
                        Exit Function
                    End If
                End If

            End If

        Loop
        FileClose(fNo)
        ' One slot per line counted, so storing at most one entry per line read stays within the
        ' array.
        ReDim origData(lineNo)
        origDatas = 0
        coordinateFile = True
        FileOpen(fNo, Filename, OpenMode.Input)
        lineNo = 0
        ' Stays -1 until the first boundary point, so header lines get ring number -1 and the
        ' first point gets 0.
        lastValidCoordIgnoreZeroRings = -1
        readCoordLineWithZeroExpand(0, treelib.fileTypeT.POSTYPE, True, xrelPid, nulRingFound)
        curveDataTag = "#TYPE CURVEDATA"
        Do While Not EOF(fNo)
            If lastCoordIx > 0 Then
                prevCoordIx = lastCoordIx
            End If
            lastCoordIx = 0
            line = readCoordLineWithZeroExpand(fNo, treelib.fileTypeT.POSTYPE, False, xrelPid, nulRingFound)
            lineNo = lineNo + 1
            gotOK = False

            line = RTrim(line)
            storeLine = True
            If line = "" Then
                storeLine = False
            Else
                If pickScale(line, dScale) Then
                    setScale(dScale)
                    gotOK = True
                ElseIf treelib.dateYearInString(line, ayear) Then
                    dated = True
                    yearDated = ayear
                    storeLine = False
                    gotOK = True
                End If
                'Here screen out unwanted blocks
                If UCase(Mid(line, 1, curveDataTag.Length)) = curveDataTag Then
                    MsgBox(Filename & " is a Curvdata file and not a CDendro .pos file!")
                    FileClose(fNo)
                    Exit Function
                End If
                If gotOK Then
                    GoTo Pgi_lesOne
                End If

                If Mid(line, 1, 1) = "#" Then
                    'Special words analyzed here
                    p = 1
                    word(1) = UCase(getword(line, p))

                    If word(1) = "#DENDRO" Then
                        storeLine = False
                    ElseIf word(1) = "#SEASONWOOD" Then
                        ' '#SEASONWOOD' makes later points alternate: the next point is a
                        ' boundary, the one after it a season point, and so on, because
                        ' useSeasonWoodPoint flips after each point.
                        seasonWoodPoint = True
                    ElseIf word(1) = "#C" Then
                        decHeader.decodeKeyedInfoAndComments(Trim(Mid(line, 3)))
                        storeLine = False
                    End If
                Else
                    p = 1
                    isSeasonWood = False
                    fragment = scanto(line, p, "#"c)
                    txt = Mid(line, p)
                    blueChannel = -1
                    If txt.Length > 1 Then
                        insertedLine = ""
                        'BLUE channel info
                        If treelib.removeBlueValue(txt, blueChannel, insertedLine) Then
                            txt = insertedLine
                        End If
                        ' A season-wood tag marks the point, and a leading 'D' on its coordinates
                        ' is dropped so the point still loads.
                        If treelib.removeSeasonwoodTag(txt, insertedLine) Then
                            isSeasonWood = True
                            txt = insertedLine
                            If Mid(fragment, 1, 1) = "D" Then
                                fragment = Mid(fragment, 2)
                            End If
                        ElseIf txt.StartsWith("#%gap") And fragment.StartsWith("D") Then
                            ' A 'D' line with a gap tag adds its coordinates to the gap list of
                            ' the previous point, which calcWidths then subtracts.
                            saveGapInfoInCoordStructure(prevCoordIx, Mid(fragment, 2))
                        End If
                    End If
                    'Lines starting with D are not coordinates
                    If Mid(fragment, 1, 1) = "D" Then
                        GoTo Pgi_lesOne
                    End If
                    If Mathlib.aNumber(fragment) Then
                        If useSeasonWoodPoint Then
                            isSeasonWood = True
                        End If
                        lastCoordIx = loadCoordLine(fragment, isSeasonWood, blueChannel, txt)
                        If lastCoordIx = 0 Then
                            MsgBox("Could not load line number: " & CStr(lineNo) & vbCrLf & line)
                            Exit Do
                        End If
                        If Not isSeasonWood Then
                            lastValidCoordIgnoreZeroRings = lastValidCoordIgnoreZeroRings + 1
                        End If
                        If seasonWoodPoint Then
                            useSeasonWoodPoint = Not useSeasonWoodPoint
                        End If
                    End If
                End If
            End If
' xrelPid holds the raw line as read, or an empty string for an expanded zero line; nulRingFound
' flags such lines.
Pgi_lesOne:
            If storeLine Then
                origDatas = origDatas + 1
                With origData(origDatas)
                    .origDataTxt = xrelPid
                    .ringNumber = lastValidCoordIgnoreZeroRings
                    '* We must keep track on whether this line is a zero ring line
                    .isZeroRing = nulRingFound
                End With
            End If
        Loop

        FileClose(fNo)
        calcWidths()
        calcDW(True)
        Return True

ender:
        FileClose(fNo)
        MsgBox("Error in pwdRead_dotPos, filename= " & Filename & " " & Err.Description)
    End Function

    ''' <summary>
    ''' Reads one width per line from the text before '#', divided by mScale, with the text after
    ''' '#' as the ring's label. SCALE and date lines set the scale and the date, '#C' lines feed
    ''' the header, and lines starting with 'D' are skipped. Widths are stored in file order.
    ''' </summary>
    Public Function pwdRead_dotWid(ByVal fileName As String) As Boolean
        Dim Gain As Single
        Dim ayear As Integer

        On Error GoTo ender

        Dim fNo As Integer
        Dim lineIn As String
        Dim lineNo As Integer
        Dim gotOK As Boolean
        Dim p As Integer
        Dim textTemp As String
        Dim restTxt As String
        Dim numIx As Integer
        Dim word(9) As String

        fNo = FreeFile()

        FileOpen(fNo, fileName, OpenMode.Input)

        lineNo = 0
        numIx = 0
        Do While Not EOF(fNo)
            lineIn = LineInput(fNo)
            lineNo = lineNo + 1
            gotOK = False

            lineIn = RTrim(lineIn)
            If lineIn = "" Then
                GoTo dendYearZdendYear
            End If
            If pickScale(lineIn, Gain) Then
                setScale(Gain)
                gotOK = True
            ElseIf treelib.dateYearInString(lineIn, ayear) Then
                dated = True
                yearDated = ayear
                gotOK = True
            End If
            If gotOK Then
                GoTo dendYearZdendYear
            End If

            If Mid(lineIn, 1, 1) = "#" Then
                'Special words analyzed here
                p = 1
                word(1) = UCase(getword(lineIn, p))

                If word(1) = "#DENDRO" Then
                    GoTo dendYearZdendYear
                End If
                If word(1) = "#C" Then
                    decHeader.decodeKeyedInfoAndComments(Trim(Mid(lineIn, 3)))
                End If
            Else
                p = 1
                textTemp = scanto(lineIn, p, "#"c)
                restTxt = Mid(lineIn, p)
                If Mid(textTemp, 1, 1) = "D" Then
                    GoTo dendYearZdendYear
                End If
                textTemp = Trim(textTemp)

                If Mathlib.aNumber(textTemp) Then
                    numIx = numIx + 1
                    ' Example: '1.25 #pointer' at scale 1 stores 1.25 with the label 'pointer'.
                    save_rWidth(numIx, CSng(CVal(textTemp) / mScale), "", "", 0, Mid(restTxt, 2))
                    rings = numIx
                End If
            End If
dendYearZdendYear:

        Loop
        FileClose(fNo)
        calcDW(True)
        pwdRead_dotWid = True
        Exit Function

ender:
        FileClose(fNo)
        MsgBox("Error in pwdRead_dotWid, filename= " & fileName & " " & Err.Description)
        Exit Function

    End Function


    ''' <summary>
    ''' Reads an integer-per-line format. If the first three lines are all positive integers, the
    ''' first is the count and the next two are already the first two widths. If only the third is,
    ''' the first two lines become comments and the third is the count. Blank lines are skipped, and
    ''' any other non-integer aborts. The widths are then reversed and divided by 100.
    ''' </summary>
    Public Function pwdRead_dotDATW(ByVal Filename As String) As Boolean
        On Error GoTo Lbl_Err

        Dim errm As String
        Dim s1 As String
        Dim fNo As Integer
        Dim vsp As Integer = 0
        Dim ipv As Integer = 0
        Dim curv As Integer = 0
        Dim line As String
        Dim p0KeySt As String = ""
        Dim tmpGa As Boolean
        Dim line2 As String = ""
        Dim tmpGb As Boolean
        Dim line3 As String = ""
        line = ""
        Dim tmpGc As Boolean
        Dim p1 As Integer = 0
        Dim toRead As Integer
        Dim ringIx As Integer = 0
        toRead = 0
        Dim remaining As Integer = 0

        fNo = FreeFile()
        FileOpen(fNo, Filename, OpenMode.Input)
        If Not EOF(fNo) Then
            line = LineInput(fNo)
            p0KeySt = line
            p1 = p1 + 1
        End If
        tmpGa = Mathlib.isInteger(p0KeySt, vsp) AndAlso vsp > 0

        If Not EOF(fNo) Then
            line = LineInput(fNo)
            line2 = line
            p1 = p1 + 1
        End If
        tmpGb = Mathlib.isInteger(line2, ipv) AndAlso ipv > 0

        If Not EOF(fNo) Then
            line = LineInput(fNo)
            line3 = line
            p1 = p1 + 1
        End If
        tmpGc = Mathlib.isInteger(line3, curv) AndAlso curv > 0

        s1 = ""
        ' Example: lines '3', '120', '80', '50' give count 3 with 120 and 80 already stored, so
        ' one more line is read; the widths end up as 0.5, 0.8, 1.2.
        If tmpGa And tmpGb And tmpGc Then
            toRead = vsp
            ringIx = 1
            save_rWidth(ringIx, CSng(ipv), "", "", 0, "")
            ringIx = 2
            save_rWidth(ringIx, CSng(curv), "", "", 0, "")
            remaining = toRead - ringIx
        ElseIf tmpGc Then
            decHeader.comment(True) = p0KeySt
            decHeader.comment(True) = line2
            toRead = curv
            remaining = curv
        Else
            s1 = vbCrLf & "Line 3 expected to contain number of ring widths to read"
            GoTo Lbl_Err
        End If
        errm = ""
        Do While Not EOF(fNo) And remaining > 0
            line = LineInput(fNo)
            p1 = p1 + 1
            If Mathlib.isInteger(line, vsp) AndAlso vsp >= 0 Then
                ringIx = ringIx + 1
                save_rWidth(ringIx, CSng(CVal(line)), "", "", 0, "")
                remaining = remaining - 1
            ElseIf Trim(line) <> "" Then
                GoTo Lbl_Err
            End If
        Loop
        ' A file that ends early is an error when fewer than 25 lines were read. Otherwise the
        ' shortfall is reported, the widths read are kept, and a following non-blank line becomes
        ' a comment.
        If remaining > 0 Then
            s1 = vbCrLf & remaining.ToString & " missing ring width data lines."
            If p1 < 25 Then
                GoTo Lbl_Err
            End If
            errm = "Error in pwdRead_dotDATW (file assumed to be Belfast Apple format)" & vbCrLf _
                               & "Filename= " & Filename & " (" & p0KeySt & ") " _
                               & Err.Description & " at line " & p1.ToString & vbCrLf _
                               & "Line content: " & line & s1
            mdiDendro.publishErrorReport(errm)
            MsgBox(errm)
        End If
        If Not EOF(fNo) Then
            line = LineInput(fNo)
            p1 = p1 + 1
            Dim lastLine As String = Trim(line)
            If lastLine <> "" Then
                decHeader.comment(True) = lastLine
            End If
        End If
        FileClose(fNo)
        invertAndScaleRWidth()
        calcDW(True)
        Return True

Lbl_Err:
        FileClose(fNo)
        errm = "Error in pwdRead_dotDATW (assumed to be Belfast Apple format)" & vbCrLf _
                       & "Filename= " & Filename & " " _
                       & Err.Description & " at line " & p1.ToString & vbCrLf _
                       & "Unexpected line content: " & line & s1
        MsgBox(errm)
        mdiDendro.publishErrorReport(errm)
    End Function
    ''' <summary>
    ''' Reads lines with up to three ';'-separated groups before '#': the normalized value with
    ''' optional bounds, an optional width with bounds, and a late-wood proportion in thousandths.
    ''' Example: '0.12 0.10 0.14 ; 1.25 ; 400' stores 0.12 with its bounds, width 1.25 and
    ''' proportion 0.4. Date and '#C' lines are handled as in the other readers.
    ''' </summary>
    Public Function pwdRead_dotDXX(ByVal Filename As String) As Boolean
        Dim ayear As Integer

        On Error GoTo ender

        Dim txt As String
        Dim fNo As Integer
        Dim line As String
        Dim a As Integer
        Dim numValue As Single
        Dim lineNo As Integer
        Dim gotOK As Boolean
        Dim p As Integer
        Dim pw As Integer
        Dim word() As String
        Dim p2 As Integer
        Dim word2() As String
        Dim p3 As Integer
        Dim word3() As String
        Dim wordTot As String
        Dim word2Tot As String
        Dim word3Tot As String
        Dim restAfterHash As String
        Dim numIx As Integer
        Dim ix(9) As String

        ReDim word(3)
        ReDim word2(3)
        ReDim word3(3)

        clearCoordInfo()

        fNo = FreeFile()
        FileOpen(fNo, Filename, OpenMode.Input)
        lineNo = 0
        numIx = 0
        Do While Not EOF(fNo)
            line = LineInput(fNo)
            lineNo = lineNo + 1
            gotOK = False

            line = RTrim(line)
            If Trim(line) = "" Then
                GoTo dendYearZdendYear
            End If
            If treelib.dateYearInString(line, ayear) Then
                dated = True
                yearDated = ayear
                gotOK = True
            End If
            If gotOK Then
                GoTo dendYearZdendYear
            End If

            If Mid(line, 1, 1) = "#" Then
                'Special words analyzed here
                p = 1
                ix(1) = UCase(getword(line, p))

                If ix(1) = "#DENDRO" Then
                    GoTo dendYearZdendYear
                End If
                If ix(1) = "#C" Then
                    decHeader.decodeKeyedInfoAndComments(Trim(Mid(line, 3)))
                End If
            Else
                p = 1
                restAfterHash = scanto(line, p, "#"c)
                txt = Mid(line, p)

                p = 1
                wordTot = scanto(restAfterHash, p, ";"c)
                p = p + 1
                word2Tot = scanto(restAfterHash, p, ";"c)
                p = p + 1
                word3Tot = scanto(restAfterHash, p, ";"c)

                pw = 1
                p2 = 1
                p3 = 1
                a = 1

                Do
                    word(a) = getword(wordTot, pw)
                    word2(a) = getword(word2Tot, p2)
                    word3(a) = getword(word3Tot, p3)
                    a = a + 1
                Loop While a <= 3


                If Mathlib.aNumber(word(1)) Then
                    numIx = numIx + 1
                    If Not save_dW(numIx, CSng(CVal(word(1))), word(2), word(3)) Then
                        GoTo ender
                    End If
                    ' A width is stored only when Mathlib.isDigit accepts the first word of its
                    ' group.
                    If (Mathlib.isDigit(word2(1))) Then
                        numValue = 0
                        If (Mathlib.isDigit(word3(1))) Then
                            numValue = Mathlib.CValSng(word3(1)) / 1000
                        End If
                        save_rWidth(numIx, CSng(CVal(word2(1))), word2(2), word2(3), numValue, "")
                        rings = numIx
                    End If

                End If

            End If

dendYearZdendYear:

        Loop
        FileClose(fNo)
        pwdRead_dotDXX = True
        Exit Function
ender:
        FileClose(fNo)
        MsgBox("Error in pwdRead_dotDXX, filename= " & Filename & " " & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' The array from readCATRAS_File already has the newest ring at index 1, so the widths are
    ''' stored as they are and the chain is dated to the last year.
    ''' </summary>
    Public Function pwdRead_dotCatras(ByRef Filename As String) As Boolean
        Dim cmt0 As String
        Dim year As Integer = 0
        Dim ringWidthArr() As Single = Nothing
        Dim i As Integer

        cmt0 = ""
        If Not readCATRAS_File(Filename, ringWidthArr, year, cmt0) Then Return False
        If cmt0 <> "" Then
            decHeader.comment(True) = cmt0
        End If

        For i = 1 To ringWidthArr.Length - 1
            save_rWidth((i), ringWidthArr(i), "", "", 0, "")
        Next
        dated = True
        yearDated = year
        calcDW(True)
        pwdRead_dotCatras = True
    End Function

    ''' <summary>
    ''' The file's widths come in file order, so they are stored reversed and divided by 100.
    ''' Example: values 120 and 80 become ring 1 = 0.8 and ring 2 = 1.2.
    ''' </summary>
    Public Function pwdRead_dotD(ByVal Filename As String) As Boolean
        Dim comment As String
        Dim ayear As Integer = 0
        Dim pwWidthArrIx As Integer
        Dim ringWidthArr() As Single = Nothing
        Dim i As Integer
        Dim ang As Single

        comment = ""
        If Not read_d_File(Filename, ringWidthArr, ayear, comment) Then Return False
        If comment <> "" Then
            decHeader.comment(True) = comment
        End If

        pwWidthArrIx = 0
        For i = ringWidthArr.Length - 1 To 1 Step -1
            pwWidthArrIx = pwWidthArrIx + 1
            ang = ringWidthArr(i) / 100
            save_rWidth((pwWidthArrIx), ang, "", "", 0, "")
        Next
        calcDW(True)
        pwdRead_dotD = True
    End Function

    ''' <summary>
    ''' Same reversal and division by 100 as invertAndScaleRWidthAndIgnoreElementNumbers, without
    ''' dropping an element.
    ''' </summary>
    Public Sub invertAndScaleRWidth()
        Dim j As Integer
        Dim i As Integer = 1
        Dim tmpX As Single

        j = rings
        Do While i < j
            tmpX = Rwidth(i) / 100
            Rwidth(i) = Rwidth(j) / 100
            Rwidth(j) = tmpX
            i = i + 1
            j = j - 1
        Loop
        If i = j Then
            Rwidth(i) = Rwidth(i) / 100
        End If
    End Sub
    ''' <summary>
    ''' True when any label from 1 to rings, within lbl's bounds, is non-empty.
    ''' </summary>
    Public Function ringCommentsExist() As Boolean
        If Not lbl Is Nothing Then
            If lbl.Length > 1 Then
                Dim i As Integer
                For i = 1 To Math.Min(rings, lbl.Length - 1)
                    If Not lbl(i) Is Nothing Then
                        If lbl(i) <> "" Then
                            Return True
                        End If
                    End If
                Next
            End If
        End If
    End Function

    ''' <summary>
    ''' One measured point. A double point carries a second position x2,y2, from which the ring it
    ''' starts is measured. seasonWoodPoint marks a point inside a ring, gapInfo collects 'x,y/'
    ''' texts for gaps after the point, and lbl is the text after the coordinates.
    ''' </summary>
    Private Structure coord
        Public dblPoint As Boolean
        Public x1 As Single
        Public y1 As Single
        Public x2 As Single
        Public y2 As Single
        Public lbl As String
        Public seasonWoodPoint As Boolean
        Public blueChannel As Single
        Public gapInfo As String
    End Structure
End Class
