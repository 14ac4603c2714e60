''' <summary>
''' Defines the family of correlation measures ("selectors") that slide a sample ring chain along a
''' reference chain and score each relative position, plus module-level state that can narrow that
''' search to a year interval. Each selector builds a comparison series for its own chain in
''' createArray: a normalized dW array, the chain's skeleton, or raw ring widths. Its eight-argument
''' qualityOfPos then correlates that series with the selector in the same slot on the reference
''' chain at one pair of offsets. The find_* routines walk every permitted reference offset and keep
''' the best positions as qualityOfPosT records ranked by qualityFound. They then expand the winners
''' into qualityOfPosExtendedT records, which rescore the same position with every selector whose
''' global twin is set to calculate. Display, disabling and sort-by-TTest settings live on the
''' selectorsGlobal instances, while each chain owns its own selector instances created by
''' createSelectors.
''' </summary>
Module selectorDef

    ''' <summary>
    ''' True when the year interval applies through the sample's own dating (floating reference);
    ''' False when it is measured against the dated reference chain. Only setupLimitedSearch reads
    ''' it.
    ''' </summary>
    Private limitedSearchReferenceFloat As Boolean

    ''' <summary>
    ''' While False, setupLimitedSearch leaves the offset range computed by getRefOffsetsToUse
    ''' untouched.
    ''' </summary>
    Private _limitedSearch As Boolean = False
    Public limitedSearch_firstYear As Integer = -2000
    ''' <summary>
    ''' Initialised from the current date when the module is first used, so the default interval
    ''' ends at the current year.
    ''' </summary>
    Public limitedSearch_endYear As Integer = Year(Today)
    Public limitedSearch_WithinRange As Integer = 350

    ''' <summary>
    ''' Turns the restriction off but keeps the last interval years; limitedSearchGetInterval
    ''' reports nothing until a new interval is set.
    ''' </summary>
    Public Sub limitedSearchReset()
        _limitedSearch = False
    End Sub
    Public Function limitedSearch() As Boolean
        Return _limitedSearch
    End Function

    ''' <summary>
    ''' Enables the restriction and returns True only when endYear is not before firstYear (equal
    ''' years are accepted) and, for a non-floating reference, myRef exists and is dated. Every
    ''' rejected call also resets the restriction. Example: firstYear 1600 with endYear 1500 returns
    ''' False and turns limited search off.
    ''' </summary>
    Public Function limitedSearchSetInterval(ByVal firstYear As Integer, ByVal endYear As Integer, ByVal referenceFloat As Boolean, _
                                ByRef myRef As ringchain) As Boolean
        ' A floating reference needs no dated reference, because the interval is then applied
        ' through the sample's dating in setupLimitedSearch.
        If referenceFloat = False Then
            If myRef Is Nothing OrElse myRef.dated = False Then
                limitedSearchReset()
                Return False
            End If
        End If
        If endYear >= firstYear Then
            limitedSearch_firstYear = firstYear
            limitedSearch_endYear = endYear
            limitedSearchReferenceFloat = referenceFloat
            _limitedSearch = True
            Return True
        End If
        limitedSearchReset()
        Return False
    End Function

    ''' <summary>
    ''' Sets a reference-based interval without checking the order of the years; with a dated
    ''' reference an inverted interval makes setupLimitedSearch reject every search, because its low
    ''' bound always lands above its high bound.
    ''' </summary>
    Public Sub limitedSearchSetIntervalWithNormalRef(ByVal lowEndYear As Integer, ByVal highEndYear As Integer)
        limitedSearch_firstYear = lowEndYear
        limitedSearch_endYear = highEndYear
        limitedSearchReferenceFloat = False
        _limitedSearch = True
    End Sub
    ''' <summary>
    ''' Copies the active interval to the ByRef arguments and returns True. When no restriction is
    ''' active, the arguments are left as they were and the function returns its default False.
    ''' </summary>
    Public Function limitedSearchGetInterval(ByRef firstYear As Integer, ByRef endYear As Integer, _
          ByRef referenceFloat As Boolean) As Boolean
        If limitedSearch() Then
            firstYear = limitedSearch_firstYear
            endYear = limitedSearch_endYear
            referenceFloat = limitedSearchReferenceFloat
            Return True
        End If
    End Function

    ''' <summary>
    ''' Narrows the offset range [firstRefOffset, lastRefOffset] so that only positions dated inside
    ''' the interval remain. It returns True with the range unchanged when no restriction is active
    ''' or when the needed dating is missing. It returns False when the interval and the range do
    ''' not intersect, which makes the calling search give up.
    ''' </summary>
    Private Function setupLimitedSearch(ByRef firstRefOffset As Integer, ByRef lastRefOffset As Integer, _
       ByRef selector As selectorBase, ByRef myRef As ringchain) As Boolean

        If Not _limitedSearch Then Return True

        Dim mylow As Integer
        Dim myhigh As Integer

        ' Floating case: an offset maps to a year by adding the sample's yearDated. Example:
        ' yearDated 1500, interval 1600 to 1700, range -50 to 300 gives max(-50, 100) = 100 and
        ' min(300, 200) = 200.
        If limitedSearchReferenceFloat Then
            ' An undated sample cannot be placed in years, so the full range is kept.
            If selector.myRingchain.dated = False Then Return True
            mylow = Math.Max(firstRefOffset, limitedSearch_firstYear - selector.myRingchain.yearDated)
            If mylow > lastRefOffset Then Return False
            myhigh = Math.Min(lastRefOffset, limitedSearch_endYear - selector.myRingchain.yearDated)
            If myhigh < mylow Then Return False
            firstRefOffset = mylow
            lastRefOffset = myhigh
            Return True
        End If
        ' Reference case: the offset is the reference's yearDated minus the year. Example:
        ' reference yearDated 1800, interval 1600 to 1700, range -50 to 300 gives max(-50, 100) =
        ' 100 and min(300, 200) = 200.
        If myRef Is Nothing OrElse myRef.dated = False Then Return True
        mylow = Math.Max(firstRefOffset, myRef.yearDated - limitedSearch_endYear)
        If mylow > lastRefOffset Then Return False
        myhigh = Math.Min(lastRefOffset, myRef.yearDated - limitedSearch_firstYear)
        If myhigh < mylow Then Return False
        firstRefOffset = mylow
        lastRefOffset = myhigh
        Return True
    End Function


    ''' <summary>
    ''' Sets disabled on every existing global selector except the sort-by one, which keeps its
    ''' state. Selectors whose _mayBeDisabled is False ignore the assignment.
    ''' </summary>
    Public Sub blockUnnecessarySelectors(ByVal block As Boolean)
        Dim k As Integer

        For k = 0 To p_maxSelectorIndex
            If Not selectorsGlobal(k) Is Nothing And k <> p_sortBy Then selectorsGlobal(k).disabled = block
        Next k
    End Sub


    ''' <summary>
    ''' Marks each of the chain's selectors for a rebuild on its next createArray and makes each
    ''' detrender of the chain release its arrays.
    ''' </summary>
    Public Sub requestUpdate(ByVal myRingchain As ringchain)
        Dim k As Integer
        For k = 0 To myRingchain.selectors.Length - 1
            myRingchain.selectors(k).requestUpdate = True
        Next
        For k = 0 To myRingchain.deTrenders.Length - 1
            myRingchain.deTrenders(k).releaseAllArrays()
        Next
    End Sub

    ''' <summary>
    ''' Allocates a fresh array of p_maxSelectorIndex + 1 slots and fills slots 0 to 12 with one
    ''' selector each. The slot numbers matter because other code reads selectors by index: 7 and 8
    ''' are skeleton, 9 is GLK, 11 is MeanSF, and 1, 3, 4 and 5 are MeanSF's parts. Any further
    ''' slots stay Nothing.
    ''' </summary>
    Public Sub createSelectors(ByRef myRingchain As ringchain, ByRef selectors() As selectorBase)
        Dim k As Integer

        ReDim selectors(p_maxSelectorIndex)

        selectors(0) = New selector_TOOLBOXDATA(0)

        selectors(1) = New selector_PROP2YRS(1)

        selectors(2) = New selectorHollsteinCorr(2)

        selectors(3) = New selectorBailliePilcherCorr(3)

        selectors(4) = New selectorCross84FilterCorr(4)

        selectors(5) = New selectorBesanconIE(5)

        selectors(6) = New selectorBesanconCorridor(6)

        selectors(8) = New selectorSkeletonCorr(8)

        selectors(7) = New selectorSkeletonChi2(7)

        selectors(9) = New selectorGLK(9)

        selectors(10) = New selectorChi2TTest(10)

        selectors(11) = New selectorMeanSlidingFrameCorr(11)

        selectors(12) = New selectorDef.selector_PROP2YRSLIMITED(12)

        ' Every created selector is bound to the chain, which its createArray reads for ring
        ' widths.
        For k = 0 To selectors.Length - 1
            If Not selectors(k) Is Nothing Then selectors(k).myRingchain = myRingchain
        Next
    End Sub


    ''' <summary>
    ''' Pushes the current toolbox settings into the global toolbox selector in slot 0 without
    ''' rebuilding its series.
    ''' </summary>
    Public Sub updateGlobalTOOLBOXselector()

        selectorsGlobal(0).importToolboxData(toolboxData)
    End Sub

    ''' <summary>
    ''' Refreshes slot 0 of the given array from the toolbox and, when that selector belongs to a
    ''' chain, forces its series to be rebuilt with the new parameters.
    ''' </summary>
    Public Sub updateAnyTOOLBOXdata(ByRef selectors() As selectorBase)

        selectors(0).importToolboxData(toolboxData)
        If Not selectors(0).myRingchain Is Nothing Then
            selectors(0).createArray(True)
        End If
    End Sub

    ''' <summary>
    ''' Selector index used for correlation-and-TTest work: the sort-by selector when it may sort by
    ''' TTest, otherwise slot 1 (P2Yrs in createSelectors).
    ''' </summary>
    Public Function corrSelectorIx() As Integer
        If selectorsGlobal(p_sortBy).maySortByTTest Then Return p_sortBy
        Return 1
    End Function
    Public Function sortBy_Selector(ByRef yourSelectors() As selectorBase) As selectorBase
        Return yourSelectors(p_sortBy)
    End Function

    ''' <summary>
    ''' Skeleton selectors sit in slots 8 (correlation) and 7 (Chi2) of selectorsGlobal.
    ''' </summary>
    Public Function p_SkeletonCorrDisplay() As Boolean
        Return selectorsGlobal(8).display
    End Function


    Public Function p_SkeletonChi2Display() As Boolean
        Return selectorsGlobal(7).display
    End Function

    ''' <summary>
    ''' Sorting is by correlation unless the global sort-by selector has doSortByTTest set.
    ''' </summary>
    Public Function p_sortByCorr() As Boolean
        Return Not selectorsGlobal(p_sortBy).doSortByTTest
    End Function
    Public Function p_sortByTTest() As Boolean
        Return Not p_sortByCorr()
    End Function

    Public Function selectorsHeader(ByVal lineNumber As Integer, ByVal extraFill As Integer) As String


        Dim k As Integer
        Dim j As Integer

        Dim ix As Integer
        Dim nDisplayed As Integer
        Dim tot As Integer
        Dim firstTxt As String

        Dim t As String = ""
        nDisplayed = 0

        For k = 0 To selectorsGlobal.Length - 1
            ix = frmAlgoritm.toolAtThisPosition(k)
            If Not selectorsGlobal(ix) Is Nothing Then
                If selectorsGlobal(ix).display Then
                    With selectorsGlobal(ix)
                        nDisplayed = 0
                        For j = 0 To 1
                            If .display(j) Then nDisplayed += 1
                        Next
                        tot = .width + (nDisplayed - 1) * extraFill
                        If extraFill > 0 Then
                            If lineNumber = 1 Then
                                t &= Space(extraFill)
                                If ix = p_sortBy Then
                                    firstTxt = " *"
                                Else
                                    firstTxt = "  "
                                End If

                                t &= trailFill(firstTxt & Mathlib.upto(.shortname, tot - 1), tot, "-"c)
                            Else
                                For j = 0 To 1
                                    If .display(j) Then t &= Space(extraFill) & Mathlib.frontFill(._displayFieldTxt(j), _
                                        ._displayFieldLng(j), " "c)
                                Next j
                            End If
                        Else
                            If lineNumber = 1 Then
                                ' Without extra fill, a single star is used unless this is the
                                ' sort-by selector showing both fields. In that case '**' sits at
                                ' the end of the band when sorting by TTest (the second field) and
                                ' at the start when sorting by correlation.
                                If nDisplayed = 1 Or ix <> p_sortBy Then
                                    If ix = p_sortBy Then
                                        firstTxt = " *"
                                    Else
                                        firstTxt = "  "
                                    End If
                                    t &= trailFill(firstTxt & Mathlib.upto(.shortname, .width - 1), .width, "-"c)
                                Else
                                    If .doSortByTTest Then
                                        t &= trailFill(" " & Mathlib.upto(.shortname, .width - 1), .width - 2, "-"c) & "**"
                                    Else
                                        t &= trailFill(" **" & Mathlib.upto(.shortname, .width - 3), .width, "-"c)
                                    End If
                                End If

                            Else
                                ' Captions are right-aligned to each field's width, the same
                                ' widths result() uses for the numbers.
                                For j = 0 To 1
                                    If .display(j) Then t &= Mathlib.frontFill(._displayFieldTxt(j), ._displayFieldLng(j), " "c)
                                Next j
                            End If
                        End If
                    End With
                End If
            End If
        Next k

        Return t
    End Function


    ''' <summary>
    ''' Records one candidate position of the sample against the reference. It holds the ranking
    ''' score (qualityFound), the offsets and lengths that produced it, and the raw correlation and
    ''' TTest behind the score. CompareTo orders records by descending qualityFound, so Array.Sort
    ''' leaves the best match first.
    ''' </summary>
    Friend Class qualityOfPosT
        Implements IComparable


        Public qualityFound As Single
        ''' <summary>
        ''' -2 and -999 are the values reInitialize restores; -2 lies outside the range a
        ''' correlation coefficient can take.
        ''' </summary>
        Public corrWhenCalculated As Single = -2
        Public TTestWhenCalculated As Single = -999
        Public offsetInRef As Integer
        Public offsetInSample As Integer
        Public overlap As Integer
        Public blockLng As Integer
        ''' <summary>
        ''' Text handed to extraRings.createEditedArrayForBetterMatch by
        ''' qualityOfPosExtendedT.update; when it is empty, the unedited series is scored.
        ''' </summary>
        Public shiftingInfo As String = ""

        ''' <summary>
        ''' Clears the shift text and the stored correlation and TTest, but keeps offsets, lengths
        ''' and qualityFound.
        ''' </summary>
        Sub reInitialize()
            shiftingInfo = ""
            corrWhenCalculated = -2
            TTestWhenCalculated = -999
        End Sub
        ''' <summary>
        ''' Descending order by qualityFound: a record with 0.6 returns -1 against one with 0.4 and
        ''' is placed first. A Nothing argument compares as smaller. For an object of another type
        ''' the function falls through to its default 0.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo

            If obj Is Nothing Then Return 1
            Dim otherQuality As qualityOfPosT
            If TypeOf obj Is qualityOfPosT Then
                otherQuality = CType(obj, qualityOfPosT)
                If qualityFound > otherQuality.qualityFound Then Return -1
                If qualityFound < otherQuality.qualityFound Then Return 1
                Return 0
            End If
        End Function
        ''' <summary>
        ''' Copies every field of another record into this one, so the two stay separate objects.
        ''' find_3_BestNonExtended relies on this to shift entries down its best-three list without
        ''' two slots sharing one record.
        ''' </summary>
        Public Sub copyThat(ByRef thatQualityObject As qualityOfPosT)
            Dim qObj As qualityOfPosT
            qObj = thatQualityObject
            qualityFound = qObj.qualityFound
            offsetInRef = qObj.offsetInRef
            offsetInSample = qObj.offsetInSample
            overlap = qObj.overlap
            blockLng = qObj.blockLng
            shiftingInfo = qObj.shiftingInfo
            corrWhenCalculated = qObj.corrWhenCalculated
            TTestWhenCalculated = qObj.TTestWhenCalculated
            qObj = Nothing
        End Sub

    End Class

    ''' <summary>
    ''' A position record extended with a score from every selector at the same offsets: quality(k,
    ''' 0) holds selector k's correlation-type value and quality(k, 1) its TTest. update fills it
    ''' from a plain qualityOfPosT. Accessors read fixed rows: the sort-by selector, skeleton slots
    ''' 7 and 8, GLK 9 and mean sliding frame 11.
    ''' </summary>
    Friend Class qualityOfPosExtendedT
        Inherits qualityOfPosT

        ''' <summary>
        ''' Sized from p_maxSelectorIndex when the record is created; columns 0 and 1 follow the
        ''' field numbering of display(ix) and _displayFieldTxt.
        ''' </summary>
        Public quality(p_maxSelectorIndex, 1) As Single
        Public corrtxt As String = ""

        Public BNDiff As Single = 0


        Sub New()

        End Sub
        ''' <summary>
        ''' Builds and fills the record in one step, equivalent to New() followed by update.
        ''' </summary>
        Public Sub New(ByRef myRingChain As ringchain, ByRef myRef As ringchain, _
                ByVal qualityofpos As qualityOfPosT)

            update(myRingChain, myRef, qualityofpos)

        End Sub

        ''' <summary>
        ''' Copies the base position, then scores that position with each selector whose global twin
        ''' reports doCalculate. The sort-by selector's row is taken from the stored
        ''' corrWhenCalculated and TTestWhenCalculated, so it matches the value that ranked the
        ''' position. Every other row is computed through the chain's own selector instance against
        ''' myRef.
        ''' </summary>
        Public Sub update(ByRef myRingChain As ringchain, ByRef myRef As ringchain, _
        ByVal qualityofpos As qualityOfPosT)

            Dim myBlockLng As Integer
            Dim yrs As Integer, myYrs As Integer
            Dim selectorsToUse() As Boolean
            Dim k As Integer

            Dim mySelector As selectorBase
            Dim refSelector As selectorBase
            Dim extraRingObj As qualityOfPosT
            Dim pArray As Single()
            Dim k2 As Integer

            Call copyThat(qualityofpos)

            ' When offsetInRef is negative, the block is lengthened by -offsetInRef. Example:
            ' blockLng 80 with offsetInRef -10 gives myBlockLng 90.
            myBlockLng = CInt(IIf(offsetInRef < 0, blockLng - offsetInRef, blockLng))

            ReDim selectorsToUse(p_maxSelectorIndex)

            ' The decision uses the global selectors' settings, while the scoring below uses the
            ' chain's instances in the same slots.
            For k = 0 To p_maxSelectorIndex
                If Not (selectorsGlobal(k) Is Nothing) Then
                    If selectorsGlobal(k).doCalculate Then
                        selectorsToUse(k) = True
                    End If
                End If
            Next

            pArray = Nothing
            extraRingObj = Nothing

            For k2 = 0 To p_maxSelectorIndex
                refSelector = myRingChain.selectors(k2)
                mySelector = selectorsGlobal(k2)

                If selectorsToUse(k2) Then
                    ' Makes sure the chain's selector has its series, without forcing a rebuild,
                    ' before it is queried.
                    refSelector.createArray(False)
                    If k2 = p_sortBy Then

                        quality(k2, 0) = corrWhenCalculated
                        quality(k2, 1) = TTestWhenCalculated
                    Else
                        Dim mustSearch As Boolean = True

                        ' A non-empty shiftingInfo is passed to
                        ' extraRings.createEditedArrayForBetterMatch, which may produce an edited
                        ' copy of this selector's series in pArray. The score is then taken on
                        ' that copy with a scratch record. When the call returns False, mustSearch
                        ' stays True and the unedited series is scored instead.
                        If shiftingInfo <> "" Then
                            Dim extraRoyal As Single() = myRingChain.selectors(k2).arrayToMatch()
                            If extraRings.createEditedArrayForBetterMatch(extraRoyal, shiftingInfo, pArray) Then
                                If extraRingObj Is Nothing Then extraRingObj = New qualityOfPosT
                                quality(k2, 0) = refSelector.qualityOfPos(pArray, offsetInSample, myRef, _
                                    offsetInRef, myBlockLng, yrs, myYrs, extraRingObj)
                                quality(k2, 1) = calcTTest(quality(k2, 0), myYrs)
                                mustSearch = False
                            End If
                        End If
                        If mustSearch Then
                            quality(k2, 0) = refSelector.qualityOfPos(offsetInSample, myRef, offsetInRef, _
                                        myBlockLng, yrs, myYrs)

                            ' The TTest column is computed only when the selector shows its second
                            ' field; otherwise quality(k2, 1) keeps its previous value, which is 0
                            ' in a fresh record.
                            If mySelector.display(1) Then quality(k2, 1) = calcTTest(quality(k2, 0), myYrs)

                        End If
                    End If

                End If
            Next


        End Sub

        ''' <summary>
        ''' Both this and corrOfNormCurve return the sort-by selector's first column, which update
        ''' filled from corrWhenCalculated.
        ''' </summary>
        Public Function corr() As Single
            Return quality(p_sortBy, 0)
        End Function

        Public Function corrOfNormCurve() As Single
            Return quality(p_sortBy, 0)

        End Function

        Public Function TTest() As Single
            Return quality(p_sortBy, 1)
        End Function

        ''' <summary>
        ''' Rows 7, 8 and 9 follow the slot numbers assigned in createSelectors.
        ''' </summary>
        Public Function skeletonChi2() As Single
            Return quality(7, 0)
        End Function

        Public Function skeletonCorr() As Single
            Return quality(8, 0)
        End Function

        Public Function GLK() As Single
            Return quality(9, 0)
        End Function

        Public Function result() As String
            Dim t As String = ""

            Dim ix As Integer
            For k As Integer = 0 To selectorsGlobal.Length - 1
                ix = frmAlgoritm.toolAtThisPosition(k)
                If Not selectorsGlobal(ix) Is Nothing Then
                    With selectorsGlobal(ix)
                        If .display Then
                            For j As Integer = 0 To 1
                                If .display(j) Then t &= Mathlib.frontFill(CRound(quality(ix, j), selectorsGlobal(ix).decimals(j)), selectorsGlobal(ix).width(j), " "c)
                            Next
                        End If
                    End With
                End If
            Next k
            Return t
        End Function
        ''' <summary>
        ''' Reports selector 11's correlation and TTest from this record and returns True when that
        ''' global selector exists. Otherwise it returns the default False and leaves the arguments
        ''' untouched.
        ''' </summary>
        Public Function MeanOfSlidingFrameQuality(ByRef cc As Double, ByRef TTest As Double) As Boolean
            Dim ixSel As Integer = 11
            If Not selectorsGlobal(ixSel) Is Nothing Then
                With selectorsGlobal(ixSel)
                    TTest = quality(ixSel, 1)
                    cc = quality(ixSel, 0)
                    Return True
                End With
            End If
        End Function
        Public Function header1() As String
            Return header(1, selectorsGlobal)
        End Function

        Public Function header2() As String
            Return header(2, selectorsGlobal)
        End Function

        ''' <summary>
        ''' Delegates to selectorsHeader with no extra fill, so these headers line up with result().
        ''' </summary>
        Private Function header(ByVal numb As Integer, ByRef selectors() As selectorBase) As String
            Dim t As String = ""
            t = selectorsHeader(numb, 0)
            Return t
        End Function

        ''' <summary>
        ''' Positive when this record's sort-by correlation is higher than cmpWith's. Example: 0.62
        ''' - 0.55 gives 0.07.
        ''' </summary>
        Public Function diffCorrToNext(ByRef cmpWith As qualityOfPosExtendedT) As Single

            diffCorrToNext = Me.corr - cmpWith.corr

        End Function

        ''' <summary>
        ''' MemberwiseClone is shallow: the clone shares the same quality array with this record, so
        ''' a score written through one is seen through the other.
        ''' </summary>
        Public Function clone() As qualityOfPosExtendedT
            Return CType(Me.MemberwiseClone, qualityOfPosExtendedT)
        End Function
    End Class


    ''' <summary>
    ''' Base of every correlation measure. An instance belongs to one ring chain (myRingchain) and
    ''' keeps that chain's comparison series in dW, indexed 1 to _dWn, with optional per-year low
    ''' and high bounds in dWLowArr and dWHighArr. Subclasses override createArray to build the
    ''' series and the eight-argument qualityOfPos to score a position. The base class supplies the
    ''' search routines that call them across all reference offsets.
    ''' </summary>
    Friend Class selectorBase
        ''' <summary>
        ''' Slot of this selector in selectorsGlobal and in every chain's selectors array; used to
        ''' find the matching selector on the reference chain and the global twin that holds shared
        ''' settings.
        ''' </summary>
        Friend selectorIndex As Integer = -1
        Protected nameLong_ As String = ""
        Public name As String
        Public toolTipTxt As String = ""
        Friend columnName As String = ""

        ''' <summary>
        ''' maySortByTTest permits TTest as sort key; _doSortByTTest is only read and written
        ''' through doSortByTTest, which goes to the global twin.
        ''' </summary>
        Public maySortByTTest As Boolean = False
        Private _doSortByTTest As Boolean = False

        Public displayTxt1 As String = ""
        Public displayTxt2 As String = ""

        Public myRingchain As ringchain


        Public done As Boolean
        Public disable As Boolean = False
        ''' <summary>
        ''' One-shot flag: reading it returns True once and clears it, so only the first createArray
        ''' that reads it performs the rebuild. Any assignment, including False, raises the flag.
        ''' </summary>
        Public Property requestUpdate() As Boolean
            Get
                If updateRequested Then
                    updateRequested = False
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                updateRequested = True
            End Set
        End Property
        ''' <summary>
        ''' Subtracted from a series length to get the required overlap; getRefOffsetsToUse and
        ''' find_n_Best read it from the chain's sort-by selector, not from this instance.
        ''' </summary>
        Public _overlapMargin As Integer = 1
        Public _qualitySyncYears As Integer = 0

        Public mayShowNormalizedCurve As Boolean = False

        Friend dW() As Single  'differenced ringWidths

        ''' <summary>
        ''' Last used index of dW; loops run from 1 to _dWn and index 0 is not part of the series.
        ''' </summary>
        Friend _dWn As Integer
        ''' <summary>
        ''' Turned on only by setStdDevNormAvailable. Until then the low and high bounds read as 0,
        ''' and insertZeroRingAtIx stops without shifting anything.
        ''' </summary>
        Public stdDevNormAvailable As Boolean = False

        Friend dWLowArr() As Single
        Friend dWHighArr() As Single

        Private updateRequested As Boolean

        ''' <summary>
        ''' User choice per field, 0 for correlation and 1 for TTest; display(ix) combines it with
        ''' _disabled and _alwaysDisplay.
        ''' </summary>
        Private _doDisplay() As Boolean = New Boolean(1) {}
        Public _displayField() As Boolean = New Boolean(1) {}

        ''' <summary>
        ''' Caption, column width and decimals for field 0 (correlation) and field 1 (TTest);
        ''' subclasses overwrite entries to relabel or resize their columns.
        ''' </summary>
        Public _displayFieldTxt() As String = New String() {"CorrC", "TTest"}
        Public _displayFieldLng() As Integer = New Integer() {7, 6}
        Public _displayFieldDecimals() As Integer = New Integer() {2, 1}

        Public _normFileExtension As String = ""

        Public obeysDetrend As Boolean = False
        Public partsInSortByMeanSF As Boolean = False

        ''' <summary>
        ''' Positions whose quality is at or below this level get no side-match value in
        ''' qualityOfSideMatch.
        ''' </summary>
        Protected qualityLevel As Single = 0.5

        Public Sub New(ByVal ix As Integer)
            selectorIndex = ix
        End Sub

        Public Overridable Function algorithmDescript() As String
            Return nameLong()
        End Function


        Public Overridable Function normFileExtension() As String
            Return _normFileExtension


        End Function

        Public Overridable Sub importToolboxData(ByRef toolbox As toolboxDataT)
        End Sub

        ''' <summary>
        ''' The column label takes the first non-empty value of columnName, name and nameLong_.
        ''' </summary>
        Public Function shortname() As String
            Dim t As String = columnName

            If t = "" Then t = name
            If t = "" Then t = nameLong_
            Return t
        End Function

        ''' <summary>
        ''' Allows sorting by TTest and sets the two display captions.
        ''' </summary>
        Public Sub enableTTest()
            maySortByTTest = True
            displayTxt1 = "CorrC"
            displayTxt2 = "TTest"
        End Sub


        ''' <summary>
        ''' Reads and writes the flag on the selectorsGlobal entry at this index, so every chain's
        ''' selector in the same slot shares one setting. That global slot must already be filled.
        ''' </summary>
        Public Property doSortByTTest() As Boolean
            Get
                Return selectorsGlobal(selectorIndex)._doSortByTTest
            End Get
            Set(ByVal value As Boolean)
                selectorsGlobal(selectorIndex)._doSortByTTest = value
            End Set
        End Property

        ''' <summary>
        ''' Builds this selector's series and, when a reference is given, the series of the
        ''' reference chain's selector in the same slot. It returns True only when every needed
        ''' series could be built. A failure on this side returns the default False.
        ''' </summary>
        Public Function createBothArrays(ByRef myRef As ringchain) As Boolean
            Dim selector As selectorBase

            If createArray(False) Then
                If Not myRef Is Nothing Then
                    selector = myRef.selectors(selectorIndex)
                    If Not selector.createArray(False) Then Return False
                End If
                Return True
            End If
        End Function

        ''' <summary>
        ''' Allocates zeroed series and bound arrays with upper bound dWlimit, sets the length and
        ''' turns the bounds on.
        ''' </summary>
        Public Sub setupForCollectionData(ByRef dWlimit As Integer)

            ReDim dW(dWlimit)
            ReDim dWLowArr(dWlimit)
            ReDim dWHighArr(dWlimit)
            _dWn = dWlimit
            setStdDevNormAvailable()
        End Sub

        Public Overridable Function dWn() As Integer
            Return _dWn

        End Function

        ''' <summary>
        ''' Number of usable positions: the ring count minus the tail the normalization leaves
        ''' unfilled, or _dWn when the chain has no rings. Example: 60 rings with a tail of 1 gives
        ''' 59.
        ''' </summary>
        Public Overridable Function maxCorrLng() As Integer
            If myRingchain.rings > 0 Then Return myRingchain.rings - lengthOfNormalizationTail()
            Return _dWn
        End Function

        ''' <summary>
        ''' Length of the end section the normalization cannot fill; it is 0 unless a subclass
        ''' overrides it.
        ''' </summary>
        Public Overridable Function lengthOfNormalizationTail() As Integer
        End Function
        ''' <summary>
        ''' Lower bound at year k, or 0 when bounds are off, absent, or k lies past the array end.
        ''' </summary>
        Public Function dWLow(ByRef k As Integer) As Single
            If Not stdDevNormAvailable Then Return 0 ' no need to create array while it should be empty
            If (dWLowArr Is Nothing) Then Return 0
            If k > dWLowArr.Length - 1 Then Return 0
            Return dWLowArr(k)
        End Function

        ''' <summary>
        ''' Grows dW to upper bound _dWn + 10, keeping its contents, and grows the bound arrays too
        ''' when they are maintained. This gives insertZeroRingAtIx room to shift one entry right.
        ''' It does nothing when dW holds fewer than _dWn + 1 elements.
        ''' </summary>
        Private Sub makeExtraPlaceInArray()
            Dim larger As Integer
            larger = _dWn + 1
            If larger > dW.Length Then Return
            larger = _dWn + 10
            ReDim Preserve dW(larger)
            If Not stdDevNormAvailable Then Return
            ReDim Preserve dWLowArr(larger)
            ReDim Preserve dWHighArr(larger)

        End Sub
        ''' <summary>
        ''' Inserts a zero just after insertAtIx in dW and both bound arrays, shifting later entries
        ''' one place right. Example: with _dWn 10 and insertAtIx 4, entries 5 to 10 move to 6 to
        ''' 11, index 5 becomes 0 and _dWn becomes 11. Without bounds the method stops after growing
        ''' dW, and _dWn is unchanged.
        ''' </summary>
        Public Sub insertZeroRingAtIx(ByVal insertAtIx As Integer)

            If dW Is Nothing Then Return

            makeExtraPlaceInArray()

            If Not stdDevNormAvailable Then Return

            ' Runs from the top down so each entry is moved before its slot is overwritten.
            For j As Integer = _dWn + 1 To insertAtIx + 2 Step -1
                dW(j) = dW(j - 1)
                dWLowArr(j) = dWLowArr(j - 1)
                dWHighArr(j) = dWHighArr(j - 1)
            Next j
            dW(insertAtIx + 1) = 0
            dWLowArr(insertAtIx + 1) = 0
            dWHighArr(insertAtIx + 1) = 0
            _dWn += 1

        End Sub

        ''' <summary>
        ''' When bounds are in use, entries after removeAtIx shift one place left in dW and both
        ''' bound arrays, overwriting the removed entry. For a zero-ring removal the shift happens
        ''' only if the high bound at that index is 0. No shift is made when removeAtIx lies within
        ''' the last three slots of the bound array. _dWn is decreased whenever dW exists.
        ''' </summary>
        Public Sub removeRingAtIx(ByVal removeAtIx As Integer, ByVal isZeroRing As Boolean)
            If dW Is Nothing Then Return
            If stdDevNormAvailable Then
                If removeAtIx >= dWHighArr.Length - 3 Then
                ElseIf dWHighArr(removeAtIx) = 0 Or Not isZeroRing Then
                    ' stop_ keeps j + 1 inside the arrays even when _dWn has grown past their
                    ' upper bound.
                    Dim stop_ As Integer = Math.Min(_dWn - 1, dWHighArr.Length - 2)
                    For j As Integer = removeAtIx To stop_
                        dW(j) = dW(j + 1)
                        dWLowArr(j) = dWLowArr(j + 1)
                        dWHighArr(j) = dWHighArr(j + 1)
                    Next j
                End If
            End If

            _dWn -= 1

        End Sub

        ''' <summary>
        ''' Copies bound entries 1 to stop_ into fresh arrays, leaving index 0 at 0.
        ''' restoreDWLowArrDWHighArr recomputes stop_ from the current state, so the copies must be
        ''' at least that long when it runs.
        ''' </summary>
        Public Sub copyDWLowArrDWHighArr(ByRef copyDwLowArr() As Single, ByRef copyDwHighArr() As Single)
            Dim stop_ As Integer = Math.Min(_dWn - 1, dWHighArr.Length - 2)

            ReDim copyDwLowArr(stop_)
            ReDim copyDwHighArr(stop_)
            For j As Integer = 1 To stop_
                copyDwLowArr(j) = dWLowArr(j)
                copyDwHighArr(j) = dWHighArr(j)
            Next j
        End Sub
        Public Sub restoreDWLowArrDWHighArr(ByVal copyDwLowArr() As Single, ByVal copyDwHighArr() As Single)
            Dim stop_ As Integer = Math.Min(_dWn - 1, dWHighArr.Length - 2)
            For j As Integer = 1 To stop_
                dWLowArr(j) = copyDwLowArr(j)
                dWHighArr(j) = copyDwHighArr(j)
            Next j
        End Sub

        Public Function dWHigh(ByRef k As Integer) As Single
            If Not stdDevNormAvailable Then Return 0 ' no need to create array while it should be empty
            If (dWHighArr Is Nothing) Then Return 0
            If k > dWHighArr.Length - 1 Then Return 0
            Return dWHighArr(k)
        End Function

        Public Sub setStdDevNormAvailable()
            stdDevNormAvailable = True
        End Sub

        ''' <summary>
        ''' Stores one imported value at ix with its bounds. On first use the arrays get upper bound
        ''' maxIx, raised to ix if smaller. Later they are enlarged to maxIx + 100 when too small,
        ''' or when maxIx is 0. _dWn grows to the largest maxIx seen. Example: ix 5 with maxIx 3
        ''' treats maxIx as 5.
        ''' </summary>
        Public Sub import_dW(ByVal ix As Integer, ByVal d As Single, ByVal dlow As Single, _
            ByVal dhigh As Single, ByVal maxIx As Integer)
            Dim ubnd As Integer

            maxIx = Math.Max(maxIx, ix)

            If dW Is Nothing Then
                ReDim dW(maxIx)
                ReDim dWLowArr(maxIx)
                ReDim dWHighArr(maxIx)
                _dWn = 0
            ElseIf dW.Length - 1 < maxIx Or maxIx = 0 Then

                ubnd = maxIx + 100
                ReDim Preserve dW(ubnd)
                ReDim Preserve dWLowArr(ubnd)
                ReDim Preserve dWHighArr(ubnd)
            End If
            dW(ix) = d
            If stdDevNormAvailable Then
                ' A bound equal to the value is not written, so that slot keeps what it held
                ' before (0 in a fresh array).
                If d <> dlow Then dWLowArr(ix) = dlow
                If d <> dhigh Then dWHighArr(ix) = dhigh
            End If
            _dWn = Math.Max(_dWn, maxIx)
        End Sub

        ''' <summary>
        ''' Builds or refreshes the comparison series, and doUpdate forces a rebuild. The base
        ''' version returns its default False.
        ''' </summary>
        Friend Overridable Function createArray(ByVal doUpdate As Boolean) As Boolean

        End Function
        Friend Overridable Function createArray(ByVal doUpdate As Boolean, ByVal useOldMethod As Boolean) As Boolean
            createArray(doUpdate)
        End Function

        Public Sub calcDW(ByVal doUpdate As Boolean)
            createArray(doUpdate)
        End Sub

        ''' <summary>
        ''' Overridable so subclasses could compute the margin; in this module they only preset
        ''' _overlapMargin.
        ''' </summary>
        Public Overridable Function overlapMargin() As Integer
            Return _overlapMargin
        End Function

        Public Overridable Function qualitySyncYears() As Integer
            Return _qualitySyncYears

        End Function
        Protected _disabled As Boolean
        Protected _alwaysDisplay As Boolean
        Protected _mayBeDisabled As Boolean = True
        ''' <summary>
        ''' Assignments are ignored while _mayBeDisabled is False, so such a selector stays enabled
        ''' under blockUnnecessarySelectors.
        ''' </summary>
        Public Property disabled() As Boolean
            Get
                Return _disabled
            End Get
            Set(ByVal value As Boolean)
                If _mayBeDisabled Then _disabled = value
            End Set
        End Property

        ''' <summary>
        ''' VB evaluates And before Or. Field 0 therefore shows when _alwaysDisplay is set or the
        ''' user chose it, field 1 only when chosen, and nothing shows while disabled. The getter
        ''' indexes _doDisplay directly, so ix must be 0 or 1; the setter ignores other indices.
        ''' </summary>
        Public Property display(ByVal ix As Integer) As Boolean
            Get
                Return Not _disabled And (_alwaysDisplay And ix = 0 Or _doDisplay(ix))
            End Get
            Set(ByVal value As Boolean)
                If ix = 0 Or ix = 1 Then _doDisplay(ix) = value
            End Set
        End Property

        ''' <summary>
        ''' Default property: selector(ix) tells whether field ix (0 Corr, 1 TTest) is displayed.
        ''' </summary>
        Default Public ReadOnly Property displayField(ByVal ix As Integer) As Boolean
            Get
                ' Default property, so selector(ix) in callers means display(ix).
                Return display(ix)
            End Get
        End Property

        ''' <summary>
        ''' True when the selector is enabled and always displays or shows at least one field;
        ''' otherwise it returns the default False.
        ''' </summary>
        Public ReadOnly Property display() As Boolean
            Get
                If disabled Then Return False
                If _alwaysDisplay Or _doDisplay(0) Or _doDisplay(1) Then Return True
            End Get
        End Property

        ''' <summary>
        ''' A selector is scored when it is shown, or when it is one of the parts of the mean
        ''' sliding frame (partsInSortByMeanSF) while global selector 11 is displayed.
        ''' </summary>
        Public ReadOnly Property doCalculate() As Boolean
            Get
                If display Then Return True
                If selectorsGlobal(11).display And partsInSortByMeanSF Then Return True
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Total width of the displayed fields: 7 + 6 = 13 with both default fields shown, and 0
        ''' with none.
        ''' </summary>
        Public ReadOnly Property width() As Integer
            Get
                Dim tot As Integer = 0
                For k As Integer = 0 To 1
                    If display(k) Then tot += _displayFieldLng(k)
                Next k
                Return tot
            End Get
        End Property

        ''' <summary>
        ''' Width of one field whether or not it is displayed; indices other than 0 and 1 give 0.
        ''' </summary>
        Public ReadOnly Property width(ByVal ix As Integer) As Integer
            Get
                If ix <> 0 And ix <> 1 Then Return 0
                Return _displayFieldLng(ix)
            End Get
        End Property
        Public ReadOnly Property decimals(ByVal ix As Integer) As Integer
            Get
                If ix <> 0 And ix <> 1 Then Return 0
                Return _displayFieldDecimals(ix)
            End Get
        End Property
        Public Function alwaysDisplay() As Boolean
            Return _alwaysDisplay
        End Function
        Public Overridable Function nameLong() As String
            If nameLong_ <> "" Then Return nameLong_
            Return name
        End Function
        Public Overridable Function extraInfo() As String

            extraInfo = ""
        End Function
        Public Function displaySettable() As Boolean
            Return Not _alwaysDisplay
        End Function

        ''' <summary>
        ''' Series compared against the reference, or Nothing when it cannot be built. Skeleton and
        ''' GLK selectors return skeleton data or raw ring widths instead.
        ''' </summary>
        Public Overridable Function arrayToMatch() As Single()
            If createArray(False) Then Return dW
            Return Nothing
        End Function

        ''' <summary>
        ''' Score for a match shifted by distance years. It is 0 when the found quality is at or
        ''' below qualityLevel; otherwise it is the quality lowered by 0.1 for a one-year shift and
        ''' by 0.12 for wider shifts. Example: 0.60 at distance -1 gives 0.50, while with
        ''' qualityLevel 0.5 a quality of 0.5 gives 0.
        ''' </summary>
        Public Overridable Function qualityOfSideMatch(ByRef quality As qualityOfPosT, ByVal distance As Integer, ByVal blockLng As Integer) As Single
            Dim t As Single
            If quality.qualityFound <= qualityLevel Then Return t
            Dim width As Integer = Math.Abs(distance)
            If width = 1 Then
                Return CSng(quality.qualityFound - 0.1)
            Else
                Return CSng(quality.qualityFound - 0.12)
            End If

        End Function

        ''' <summary>
        ''' Scores the sample series arr at offsetInSample against myRef at offsetInRef over
        ''' blockLng years. It reports the block length and overlap actually used and fills qObj
        ''' when given. Offsets are 0-based here; overrides add 1 before calling the correlation
        ''' routines. The base version returns 0.
        ''' </summary>
        Public Overridable Function qualityOfPos(ByRef arr() As Single, ByVal offsetInSample As Integer, _
                ByRef myRef As ringchain, ByVal offsetInRef As Integer, ByVal blockLng As Integer, ByRef becameBlocklng As Integer, _
                ByRef becameOverlap As Integer, ByRef qObj As qualityOfPosT) As Single
            Return 0
        End Function

        ''' <summary>
        ''' Series value at ix, or 0 when the series cannot be built, ix is not positive, or ix lies
        ''' past _dWn.
        ''' </summary>
        Public Overridable Function isDW(ByVal ix As Integer) As Single
            Dim zeroRingIx As Integer = If(createArray(False) AndAlso ix > 0, 1, 0)

            If zeroRingIx And (ix <= _dWn) Then
                isDW = dW(ix)
            End If
        End Function


        ''' <summary>
        ''' Min and max over dW(1.._dWn) through getMinMaxOfArray; False when the series cannot be
        ''' built or the helper fails.
        ''' </summary>
        Public Overridable Function getMinMaxOfDW(ByRef isMin As Single, ByRef isMax As Single) As Boolean
            If Not createArray(False) Then Return False
            If Not getMinMaxOfArray(dW, 1, _dWn, True, isMin, isMax) Then Return False
            Return True
        End Function


        ''' <summary>
        ''' With lookForMissedRings the position is scored by extraRings.shiftedBlockMatchValue on
        ''' the two chains with 1-based offsets, and the reported block length is set equal to the
        ''' overlap. Otherwise the plain position is scored.
        ''' </summary>
        Public Overridable Function qualityOfPos(ByVal offsetInSample As Integer, ByRef myRef As ringchain, ByVal offsetInRef As Integer, _
        ByVal blockLng As Integer, ByRef becameBlocklng As Integer, ByRef becameOverlap As Integer, _
                    ByVal lookForMissedRings As Boolean, ByRef qObj As qualityOfPosT) As Single

            Dim corr As Single

            If lookForMissedRings Then
                Dim txt As String = ""
                corr = extraRings.shiftedBlockMatchValue(myRingchain, offsetInSample + 1, myRef, offsetInRef + 1, _
                    blockLng, becameOverlap, txt, qObj)
                becameBlocklng = becameOverlap
                Return corr
            Else
                Return qualityOfPos(offsetInSample, myRef, offsetInRef, _
                   blockLng, becameBlocklng, becameOverlap, qObj)
            End If

        End Function


        ''' <summary>
        ''' Feeds this selector's own series into the overridable eight-argument version.
        ''' </summary>
        Public Function qualityOfPos(ByVal offsetInSample As Integer, ByRef myRef As ringchain, ByVal offsetInRef As Integer, _
                ByVal blockLng As Integer, ByRef becameBlocklng As Integer, ByRef becameOverlap As Integer, _
                ByRef qObj As qualityOfPosT) As Single

            Return qualityOfPos(arrayToMatch, offsetInSample, myRef, offsetInRef, _
                                    blockLng, becameBlocklng, becameOverlap, qObj)
        End Function


        ''' <summary>
        ''' Same as the overload above, but without a result record.
        ''' </summary>
        Public Function qualityOfPos(ByVal offsetInSample As Integer, ByRef myRef As ringchain, ByVal offsetInRef As Integer, _
                ByVal blockLng As Integer, ByRef becameBlocklng As Integer, ByRef becameOverlap As Integer) As Single

            Dim qq As qualityOfPosT = Nothing
            Return qualityOfPos(arrayToMatch, offsetInSample, myRef, offsetInRef, _
                                    blockLng, becameBlocklng, becameOverlap, qq)
        End Function

        ''' <summary>
        ''' Number of years in which the sample block and the reference series overlap. In this
        ''' module it is called on the overrides of the sliding-frame and BesIE selectors, from
        ''' MeanSF.
        ''' </summary>
        Public Overridable Function getOverlap(ByRef arr() As Single, ByVal offsetInSample As Integer, _
            ByRef myRef As ringchain, ByVal offsetInRef As Integer, ByVal blockLng As Integer) As Integer
            Return getOverlap(arrayToMatch, offsetInSample, myRef, offsetInRef, blockLng)
        End Function

        ''' <summary>
        ''' Writes the offsets, achieved block length and overlap into qObj and returns its
        ''' qualityFound. That value is a TTest when the sort-by selector sorts by TTest, not the
        ''' raw correlation. It returns 0 when qObj is Nothing.
        ''' </summary>
        Protected Function updateQualityOfPosObject(ByRef myRef As ringchain, _
            ByVal offsetInSample As Integer, ByVal offsetInRef As Integer, ByVal blockLng As Integer, _
            ByRef becameBlocklng As Integer, ByRef becameOverlap As Integer, _
                    ByRef qObj As qualityOfPosT) As Single

            If Not qObj Is Nothing Then
                With qObj
                    .offsetInSample = offsetInSample
                    .offsetInRef = offsetInRef
                    .blockLng = becameBlocklng
                    .overlap = becameOverlap
                    Return .qualityFound
                End With
            End If
        End Function
        ''' <summary>
        ''' Scores one position into a newly created record and returns it.
        ''' </summary>
        Public Function qualityOfPosGetObj(ByRef myRef As ringchain, ByVal offsetInSample As Integer, _
            ByVal offsetInRef As Integer, ByVal blockLng As Integer, ByRef becameBlocklng As Integer, _
                ByRef actualOverlap As Integer) As qualityOfPosT
            Dim quality As New qualityOfPosT
            qualityOfPos(offsetInSample, myRef, offsetInRef, _
                         blockLng, becameBlocklng, actualOverlap, quality)
            Return quality
        End Function

        ''' <summary>
        ''' Uses externalObject when one is given so callers can reuse a scratch record; otherwise a
        ''' new one is created. The filled record is returned.
        ''' </summary>
        Private Function qualityOfPosGetObj(ByRef myRef As ringchain, ByVal offsetInSample As Integer, _
            ByVal offsetInRef As Integer, ByVal blockLng As Integer, ByRef becameBlocklng As Integer, _
                ByRef becameOverlap As Integer, ByVal lookForMissedRings As Boolean, _
                ByRef externalObject As qualityOfPosT) As qualityOfPosT
            Dim qObj As qualityOfPosT

            If externalObject Is Nothing Then
                qObj = New qualityOfPosT
            Else
                qObj = externalObject
            End If

            qualityOfPos(offsetInSample, myRef, offsetInRef, _
       blockLng, becameBlocklng, becameOverlap, lookForMissedRings, qObj)
            Return qObj

        End Function

        ''' <summary>
        ''' offsetInSample is not used: the block always starts at the sample's first year and has
        ''' the chain's dWn as its length.
        ''' </summary>
        Public Function qualityOfPosGetExtendedObj(ByRef myRef As ringchain, _
        ByVal offsetInSample As Integer, ByVal offsetInRef As Integer) As qualityOfPosExtendedT
            Dim t As Integer, k As Integer

            Return qualityOfPosGetExtendedObj(myRef, 0, offsetInRef, myRingchain.dWn(), t, _
                k, False)
        End Function

        ''' <summary>
        ''' Scores into the method's static scratch record, which is reset first and shared by every
        ''' call of this overload. It then wraps the result in a new extended record. Because update
        ''' copies the fields with copyThat, later calls do not change records already returned.
        ''' </summary>
        Public Function qualityOfPosGetExtendedObj(ByRef myRef As ringchain, _
            ByVal offsetInSample As Integer, ByVal offsetInRef As Integer, _
            ByVal blockLng As Integer, ByRef becameBlocklng As Integer, _
            ByRef becameOverlap As Integer, _
            ByVal lookForMissedRings As Boolean) As qualityOfPosExtendedT
            Static qO As New qualityOfPosT
            qO.reInitialize()
            Dim qObj As qualityOfPosT = qualityOfPosGetObj(myRef, offsetInSample, offsetInRef, _
                blockLng, becameBlocklng, becameOverlap, False, qO)
            Return New qualityOfPosExtendedT(myRingchain, myRef, qObj)
        End Function

        ''' <summary>
        ''' Like the overload above, but when qExt is given it is cleared and refilled in place so
        ''' the caller can reuse one extended record.
        ''' </summary>
        Public Function qualityOfPosGetExtendedObj(ByRef myRef As ringchain, _
       ByVal offsetInSample As Integer, ByVal offsetInRef As Integer, _
       ByVal blockLng As Integer, ByRef becameBlocklng As Integer, _
       ByRef becameOverlap As Integer, ByVal qExt As qualityOfPosExtendedT) As qualityOfPosExtendedT
            Static qO As New qualityOfPosT
            qO.reInitialize()
            Dim qObj As qualityOfPosT = qualityOfPosGetObj(myRef, offsetInSample, offsetInRef, _
                blockLng, becameBlocklng, becameOverlap, False, qO)
            If Not qExt Is Nothing Then
                qExt.reInitialize()
                qExt.update(myRingchain, myRef, qObj)
                Return qExt
            End If
            Return New qualityOfPosExtendedT(myRingchain, myRef, qObj)
        End Function


        ''' <summary>
        ''' Compares the whole sample from its first year: the block is the chain's dWn, falling
        ''' back to its ring count when that is 0.
        ''' </summary>
        Public Function qualityOfPosGetExtendedObj(ByRef myRef As ringchain, ByVal offsetInRef As Integer) As qualityOfPosExtendedT
            Dim becameBlockLng As Integer, becameOverlap As Integer, offsetInSample As Integer = 0
            Dim blockLng As Integer = myRingchain.dWn
            If blockLng = 0 Then blockLng = myRingchain.rings
            Return qualityOfPosGetExtendedObj(myRef, 0, offsetInRef, blockLng, becameBlockLng, _
                becameOverlap, False)
        End Function
        ''' <summary>
        ''' Computes the range of reference offsets worth trying and the overlap a position needs.
        ''' useOverlap is capped by the shorter series minus the sort-by selector's margin, by
        ''' p_minOverlap and by blockLng, and is never below 3. The range runs from where only
        ''' useOverlap years touch the reference's start to where only useOverlap years touch its
        ''' end. setupLimitedSearch may narrow it further.
        ''' </summary>
        Private Function getRefOffsetsToUse(ByRef myRef As ringchain, ByVal blockLng As Integer, _
           ByRef firstRefOffset As Integer, ByRef lastRefOffset As Integer, ByRef useOverlap As Integer) As Boolean
            Dim usePreCalculatedL2CS As Boolean
            Dim mySelector_dWn As Integer
            Dim refChainSelector_dWn As Integer
            Dim firstY As Integer

            If myRef Is Nothing Then Return False

            mySelector_dWn = myRingchain.dWn
            refChainSelector_dWn = myRef.dWn
            ' Precalculated series are used only when both chains report a positive dWn and this
            ' selector has a dW array; otherwise lengths and zero counts come from raw ring
            ' widths.
            usePreCalculatedL2CS = mySelector_dWn > 0 And refChainSelector_dWn > 0 _
                    And Not (dW Is Nothing)

            If Not usePreCalculatedL2CS Then
                mySelector_dWn = myRingchain.rings
                refChainSelector_dWn = myRef.rings
            End If

            ' Example: sample length 100, reference 300, margin 1, p_minOverlap 50, blockLng 100
            ' gives min(100, 300) - 1 = 99, then 50, 50, and finally 50.
            useOverlap = Math.Min(mySelector_dWn, refChainSelector_dWn) - _
                  myRingchain.sortBy_Selector.overlapMargin

            useOverlap = Math.Min(useOverlap, p_minOverlap)
            useOverlap = Math.Min(useOverlap, blockLng)
            useOverlap = Math.Max(useOverlap, 3)

            Dim addMyOffsetLeft As Integer = 0
            Dim addMyOffsetRight As Integer = 0

            ' Without precalculated series both chains need raw ring widths, since the zero
            ' counting below reads them.
            If (myRingchain.Rwidth Is Nothing Or myRef.Rwidth Is Nothing) And Not usePreCalculatedL2CS Then
                Return False
            End If

            ' Counts zero entries in the sample's series or widths; the loop below does the same
            ' for the reference.
            For firstY = 1 To mySelector_dWn
                If usePreCalculatedL2CS Then
                    If dW(firstY) = 0 Then
                    Else
                        Continue For
                    End If
                Else
                    If myRingchain.Rwidth(firstY) <> 0 Then Continue For
                End If
                addMyOffsetRight = addMyOffsetRight + 1
            Next firstY

            For firstY = 1 To refChainSelector_dWn
                If usePreCalculatedL2CS Then
                    If myRef.isDW(firstY) = 0 Then
                    Else
                        Continue For
                    End If
                Else
                    If myRef.Rwidth(firstY) <> 0 Then Continue For
                End If
                addMyOffsetLeft = addMyOffsetLeft + 1
            Next firstY

            ' When either series holds zeros and either is shorter than p_minOverlap, the required
            ' overlap is lowered by 2 but not below 3. Example: 40 becomes 38, while 4 becomes 3.
            If (addMyOffsetLeft > 0 Or addMyOffsetRight > 0) And (refChainSelector_dWn < p_minOverlap Or mySelector_dWn < p_minOverlap) Then
                useOverlap = Math.Max(3, useOverlap - 2)

            End If

            ' Example: blockLng 100, useOverlap 50 and reference length 300 give offsets -50 to
            ' 250.
            blockLng = Math.Min(blockLng, mySelector_dWn)
            firstRefOffset = -(blockLng - useOverlap)
            lastRefOffset = refChainSelector_dWn - useOverlap

            Return setupLimitedSearch(firstRefOffset, lastRefOffset, Me, myRef)

        End Function
        ''' <summary>
        ''' Convenience overloads start at the sample's first year with blockLng maxCorrLng, and
        ''' pass 0 as youngestOffset.
        ''' </summary>
        Public Function find_3_Best(ByRef myRef As ringchain, _
        ByVal mayBeYounger As Boolean, ByRef bestEXT() As qualityOfPosExtendedT, ByVal findWhich As addBestModeT, ByVal Dummy As Boolean) As Boolean

            Return find_3_Best(0, maxCorrLng(), mayBeYounger, 0, myRef, bestEXT, Nothing, findWhich)

        End Function
        Public Function find_3_Best(ByRef myRef As ringchain, _
                ByVal mayBeYounger As Boolean, ByRef bestEXT() As qualityOfPosExtendedT, ByVal statcollector As bestFind) As Boolean

            find_3_Best = find_3_Best(0, maxCorrLng(), mayBeYounger, 0, myRef, bestEXT, statcollector)


        End Function
        Public Function find_3_Best(ByVal offsetInSample As Integer, ByVal blockLng As Integer, _
            ByVal mayBeYounger As Boolean, ByRef myRef As ringchain, ByRef bestEXT() As qualityOfPosExtendedT) As Boolean

            Return find_3_Best(offsetInSample, blockLng, mayBeYounger, 0, myRef, bestEXT, Nothing)

        End Function

        Public Function find_3_Best(ByVal offsetInSample As Integer, ByVal blockLng As Integer, _
           ByVal mayBeYounger As Boolean, ByVal youngestOffset As Integer, ByRef myRef As ringchain, ByRef bestEXT() As qualityOfPosExtendedT, _
           ByVal statcollector As bestFind) As Boolean
            Return find_3_Best(offsetInSample, blockLng, mayBeYounger, youngestOffset, myRef, bestEXT, statcollector, addBestModeT.eADDBESTMATCH)

        End Function
        ''' <summary>
        ''' Finds the three best positions with this selector, then rescores each with every active
        ''' selector by wrapping them in extended records.
        ''' </summary>
        Public Function find_3_Best(ByVal offsetInSample As Integer, ByVal blockLng As Integer, _
            ByVal mayBeYounger As Boolean, ByVal youngestOffset As Integer, ByRef myRef As ringchain, ByRef bestEXT() As qualityOfPosExtendedT, _
            ByVal statcollector As bestFind, ByVal findWhich As addBestModeT) As Boolean
            Dim bestNonExt() As qualityOfPosT = New qualityOfPosT() {}
            find_3_Best = False
            If find_3_BestNonExtended(offsetInSample, blockLng, mayBeYounger, _
                youngestOffset, myRef, bestNonExt, statcollector, findWhich) Then
                find_3_Best = extend_3_Best(bestNonExt, bestEXT, myRef)

            End If
        End Function

        ''' <summary>
        ''' Requires exactly three plain records; bestEXT is reallocated to three slots unless it
        ''' already has them. Slot 0 is always filled, slots 1 and 2 only for non-Nothing records.
        ''' </summary>
        Public Function extend_3_Best(ByRef best() As qualityOfPosT, ByRef bestEXT() As qualityOfPosExtendedT, _
        ByRef myRef As ringchain) As Boolean
            If best Is Nothing OrElse best.Length <> 3 Then Return False
            If bestEXT Is Nothing OrElse bestEXT.Length <> 3 Then
                ReDim bestEXT(2)
            End If
            bestEXT(0) = New qualityOfPosExtendedT(myRingchain, myRef, best(0))
            If Not best(1) Is Nothing Then bestEXT(1) = New qualityOfPosExtendedT(myRingchain, myRef, best(1))
            If Not best(2) Is Nothing Then bestEXT(2) = New qualityOfPosExtendedT(myRingchain, myRef, best(2))
            Return True
        End Function
        Public Function find_3_BestNonExtended(ByRef myRef As ringchain, _
        ByVal mayBeYounger As Boolean, ByRef best() As qualityOfPosT, ByVal findWhich As addBestModeT, ByVal Dummy As Boolean) As Boolean

            Return find_3_BestNonExtended(0, maxCorrLng(), mayBeYounger, 0, myRef, best, Nothing, findWhich)

        End Function
        ''' <summary>
        ''' Slides the sample block over every permitted reference offset and scores each one with
        ''' this selector. It keeps the three highest scores in best(0) &gt;= best(1) &gt;= best(2).
        ''' Positions whose achieved block or overlap is too short, or that the expand mode
        ''' excludes, score -1. The function returns True when best(0) scores above -1.
        ''' </summary>
        Public Function find_3_BestNonExtended(ByVal offsetInSample As Integer, ByVal blockLng As Integer, _
           ByVal mayBeYounger As Boolean, ByVal youngestOffset As Integer, ByRef myRef As ringchain, ByRef best() As qualityOfPosT, _
           ByVal statcollector As bestFind, ByVal findWhich As addBestModeT) As Boolean

            Dim becameBlockLng As Integer
            Dim becameOverlap As Integer

            Dim corr As Single

            Dim refOffset As Integer, maxLimit As Integer, firstNonZero As Integer

            ' Static scratch record shared by every call; each scored position leaves its raw
            ' correlation and TTest here before they are copied into the list.
            Static qO As New qualityOfPosT
            If best Is Nothing OrElse best.Length <> 3 Then
                ReDim best(2)
            End If
            best(0) = New qualityOfPosT
            best(1) = New qualityOfPosT
            best(2) = New qualityOfPosT
            ' -999 marks an empty slot, below the -1 given to rejected positions, so a rejected
            ' position can still fill an empty slot.
            best(0).qualityFound = -999
            best(1).qualityFound = -999
            best(2).qualityFound = -999

            ' The third output is the required overlap from getRefOffsetsToUse; it is compared
            ' below with the number of non-zero sample values.
            If Not getRefOffsetsToUse(myRef, blockLng, refOffset, maxLimit, firstNonZero) Then Return False
            ' Unless mayBeYounger, the search starts at youngestOffset instead of the computed
            ' first offset.
            If Not mayBeYounger Then refOffset = youngestOffset

            Dim blIfLocal As Integer

            ' blIfLocal is the shortest acceptable block and overlap: the smallest of blockLng,
            ' p_minOverlap, the reference's maxCorrLng, the sample's dWn and the number of
            ' non-zero sample values in the block. Example: 120, 50, 300, 119 and 110 give 50.
            blIfLocal = Math.Min(blockLng, p_minOverlap)
            blIfLocal = Math.Min(blIfLocal, myRef.maxCorrLng)
            blIfLocal = Math.Min(blIfLocal, myRingchain.dWn)
            Dim totalLng As Integer = 0
            Dim k As Integer
            For k = offsetInSample To offsetInSample + blockLng - 1
                If isDW(k + 1) <> 0 Then
                    totalLng += 1

                End If
            Next k

            Dim taillix As Boolean, tailfound As Boolean
            blIfLocal = Math.Min(blIfLocal, totalLng)
            ' A block with fewer non-zero values than the required overlap cannot produce an
            ' acceptable position.
            If totalLng < firstNonZero Then Return False
            Dim zeroAtLeftSideOfIx As Boolean = False
            Dim dx2 As Boolean, dx3 As Boolean
            For k = refOffset To maxLimit
                dx2 = ((findWhich = addBestModeT.eADDBEST_EXPANDYOUNGSIDE) AndAlso _
                       (k < 0 OrElse myRef.Rwidth(k) = 0))
                zeroAtLeftSideOfIx = dx2 OrElse _
                    (findWhich = addBestModeT.eADDBEST_EXPANDOLDSIDE AndAlso (blockLng - (myRef.dWn - k)) > 0)

                ' In EXPANDOLDSIDE mode, offsets before the reference start or at a zero reference
                ' width are excluded. In EXPANDYOUNGSIDE mode, offsets where the block runs past
                ' the reference's dWn are excluded. Example: blockLng 100, reference dWn 300 and k
                ' 250 give 100 - 50 = 50 > 0, so that offset is excluded. OrElse keeps Rwidth from
                ' being read at a negative k.
                taillix = (k < 0) OrElse myRef.Rwidth(k) = 0

                tailfound = blockLng - (myRef.dWn - k) > 0

                dx3 = (taillix AndAlso (findWhich = addBestModeT.eADDBEST_EXPANDOLDSIDE)) _
                    OrElse (tailfound AndAlso (findWhich = addBestModeT.eADDBEST_EXPANDYOUNGSIDE))

                corr = Me.qualityOfPos(offsetInSample, myRef, k, blockLng, becameBlockLng, becameOverlap, qO)

                ' A too-short comparison or an excluded offset ranks as -1; mode exclusions apply
                ' only outside eADDBESTMATCH.
                If becameBlockLng < blIfLocal Or becameOverlap < blIfLocal Then
                    corr = -1
                ElseIf findWhich <> addBestModeT.eADDBESTMATCH AndAlso dx3 Then
                    corr = -1
                End If
                ' Insertion into the sorted three: a new leader pushes best(0) down to best(1) and
                ' best(1) down to best(2), copying fields so each slot keeps its own record.
                ' Example: holding 0.7, 0.5 and 0.4, a score of 0.6 moves 0.5 to slot 2 and takes
                ' slot 1. Ties do not displace an existing entry.
                If corr > best(0).qualityFound Then
                    best(2).copyThat(best(1))
                    best(1).copyThat(best(0))
                    With best(0)
                        .qualityFound = corr
                        .offsetInRef = k
                        .overlap = becameOverlap
                        .blockLng = becameBlockLng
                        .offsetInSample = offsetInSample
                        .corrWhenCalculated = qO.corrWhenCalculated
                        .TTestWhenCalculated = qO.TTestWhenCalculated
                    End With
                ElseIf corr > best(1).qualityFound Then
                    best(2).copyThat(best(1))
                    With best(1)
                        .qualityFound = corr
                        .offsetInRef = k
                        .overlap = becameOverlap
                        .blockLng = becameBlockLng
                        .offsetInSample = offsetInSample
                        .corrWhenCalculated = qO.corrWhenCalculated
                        .TTestWhenCalculated = qO.TTestWhenCalculated
                    End With
                ElseIf corr > best(2).qualityFound Then
                    With best(2)
                        .qualityFound = corr
                        .offsetInRef = k
                        .overlap = becameOverlap
                        .blockLng = becameBlockLng
                        .offsetInSample = offsetInSample
                        .corrWhenCalculated = qO.corrWhenCalculated
                        .TTestWhenCalculated = qO.TTestWhenCalculated
                    End With
                End If
                ' Positions with raw correlation above 0.1 and overlap above 20 are passed to the
                ' statistics collector whether or not they were ranked.
                If Not statcollector Is Nothing AndAlso qO.corrWhenCalculated > 0.1 _
                   AndAlso qO.overlap > 20 Then statcollector.depositQuality(qO)
            Next k

            ' Without any position above -1 the function returns its default False.
            If best(0).qualityFound > -1 Then Return True

        End Function

        ''' <summary>
        ''' Scores every permitted offset and keeps all of them in offset order, with no overlap
        ''' filter or sorting, then expands each into an extended record. The wait cursor is shown
        ''' meanwhile.
        ''' </summary>
        Public Function find_ALLExtended(ByRef myRef As ringchain, ByRef all() As qualityOfPosExtendedT) As Boolean

            useWaitCursorSet()
            find_ALLExtended = find_n_Best(myRef, 1, 0, myRingchain.dWn, True, all, False, True)
            useWaitCursorReset()

        End Function
        ''' <summary>
        ''' Same collection as find_ALLExtended, but as plain records, and it also returns the
        ''' required overlap from getRefOffsetsToUse.
        ''' </summary>
        Public Function find_ALL(ByRef myRef As ringchain, ByRef all() As qualityOfPosT, ByRef useOverlap As Integer) As Boolean

            useWaitCursorSet()
            find_ALL = find_n_Best(myRef, 1, 0, myRingchain.dWn, True, all, False, True, useOverlap)
            useWaitCursorReset()

        End Function

        Public Function find_n_Best(ByRef myRef As ringchain, ByVal nToDisplay As Integer, _
          ByVal startOffsetInSample As Integer, ByVal blockLng As Integer, _
        ByVal mayBeYounger As Boolean, ByRef best() As qualityOfPosExtendedT) As Boolean

            find_n_Best = find_n_Best(myRef, nToDisplay, startOffsetInSample, blockLng, mayBeYounger, _
                best, False)

        End Function

        Public Function find_n_Best(ByRef myRef As ringchain, ByVal nToDisplay As Integer, _
                  ByVal startOffsetInSample As Integer, ByVal blockLng As Integer, _
                ByVal mayBeYounger As Boolean, ByRef best() As qualityOfPosExtendedT, _
                ByVal lookforMissedRings As Boolean) As Boolean

            find_n_Best = find_n_Best(myRef, nToDisplay, startOffsetInSample, blockLng, mayBeYounger, _
                best, lookforMissedRings, False)

        End Function

        ''' <summary>
        ''' Scores every permitted offset starting at startOffsetInSample. Without ALLUNSORTED it
        ''' keeps only positions with enough overlap, sorts them best first and returns at most
        ''' nToDisplay. With ALLUNSORTED it keeps every offset in order, and nToDisplay only has to
        ''' be at least 1.
        ''' </summary>
        Private Function find_n_Best(ByRef myRef As ringchain, ByVal nToDisplay As Integer, _
             ByVal startOffsetInSample As Integer, ByVal blockLng As Integer, _
           ByVal mayBeYounger As Boolean, ByRef result() As qualityOfPosT, _
           ByVal lookforMissedRings As Boolean, ByVal ALLUNSORTED As Boolean, _
           ByRef useOverlap As Integer) As Boolean
            Dim becameBlockLng As Integer
            Dim becameOverlap As Integer
            Dim totTooLow As Integer
            Dim lastNegativ As Integer
            Dim minOverlap As Integer

            Dim refOffset As Integer
            Dim maxLimit As Integer

            If nToDisplay < 1 Then Return False

            useOverlap = 0

            If Not getRefOffsetsToUse(myRef, blockLng, refOffset, maxLimit, useOverlap) Then Return False


            ' Without mayBeYounger, negative offsets are dropped.
            If Not mayBeYounger Then refOffset = Math.Max(refOffset, 0)



            Dim totalresultLng As Integer = maxLimit - refOffset + 1

            If totalresultLng < 1 Then Return False
            ReDim result(totalresultLng - 1)

            becameBlockLng = 0

            totTooLow = 0
            ' Example: blockLng 100, margin 1 and useOverlap 50 give min(99, 50) = 50 years of
            ' required overlap.
            minOverlap = Math.Min(blockLng - myRingchain.sortBy_Selector.overlapMargin, useOverlap)

            For kRefOffset As Integer = refOffset To maxLimit

                Dim qResultNotSorted As qualityOfPosT
                qResultNotSorted = qualityOfPosGetObj(myRef, startOffsetInSample, kRefOffset, blockLng, becameBlockLng, becameOverlap, _
                                                      lookforMissedRings, Nothing)
                ' totTooLow counts the kept records, which are packed at the front of result.
                If (ALLUNSORTED Or becameOverlap >= minOverlap) Then
                    result(totTooLow) = qResultNotSorted
                    totTooLow = totTooLow + 1
                End If

            Next

            lastNegativ = -1

            ' With none kept, result becomes empty, lastNegativ is min(nToDisplay - 1, -1) = -1
            ' and the function returns False.
            If ALLUNSORTED Then
                lastNegativ = totalresultLng - 1
            Else
                ReDim Preserve result(totTooLow - 1)
                Array.Sort(result)
                lastNegativ = Math.Min(nToDisplay - 1, totTooLow - 1)
            End If

            ReDim Preserve result(lastNegativ)

            Return lastNegativ >= 0
        End Function

        ''' <summary>
        ''' Runs the plain search and, only if it succeeded, wraps its records in extended ones;
        ''' AndAlso keeps the expansion from running on a failed search.
        ''' </summary>
        Private Function find_n_Best(ByRef myRef As ringchain, ByVal nToDisplay As Integer, _
              ByVal startOffsetInSample As Integer, ByVal blockLng As Integer, _
            ByVal mayBeYounger As Boolean, ByRef best() As qualityOfPosExtendedT, _
            ByVal lookforMissedRings As Boolean, ByVal ALLUNSORTED As Boolean) As Boolean

            ' Placeholder only; the search reallocates it through its ByRef parameter.
            Dim bestNONE(0) As qualityOfPosT

            Dim dummy As Integer
            Return find_n_Best(myRef, nToDisplay, startOffsetInSample, blockLng, mayBeYounger, bestNONE, _
               lookforMissedRings, ALLUNSORTED, dummy) _
           AndAlso _
           expandQualityOfPosT_to_qualityOfPosTExtended(myRef, bestNONE, best)
        End Function

        ''' <summary>
        ''' One extended record per plain record, in the same order, each rescored with every active
        ''' selector; False for an empty input.
        ''' </summary>
        Public Function expandQualityOfPosT_to_qualityOfPosTExtended(myRef As ringchain, _
      qualityOfPos() As qualityOfPosT, _
        ByRef qualityOfPosExtended() As qualityOfPosExtendedT) _
        As Boolean
            Dim endn As Integer
            endn = qualityOfPos.Length - 1
            ReDim qualityOfPosExtended(endn)
            For k As Integer = 0 To endn
                qualityOfPosExtended(k) = New qualityOfPosExtendedT(myRingchain, myRef, qualityOfPos(k))
            Next k
            Return endn >= 0
        End Function


        ''' <summary>
        ''' Scores nToMatch consecutive offsets starting at firstRefOffset, clipped to the permitted
        ''' range and never below 0, and returns them best first. Example: firstRefOffset -5 with
        ''' nToMatch 10 and permitted offsets 0 to 100 scores offsets 0 to 4.
        ''' </summary>
        Public Function find_n_BestAround(ByRef myRef As ringchain, ByVal startOffsetInSample As Integer, _
               ByVal blockLng As Integer, ByVal firstRefOffset As Integer, ByVal nToMatch As Integer, ByRef best() As qualityOfPosExtendedT) As Boolean
            Dim refOffset As Integer
            Dim lastRefOffset As Integer = firstRefOffset + nToMatch - 1

            Dim maxLimit As Integer
            Dim notused As Integer

            If Not getRefOffsetsToUse(myRef, blockLng, refOffset, maxLimit, notused) Then Return False

            refOffset = Math.Max(refOffset, 0)

            firstRefOffset = Math.Max(firstRefOffset, refOffset)

            lastRefOffset = Math.Min(lastRefOffset, maxLimit)


            Return lookUpMatches(myRef, nToMatch, startOffsetInSample, _
                  blockLng, best, firstRefOffset, lastRefOffset)

        End Function

        ''' <summary>
        ''' Unlike find_n_Best, applies no overlap filter: every offset in the range is scored, the
        ''' records are sorted best first, and the top nToDisplay are expanded into best.
        ''' </summary>
        Private Function lookUpMatches(ByRef myRef As ringchain, _
              ByVal nToDisplay As Integer, ByVal startOffsetInSample As Integer, _
              ByVal blockLng As Integer, ByRef best() As qualityOfPosExtendedT, _
              ByVal firstRefOffset As Integer, ByVal lastRefOffset As Integer) As Boolean
            Dim becameBlockLng As Integer
            Dim becameOverlap As Integer
            Dim result() As qualityOfPosT
            Dim totToCheck As Integer
            Dim offsetInRef As Integer
            Dim qualityResult As qualityOfPosT
            Dim totTooLow As Integer
            Dim i As Integer
            Dim lastNegativ As Integer


            totToCheck = lastRefOffset - firstRefOffset + 1


            If totToCheck < 1 Then Return False
            ReDim result(totToCheck - 1)

            becameBlockLng = 0
            becameOverlap = 0
            totTooLow = 0

            For offsetInRef = firstRefOffset To lastRefOffset

                qualityResult = qualityOfPosGetObj(myRef, startOffsetInSample, offsetInRef, _
                    blockLng, becameBlockLng, becameOverlap)
                ' Overlap and block length are set from the returned values, so every record
                ' carries them whatever the selector wrote into it.
                qualityResult.overlap = becameOverlap
                qualityResult.blockLng = becameBlockLng
                result(totTooLow) = qualityResult
                totTooLow = totTooLow + 1
            Next
            Array.Sort(result)

            lastNegativ = Math.Min(nToDisplay - 1, totToCheck - 1)

            ReDim best(lastNegativ)
            For i = 0 To lastNegativ
                best(i) = New qualityOfPosExtendedT(myRingchain, myRef, result(i))
            Next i


            ' True when at least one result is kept in best.
            Return lastNegativ >= 0

        End Function

        Public Overridable Function blockCorrWarning() As String
            Return ""
        End Function


        ''' <summary>
        ''' Pearson correlation of the two chains' detrended curves, each chosen by its own
        ''' detrendRequestRW, at the given 0-based offsets. It is rounded to two decimals and
        ''' returned as text. A runtime error or a missing curve gives an empty string.
        ''' </summary>
        Public Function qualityOf_GREEN_Pos(ByVal offsetInSample As Integer, ByRef myRef As ringchain, ByVal offsetInRef As Integer, _
                ByVal blockLng As Integer, ByRef becameBlockLng As Integer, ByRef becameOverlap As Integer) As String
            On Error GoTo L0
            Dim y1() As Single
            Dim y2() As Single
            Dim t2 As Single
            y1 = myRingchain.deTrenders(myRingchain.detrendRequestRW).deTrendedCurve
            y2 = myRef.deTrenders(myRef.detrendRequestRW).deTrendedCurve
            If Not y1 Is Nothing And Not y2 Is Nothing Then
                t2 = PearsonCorrCoff(y1, y2, offsetInSample + 1, offsetInRef + 1, blockLng, _
                                becameBlockLng, becameOverlap)
                qualityOf_GREEN_Pos = CRound(t2, 2)
                Exit Function
            End If
L0:
            Return ""

        End Function


    End Class

    ''' <summary>
    ''' Normalizes ring widths with sliding frames. Each year's value is the sum of dividendFrameLng
    ''' values starting at that year, divided by the mean of a divisor frame of divisorFrameLng
    ''' values starting divFrameOffset years away; WithMe False leaves the year itself out. Optional
    ''' log forms and peak cutting follow. The P2Yrs, Hollstein and Baillie-Pilcher classes only
    ''' preset these parameters.
    ''' </summary>
    Friend Class selector_SlidingFrameAlgorithm
        Inherits selectorBase

        Public divisorFrameLng As Integer = 2
        Friend dividendFrameLng As Integer = 1

        ''' <summary>
        ''' A value above 0 turns on clamping of peaks at that many deviations around the mean, done
        ''' in cutOffPeaks.
        ''' </summary>
        Friend cutOffPeaksLevel As Double = 0
        Friend divFrameOffset As Integer = 0
        Friend WithMe As Boolean = True

        Friend applyELog As pLogarithmType = pLogarithmType.NO_LOG
        Friend AlgorithmName As String = "Proportion of last two years growth"
        Friend displayScale As Single

        ''' <summary>
        ''' When True, the largest and smallest values of each divisor frame are dropped once each.
        ''' </summary>
        Friend besanconExceptions As Boolean = False

        Friend definedAtTime As String = ""

        ''' <summary>
        ''' Example: divisor 2, offset 0, WithMe, dividend 1 and no cut give the long name, then
        ''' "(2,0,T", logDescript's text for the log type, and ",1,0)".
        ''' </summary>
        Public Overrides Function algorithmDescript() As String
            Dim cutpeaks As String = "," + IIf(cutOffPeaksLevel > 0, CRound(cutOffPeaksLevel, 1), "0").ToString
            Return nameLong() + " (" + divisorFrameLng.ToString + "," + divFrameOffset.ToString + _
                            IIf(WithMe, ",T", ",F").ToString + _
                            logDescript(applyELog) + "," + dividendFrameLng.ToString + cutpeaks + ")"
        End Function

        ''' <summary>
        ''' Without a preset extension it is derived from the parameters: divisorFrameLng 0 gives
        ''' ".wid"; otherwise ".d", then 1 or 0 for WithMe, then the frame length. Example: WithMe
        ''' with frame 2 gives ".d12".
        ''' </summary>
        Public Overrides Function normFileExtension() As String


            If _normFileExtension <> "" Then Return _normFileExtension

            If divisorFrameLng = 0 Then Return ".wid"

            Dim t As String = "0"
            If WithMe Then t = "1"

            Return ".d" & t & divisorFrameLng.ToString
        End Function

        ''' <summary>
        ''' Every sliding-frame selector follows detrending, may show its normalized curve and may
        ''' sort by TTest.
        ''' </summary>
        Public Sub New(ByVal ix As Integer)

            MyBase.New(ix)
            mayShowNormalizedCurve = True

            obeysDetrend = True

            enableTTest()
        End Sub

        ''' <summary>
        ''' calculates corrCoeff = dW(k)/meanOfDw.
        ''' The differenced ring width divided by the average value
        ''' of the 'dividendFrameLng' preceeding differenced ring widths.
        ''' </summary>
        Friend Overrides Function createArray(ByVal doUpdate As Boolean) As Boolean

            ' Static, so shared by every instance of this class: once the user declines further
            ' messages, errors from any of them go unreported.
            Static firstTime As Boolean = True

            On Error GoTo L1
            ' A pending requestUpdate forces a rebuild, and reading it clears the flag.
            doUpdate = doUpdate Or requestUpdate
            If Not doUpdate And Not dW Is Nothing Then Return True

            ' A missing chain, a chain without rings or one without widths gives no series.
            If myRingchain Is Nothing OrElse myRingchain.rings < 1 OrElse myRingchain.Rwidth Is Nothing Then Return False

            Dim tot As Integer

            Dim sum As Single

            Dim n As Integer
            Dim OK As Boolean
            Dim crCoeff As Single

            Dim totRings As Integer
            Dim k As Integer
            Dim k2 As Integer
            Dim lastK2 As Integer

            Dim dwVal As Single

            Dim low As Single, high As Single

            totRings = myRingchain.rings
            OK = True

            ' Reloads toolbox parameters first; in this module only selector_TOOLBOXDATA gives
            ' importToolboxData a body.
            importToolboxData(toolboxData)

            ' tot is the number of years with a complete divisor frame, never above the ring
            ' count. Example: 60 rings with frame 2 and offset 0 give 59, and Baillie-Pilcher's
            ' frame 5 with offset -2 gives 58. With no divisor frame all 60 are used.
            If divisorFrameLng = 0 Then
                tot = totRings
            Else
                tot = totRings - divisorFrameLng - divFrameOffset + 1
                tot = Math.Min(tot, totRings)
            End If

            _dWn = tot
            ReDim dW(tot)
            If divisorFrameLng > 0 Then
                For k = 1 To tot
                    crCoeff = 0

                    If OK Or k + divFrameOffset > 0 Then

                        sum = 0
                        ' Dividend: the sum of dividendFrameLng consecutive values starting at
                        ' year k.
                        For lk As Integer = 0 To dividendFrameLng - 1
                            sum += myRingchain.isRwidthDetrendedForNorm(k + lk)
                        Next

                        k2 = k + divFrameOffset
                        'must always stay in curve
                        k2 = minMaxEnclose(k2, 1, totRings)

                        lastK2 = k2 + divisorFrameLng - 1
                        lastK2 = minMaxEnclose(lastK2, 1, totRings)

                        dwVal = 0
                        n = 0
                        low = 9999
                        high = -9999
                        ' Divisor frame: values from k2 to lastK2, both clamped to the curve;
                        ' values of 0 or below are skipped and not counted.
                        For k2 = k2 To lastK2

                            If k = k2 And Not WithMe Then Continue For


                            Dim rw As Single
                            rw = myRingchain.isRwidthDetrendedForNorm(k2)
                            If rw > 0 Then
                                dwVal += rw
                                n += 1
                                If besanconExceptions Then
                                    high = Math.Max(high, rw)
                                    low = Math.Min(low, rw)
                                End If
                            End If
                        Next k2

                        ' The 9999 and -9999 starting values show whether any frame value was seen
                        ' before the extremes are removed.
                        If besanconExceptions Then
                            If high > 0 Then
                                dwVal -= high
                                n -= 1
                            End If
                            If low < 999 Then
                                dwVal -= low
                                n -= 1
                            End If
                        End If

                        ' crCoeff is the dividend divided by the frame mean dwVal / n. Example for
                        ' P2Yrs (frame 2 from the year itself): values 1.0 and 3.0 give 1.0 × 2 /
                        ' 4 = 0.5. For Hollstein (the next year only), 2.0 then 1.0 give 2.0,
                        ' which the log turns into about 0.693.
                        If n > 0 Then
                            crCoeff = sum * n / dwVal
                            If crCoeff > 0 Then


                                ' BESANCON_LOG turns the ratio into a percentage deviation and
                                ' takes a signed log of its size. Example: 1.05 gives 5 and then
                                ' ln 5 ≈ 1.609, while 0.95 gives -5 and then -1.609.
                                Select Case applyELog
                                    Case pLogarithmType.NO_LOG
                                    Case pLogarithmType.NORMAL_LOG
                                        crCoeff = CSng(Math.Log(crCoeff))
                                    Case pLogarithmType.BESANCON_LOG
                                        crCoeff = 100 * (crCoeff - 1)
                                        If Math.Abs(crCoeff) < 0.001 Then crCoeff = 0.001
                                        If crCoeff > 0 Then
                                            crCoeff = CSng(Math.Log(crCoeff))
                                        Else
                                            crCoeff = -CSng(Math.Log(-crCoeff))
                                        End If
                                End Select

                                ' Results are kept at least 0.001 in size, so a computed value
                                ' never reads as 0, the value left in years that could not be
                                ' computed.
                                If Math.Abs(crCoeff) < 0.001 Then crCoeff = 0.001

                            End If
                        End If
                    End If

                    ' Years without a usable frame or with a non-positive ratio keep 0.
                    dW(k) = crCoeff

                Next k
            Else
                ' Without a divisor frame the series is the year's value itself, logged when any
                ' log type is selected.
                For k = 1 To _dWn
                    dW(k) = myRingchain.isRwidthDetrendedForNorm(k)
                    If applyELog <> pLogarithmType.NO_LOG Then
                        dW(k) = CSng(Math.Log(dW(k)))
                    End If
                Next k
            End If
            ' Peak cutting runs last, and its False result is passed on as a failed build.
            If cutOffPeaksLevel > 0 Then Return cutOffPeaks()
            Return True

' Error exit: the message box is shown until the user answers No, and the build reports failure.
L1:
            If firstTime Then
                firstTime = MsgBoxResult.Yes = MsgBox("Problems calculating normalized value: " & Err.Description & _
                    vbNewLine & "Tell about this again!", MsgBoxStyle.YesNo)
            End If
            Return False

        End Function

        ''' <summary>
        ''' Clamps outliers of dW. It takes the mean of the non-zero values, then separate
        ''' root-mean-square deviations above and below that mean, and limits values to mean + level
        ''' × upper deviation and mean − level × lower deviation. Zero entries are left out of the
        ''' mean and never clamped, but they still enter a deviation sum when they differ from the
        ''' mean. Example: mean 1.0, upper deviation 0.2 and level 2.6 give an upper limit of 1.52.
        ''' </summary>
        Private Function cutOffPeaks() As Boolean

            Dim tot As Integer, totNegPeak As Integer
            Dim dwValue As Double
            Dim sumOfRw As Double, sumOfSqDiff As Double
            Dim StdDevPos As Double, StdDevNeg As Double
            Dim totPosPeak As Integer

            Dim maxVal As Double, minVal As Double, meanVal As Double

            Dim lastIx As Integer = dWn()

            Dim kx As Integer
            Dim diff As Double

            sumOfSqDiff = 0
            meanVal = 0

            tot = 0

            For kx = 1 To lastIx
                If dW(kx) <> 0 Then
                    sumOfSqDiff += dW(kx)
                    tot += 1
                End If
            Next kx

            If tot = 0 Then Return False
            meanVal = sumOfSqDiff / tot

            sumOfSqDiff = 0
            sumOfRw = 0
            totPosPeak = 0
            totNegPeak = 0

            For kx = 1 To lastIx
                diff = dW(kx) - meanVal
                dwValue = diff ^ 2
                If diff <> 0 Then
                    If diff > 0 Then
                        sumOfRw += dwValue
                        totPosPeak += 1
                    Else
                        sumOfSqDiff += dwValue
                        totNegPeak += 1
                    End If
                End If
            Next kx

            ' Without values on both sides of the mean no limits can be formed, and the build is
            ' reported as failed.
            If totPosPeak = 0 Or totNegPeak = 0 Then Return False

            StdDevPos = Math.Sqrt(sumOfRw / totPosPeak)
            StdDevNeg = Math.Sqrt(sumOfSqDiff / totNegPeak)
            maxVal = meanVal + StdDevPos * cutOffPeaksLevel
            minVal = meanVal - StdDevNeg * cutOffPeaksLevel


            For kx = 1 To lastIx
                If dW(kx) <> 0 And (dW(kx) > maxVal Or dW(kx) < minVal) Then
                    dW(kx) = minMaxEnclose(dW(kx), minVal, maxVal)
                End If
            Next kx
            Return True

        End Function

        ''' <summary>
        ''' Overlap between arr and the reference chain's series in this slot, using 1-based
        ''' offsets.
        ''' </summary>
        Public Overrides Function getOverlap(ByRef arr() As Single, ByVal offsetInSample As Integer, _
          ByRef myRef As ringchain, ByVal offsetInRef As Integer, ByVal blockLng As Integer) As Integer
            Return CorrMath.getOverlap(arr, myRef.selectors(selectorIndex).dW, offsetInSample + 1, offsetInRef + 1, blockLng)
        End Function

        ''' <summary>
        ''' Calculates the PearsonCorrCoff of dW on both selectorlevels
        ''' </summary>
        ''' <param name="arr"></param>
        ''' <param name="offsetInSample"></param>
        ''' <param name="myRef"></param>
        ''' <param name="offsetInRef"></param>
        ''' <param name="blockLng">length of block</param>
        ''' <param name="becameBlockLng">Output:Length of block afterwards</param>
        ''' <returns>value of corrcoeff</returns>
        ''' <remarks></remarks>
        Public Overrides Function qualityOfPos(ByRef arr() As Single, ByVal offsetInSample As Integer, _
                ByRef myRef As ringchain, ByVal offsetInRef As Integer, ByVal blockLng As Integer, ByRef becameBlockLng As Integer, _
                    ByRef becameOverlap As Integer, ByRef qObj As qualityOfPosT) As Single

            ' Scores by Pearson correlation of arr with the reference's series in this slot at
            ' 1-based offsets. With a record, the TTest is derived from the correlation and the
            ' achieved overlap. qualityFound becomes that TTest when this is the sort-by slot set
            ' to sort by TTest, and the returned value is then qualityFound instead of the raw
            ' correlation.
            Dim corr As Single
            becameBlockLng = 0
            becameOverlap = 0
            If Not createBothArrays(myRef) Then Return 0

            corr = PearsonCorrCoff(arr, myRef.selectors(selectorIndex).dW, _
                offsetInSample + 1, offsetInRef + 1, blockLng, becameBlockLng, becameOverlap)

            If Not qObj Is Nothing Then
                With qObj
                    .corrWhenCalculated = corr
                    .TTestWhenCalculated = calcTTest(corr, becameOverlap)
                    If selectorIndex = p_sortBy And selectorsGlobal(selectorIndex).doSortByTTest Then
                        .qualityFound = .TTestWhenCalculated
                    Else
                        .qualityFound = corr
                    End If
                    Return updateQualityOfPosObject(myRef, offsetInSample, offsetInRef, blockLng, becameBlockLng, becameOverlap, qObj)
                End With

            End If
            Return corr

        End Function
    End Class

    ''' <summary>
    ''' Sliding-frame selector whose parameters come from the user-defined toolboxData instead of
    ''' fixed presets; it rebuilds whenever toolboxData.definedAtTime changes.
    ''' </summary>
    Friend Class selector_TOOLBOXDATA
        Inherits selector_SlidingFrameAlgorithm

        Public Sub New(ByVal ix As Integer)

            MyBase.New(ix)
            importToolboxData(toolboxData)

            Dim mySelector As selector_TOOLBOXDATA
            ' When selectorsGlobal already holds a selector in this slot, that instance is
            ' refreshed from the toolbox as well.
            mySelector = CType(selectorsGlobal(selectorIndex), selector_TOOLBOXDATA)
            If Not mySelector Is Nothing Then

                mySelector.importToolboxData(toolboxData)
            End If
            name = "Toolbox1"

            toolTipTxt = "Normalized values are calculated from (detrended (as specified)) ring widths or" + vbNewLine + _
            "for collection-sums as mean values of already calculated normalized values."

        End Sub

        Public Overrides Function nameLong() As String
            Return "Toolbox: " & toolboxData.algorithmName

        End Function

        ''' <summary>
        ''' definedAtTime works as a version stamp: a stamp on toolboxData that differs from the one
        ''' last seen forces a rebuild and is remembered.
        ''' </summary>
        Friend Overrides Function createArray(ByVal doUpdate As Boolean) As Boolean
            Dim t As Boolean
            t = definedAtTime <> toolboxData.definedAtTime

            If t Then
                definedAtTime = toolboxData.definedAtTime
            End If
            doUpdate = doUpdate Or t

            Return MyBase.createArray(doUpdate)

        End Function

        ''' <summary>
        ''' Copies every frame parameter from the toolbox. The column label falls back to the
        ''' algorithm name when no short name is set, and the extension is cleared so
        ''' normFileExtension derives it from the parameters.
        ''' </summary>
        Public Overrides Sub importToolboxData(ByRef toolbox As toolboxDataT)
            Dim t As toolboxDataT
            t = toolbox
            dividendFrameLng = t.dividendFrameLng
            divisorFrameLng = t.divisorFrameLng
            cutOffPeaksLevel = t.cutoffPeaksLevel
            divFrameOffset = t.divFrameOffset
            WithMe = t.withMe
            applyELog = t.applyELog
            besanconExceptions = t.besanconExceptions
            AlgorithmName = "Toolbox:" + t.algorithmName
            displayScale = t.displayScale
            columnName = t.shortName
            If t.shortName = "" Then columnName = t.algorithmName
            _normFileExtension = ""
            definedAtTime = t.definedAtTime
            t = Nothing
        End Sub

    End Class
    ''' <summary>
    ''' Keeps the base frame defaults: a divisor frame of 2 years starting at the year itself,
    ''' dividend 1 and no log, which makes each value the year's share of the two-year sum times 2.
    ''' It takes part in the mean sliding frame.
    ''' </summary>
    Friend Class selector_PROP2YRS
        Inherits selector_SlidingFrameAlgorithm

        Public Sub New(ByVal ix As Integer)
            MyBase.New(ix)
            name = "Prop2Yrs"
            nameLong_ = "P2Yrs: Proportion of last two years growth"
            _normFileExtension = ".d12"
            columnName = "P2Yrs"
            toolTipTxt = "P2Yrs: Normalized values are calculated from (detrended (as specified)) ring widths or" + vbNewLine + _
            "for collection-sums as mean values of already calculated normalized values."
            mayShowNormalizedCurve = True
            partsInSortByMeanSF = True
            _qualitySyncYears = 1
        End Sub

        ''' <summary>
        ''' One tail year for chains of at least 5 rings, otherwise the default 0.
        ''' </summary>
        Public Overrides Function lengthOfNormalizationTail() As Integer
            If myRingchain.rings >= 5 Then Return 1
        End Function

    End Class
    ''' <summary>
    ''' Same frame as P2Yrs, but the peak-cut level is taken from p_stdDevCutoffPeaks at every
    ''' rebuild.
    ''' </summary>
    Friend Class selector_PROP2YRSLIMITED
        Inherits selector_SlidingFrameAlgorithm

        Public Sub New(ByVal ix As Integer)
            MyBase.New(ix)
            name = "P2YrsL"
            nameLong_ = "P2YrsL: Proportion of last two years growth LIMITED"
            _normFileExtension = ".d12"
            columnName = "P2YrsL"
            toolTipTxt = "The 'Limited' option: Normalized values are calculated from (detrended (as specified)) ring widths or" + vbNewLine + _
                        "for collection-sums as mean values of already calculated normalized values." + vbNewLine + _
            "Positive and negative peaks are (by default) cut by " + CRound(2.6, 1) + " times StdDev to avoid false matches."

            ' Also pushes its tooltip text to the algorithm and toolbox forms.
            frmAlgoritm.setToolTips(toolTipTxt)
            frmToolbox.setToolTips(toolTipTxt + vbNewLine + "A zero value means no peak cutting!")
            mayShowNormalizedCurve = True
            _qualitySyncYears = 1
        End Sub

        Public Overrides Function lengthOfNormalizationTail() As Integer
            If myRingchain.rings >= 5 Then Return 1
        End Function


        Friend Overrides Function createArray(ByVal doUpdate As Boolean) As Boolean


            ' requestUpdate is consumed here, so a pending update reaches the base build through
            ' doUpdate.
            doUpdate = doUpdate Or requestUpdate

            If Not doUpdate And Not dW Is Nothing Then Return True

            ' The level is copied to the global twin as well, so both agree; this only happens
            ' when a rebuild is due.
            cutOffPeaksLevel = p_stdDevCutoffPeaks
            CType(selectorsGlobal(selectorIndex), selector_SlidingFrameAlgorithm).cutOffPeaksLevel = p_stdDevCutoffPeaks

            Return MyBase.createArray(doUpdate)
        End Function

    End Class

    ''' <summary>
    ''' Combined score: the TTest of this selector's own sliding-frame correlation plus 0.2 times
    ''' the skeleton Chi2 from slot 7, or 0 when that correlation is 0.01 or less. Example: Chi2 10
    ''' and TTest 3 give 5.0.
    ''' </summary>
    Friend Class selectorChi2TTest
        Inherits selector_SlidingFrameAlgorithm

        Public Sub New(ByVal ix As Integer)
            MyBase.New(ix)

            name = "TTCh2"
            nameLong_ = "TTCh2 = P2YrsTTest + 0.2 * Skeleton Chi2"
            _normFileExtension = ".d_Tchi2"
            columnName = name
            maySortByTTest = False
            obeysDetrend = False

            _displayField(0) = True
            _displayField(1) = False

            _displayFieldTxt(0) = ""
            _displayFieldTxt(1) = ""

            _qualitySyncYears = 1

            toolTipTxt = "TTCh2 = TTest of P2Yrs + 0.2 * Skeleton Chi2" + vbNewLine + _
            "Only calculated when corrCoeff > 0.1"

        End Sub

        Public Overrides Function lengthOfNormalizationTail() As Integer
            If myRingchain.rings >= 5 Then Return 1
        End Function
        Public Overrides Function qualityOfPos(ByRef arr() As Single, ByVal offsetInSample As Integer, _
                ByRef myRef As ringchain, ByVal offsetInRef As Integer, ByVal blockLng As Integer, ByRef becameBlockLng As Integer, _
                    ByRef becameOverlap As Integer, ByRef qObj As qualityOfPosT) As Single

            Dim corrSkeletonChi2 As Single
            Dim corrP2Yrs As Single
            Dim TTest As Single
            Dim result As Single

            ' qObj is filled by both calls in turn; the final values are written afterwards, with
            ' the TTest stored as 0.
            corrSkeletonChi2 = myRingchain.selectors(7).qualityOfPos(offsetInSample, myRef, offsetInRef, _
                blockLng, becameBlockLng, becameOverlap, False, qObj)
            corrP2Yrs = MyBase.qualityOfPos(arr, offsetInSample, myRef, offsetInRef, _
                blockLng, becameBlockLng, becameOverlap, qObj)
            ' The overlap used here is the one left by the correlation call, which overwrote the
            ' Chi2 call's value.
            TTest = calcTTest(corrP2Yrs, becameOverlap)
            result = 0
            If corrP2Yrs > 0.01 Then result = CSng(0.2 * corrSkeletonChi2 + TTest)

            If Not qObj Is Nothing Then
                With qObj
                    .qualityFound = result
                    .corrWhenCalculated = result
                    .TTestWhenCalculated = 0
                End With
            End If
            Return result
        End Function
    End Class
    ''' <summary>
    ''' Scores a position as the mean of four correlations: P2Yrs (slot 1), Baillie-Pilcher (3),
    ''' Cross84 (4) and BesIE (5). All four are taken over the overlap they have in common. Its own
    ''' series is built as for P2Yrs.
    ''' </summary>
    Friend Class selectorMeanSlidingFrameCorr
        Inherits selector_PROP2YRS

        Public Sub New(ByVal ix As Integer)
            MyBase.New(ix)
            name = "MeanSF"
            nameLong_ = "Mean of sliding frame algorithms"
            columnName = name

            toolTipTxt = "Normalized values as P2Yrs, but correlation values from mean values of " + vbNewLine + _
                        "P2Yrs, Baillie/Pilcher, Cross84 and BesIE correlation coefficients"

            partsInSortByMeanSF = False

            _qualitySyncYears = 3

        End Sub

        ''' <summary>
        ''' Reports the BesIE selector's length (slot 5) when its own series exists, else 0.
        ''' </summary>
        Public Overrides Function dWn() As Integer
            Dim dWlng As Integer = MyBase.dWn
            If dWlng > 0 Then Return myRingchain.selectors(5).dWn
        End Function
        ''' <summary>
        ''' Three tail years for chains of at least 10 rings, the same rule BesIE uses; otherwise 0.
        ''' </summary>
        Public Overrides Function lengthOfNormalizationTail() As Integer
            If myRingchain.rings >= 10 Then Return 3
        End Function

        Public Overrides Function algorithmDescript() As String
            Return nameLong()
        End Function

        ''' <summary>
        ''' Returns 0; this selector's overlap is derived from its four parts in qualityOfPos.
        ''' </summary>
        Public Overrides Function getOverlap(ByRef arr() As Single, ByVal offsetInSample As Integer, _
            ByRef myRef As ringchain, ByVal offsetInRef As Integer, ByVal blockLng As Integer) As Integer
            Return 0
        End Function

        Public Overrides Function qualityOfPos(ByRef arr() As Single, ByVal offsetInSample As Integer, _
           ByRef myRef As ringchain, ByVal offsetInRef As Integer, ByVal blockLng As Integer, ByRef becameBlockLng As Integer, _
               ByRef becameOverlap As Integer, ByRef qObj As qualityOfPosT) As Single

            ' Each part's series must exist on both chains; any failure scores the position 0.
            If Not myRingchain.selectors(1).createBothArrays(myRef) Then Return 0
            Dim maxOfBlockLng As Integer
            Dim mySelector As selectorBase

            Dim corrP2Yrs As Single

            Dim overlapP2Yrs As Integer
            Dim corrBP As Single, overlapBP As Integer
            Dim corrC84 As Single, overlapC84 As Integer
            Dim corrBesIE As Single, overlapBesIE As Integer

            Dim corrMean As Single
            Dim cnt As Integer
            Dim ttest As Single

            mySelector = myRingchain.selectors(1)
            ' Each part's overlap is measured with this selector's own series as the sample array,
            ' against that part's reference series.
            overlapP2Yrs = mySelector.getOverlap(arrayToMatch, offsetInSample, myRef, offsetInRef, blockLng)

            If Not myRingchain.selectors(3).createBothArrays(myRef) Then Return 0
            mySelector = myRingchain.selectors(3)

            overlapBP = mySelector.getOverlap(arrayToMatch, offsetInSample, myRef, offsetInRef, blockLng)

            If Not myRingchain.selectors(4).createBothArrays(myRef) Then Return 0
            mySelector = myRingchain.selectors(4)
            overlapC84 = mySelector.getOverlap(arrayToMatch, offsetInSample, myRef, offsetInRef, blockLng)

            If Not myRingchain.selectors(5).createBothArrays(myRef) Then Return 0
            mySelector = myRingchain.selectors(5)

            overlapBesIE = mySelector.getOverlap(arrayToMatch, offsetInSample, myRef, offsetInRef, blockLng)

            ' The common block is the smallest of the four overlaps, lengthened by -offsetInRef
            ' for negative offsets as in qualityOfPosExtendedT.update. Example: overlaps 58, 57,
            ' 60 and 56 at offset -4 give 60.
            maxOfBlockLng = overlapP2Yrs
            maxOfBlockLng = Math.Min(maxOfBlockLng, overlapBP)
            maxOfBlockLng = Math.Min(maxOfBlockLng, overlapC84)
            maxOfBlockLng = Math.Min(maxOfBlockLng, overlapBesIE)
            If offsetInRef < 0 Then
                maxOfBlockLng = maxOfBlockLng - offsetInRef
            End If
            corrP2Yrs = myRingchain.selectors(1).qualityOfPos(offsetInSample, myRef, offsetInRef, _
                maxOfBlockLng, becameBlockLng, becameOverlap, False, qObj)

            ' With a record, the raw correlation is read from it, because the return value is a
            ' TTest when that part is the sort-by selector set to sort by TTest.
            If Not qObj Is Nothing Then corrP2Yrs = qObj.corrWhenCalculated

            corrBP = myRingchain.selectors(3).qualityOfPos(offsetInSample, myRef, offsetInRef, _
                    maxOfBlockLng, becameBlockLng, becameOverlap, False, qObj)
            If Not qObj Is Nothing Then corrBP = qObj.corrWhenCalculated

            corrC84 = myRingchain.selectors(4).qualityOfPos(offsetInSample, myRef, offsetInRef, _
                    maxOfBlockLng, becameBlockLng, becameOverlap, False, qObj)
            If Not qObj Is Nothing Then corrC84 = qObj.corrWhenCalculated

            corrBesIE = myRingchain.selectors(5).qualityOfPos(offsetInSample, myRef, offsetInRef, _
                    maxOfBlockLng, becameBlockLng, becameOverlap, False, qObj)

            If Not qObj Is Nothing Then corrBesIE = qObj.corrWhenCalculated

            corrMean = 0
            cnt = 0

            ' Zero correlations are left out of the mean. Example: 0.5, 0.4, 0 and 0.6 give 1.5 /
            ' 3 = 0.5; four zeros give 0.
            If corrP2Yrs <> 0 Then
                corrMean += corrP2Yrs
                cnt += 1
            End If


            If corrBP <> 0 Then
                corrMean = corrMean + corrBP
                cnt = cnt + 1
            End If

            If corrC84 <> 0 Then
                corrMean = corrMean + corrC84
                cnt = cnt + 1
            End If

            If corrBesIE <> 0 Then
                corrMean = corrMean + corrBesIE
                cnt = cnt + 1
            End If

            If cnt <> 0 Then corrMean /= cnt

            ' becameOverlap is the value left by the last part scored, BesIE.
            ttest = calcTTest(corrMean, becameOverlap)

            If Not qObj Is Nothing Then
                With qObj
                    .corrWhenCalculated = corrMean
                    .TTestWhenCalculated = calcTTest(corrMean, becameOverlap)
                    If selectorIndex = p_sortBy And selectorsGlobal(selectorIndex).doSortByTTest Then
                        .qualityFound = .TTestWhenCalculated
                    Else
                        .qualityFound = corrMean
                    End If
                    Return updateQualityOfPosObject(myRef, offsetInSample, offsetInRef, blockLng, becameBlockLng, becameOverlap, qObj)
                End With

            End If
            Return corrMean


        End Function
    End Class

    ''' <summary>
    ''' Scores with the gleichLaufigkeit routine directly on both chains' raw ring widths, so no
    ''' series of its own is built and detrending plays no part.
    ''' </summary>
    Friend Class selectorGLK
        Inherits selectorBase

        Public Sub New(ByVal ix As Integer)
            MyBase.New(ix)

            name = "GLK"
            nameLong_ = "Gleichläufigkeit (not detrended RW)"
            _normFileExtension = ".d_glk"
            columnName = name
            maySortByTTest = False

            _displayField(0) = True
            _displayField(1) = False

            _displayFieldTxt(0) = "GLK"
            _displayFieldTxt(1) = ""
            toolTipTxt = "The Gleichläufigkeit index is calculated from original ring width values (never detrended!)."

            _qualitySyncYears = 1

            displayTxt1 = "GLK"
            displayTxt2 = ""


        End Sub

        Public Overrides Function arrayToMatch() As Single()
            Return myRingchain.Rwidth
        End Function
        Public Overrides Function maxCorrLng() As Integer
            Return myRingchain.rings
        End Function
        Public Overrides Function isDW(ByVal ix As Integer) As Single
            ' Raw width at ix, 0 outside 1 to rings.
            If ix > 0 And ix <= myRingchain.rings Then isDW = myRingchain.Rwidth(ix)

        End Function
        Public Overrides Function qualityOfPos(ByRef arr() As Single, ByVal offsetInSample As Integer, _
                ByRef myRef As ringchain, ByVal offsetInRef As Integer, ByVal blockLng As Integer, ByRef becameBlocklng As Integer, _
                    ByRef becameOverlap As Integer, ByRef qObj As qualityOfPosT) As Single
            Dim t As Single

            ' A sample chain without rings scores 0; for this measure the TTest is stored as 0.
            If myRingchain.rings = 0 Then Return 0

            t = gleichLaufigkeit(arr, myRef.Rwidth, _
                offsetInSample + 1, offsetInRef + 1, blockLng, becameBlocklng, becameOverlap)
            If Not qObj Is Nothing Then

                With qObj
                    .qualityFound = t
                    .corrWhenCalculated = t
                    .TTestWhenCalculated = 0
                    Return updateQualityOfPosObject(myRef, offsetInSample, offsetInRef, blockLng, becameBlocklng, becameOverlap, qObj)

                End With
            End If

            Return t

        End Function

    End Class

    ''' <summary>
    ''' Pearson correlation of the two chains' skeleton series (mySkeleton.skeletonData), with an
    ''' overlap margin of 4 and a side-match threshold of 0.4.
    ''' </summary>
    Friend Class selectorSkeletonCorr
        Inherits selectorBase

        Public Sub New(ByVal ix As Integer)

            MyBase.New(ix)
            name = "SKCorr"
            nameLong_ = "Skeleton Corr coeff"
            columnName = "Skel"
            _normFileExtension = ".d_skel_cc"
            _overlapMargin = 4
            qualityLevel = 0.4
        End Sub

        Friend Overrides Function createArray(ByVal doUpdate As Boolean) As Boolean

            Dim errMax As Single = 0

            ' A forced or requested update discards the chain's skeleton so that skeletonLength
            ' recomputes it. The same skeleton object is read by the Chi2 selector of that chain.
            doUpdate = doUpdate Or requestUpdate
            If doUpdate Then myRingchain.mySkeleton.skeletonData = Nothing

            If myRingchain.mySkeleton.skeletonData Is Nothing Then _
            myRingchain.mySkeleton.skeletonLength(1, errMax)
            Return Not (myRingchain.mySkeleton.skeletonData Is Nothing)
        End Function

        ''' <summary>
        ''' Skeleton length excluding index 0, or 0 while no skeleton exists.
        ''' </summary>
        Public Overrides Function maxCorrLng() As Integer
            If Not myRingchain.mySkeleton.skeletonData Is Nothing Then _
            Return myRingchain.mySkeleton.skeletonData.Length - 1
        End Function

        Public Overrides Function isDW(ByVal ix As Integer) As Single
            If ix > 0 And ix <= myRingchain.mySkeleton.skeletonData.Length - 1 Then Return myRingchain.mySkeleton.skeletonData(ix)
        End Function
        Public Overrides Function arrayToMatch() As Single()
            If createArray(False) Then Return myRingchain.mySkeleton.skeletonData
            Return Nothing
        End Function

        ''' <summary>
        ''' calculates corrCoeff according to PearsonCorrCoff by use of dSkeleton (skeletonValues)
        ''' </summary>
        ''' <param name="arr"></param>
        ''' <param name="offsetInSample"></param>
        ''' <param name="myRef"></param>
        ''' <param name="offsetInRef"></param>
        ''' <param name="blockLng">length of block</param>
        ''' <param name="becameBlocklng">length of block afterwards</param>
        ''' <returns>value of corrcoeff</returns>
        ''' <remarks></remarks>
        Public Overrides Function qualityOfPos(ByRef arr() As Single, ByVal offsetInSample As Integer, _
                ByRef myRef As ringchain, ByVal offsetInRef As Integer, ByVal blockLng As Integer, _
                    ByRef becameBlockLng As Integer, ByRef becameOverlap As Integer, ByRef qObj As qualityOfPosT) As Single

            Dim corr As Single
            becameBlockLng = 0
            becameOverlap = 0
            ' Only the sample side's skeleton is ensured here; the reference skeleton is used as
            ' it stands.
            If Not createArray(False) Then Return 0

            corr = PearsonCorrCoff(arr, myRef.mySkeleton.skeletonData, offsetInSample + 1, _
                        offsetInRef + 1, blockLng, becameBlockLng, becameOverlap)
            If Not qObj Is Nothing Then

                With qObj
                    .corrWhenCalculated = corr
                    .qualityFound = corr
                    .TTestWhenCalculated = 0
                    Return updateQualityOfPosObject(myRef, offsetInSample, offsetInRef, blockLng, becameBlockLng, becameOverlap, qObj)
                End With
            End If
            Return corr

        End Function

    End Class

    ''' <summary>
    ''' Scores with the chain skeleton's calcSkeletonChi2 against the reference. Its first field is
    ''' captioned Chi2 with one decimal. The skeleton is computed only when absent and is never
    ''' cleared here.
    ''' </summary>
    Friend Class selectorSkeletonChi2
        Inherits selectorBase

        Public Sub New(ByVal ix As Integer)


            MyBase.New(ix)
            name = "SKChi2"
            nameLong_ = "Skeleton Chi2"
            _normFileExtension = ".d_skel_chi2"
            columnName = "Skel"
            _displayField(0) = True

            _displayFieldTxt(0) = "Chi2"
            _displayFieldDecimals(0) = 1
            _displayFieldLng(0) = 7

            _overlapMargin = 4

        End Sub

        Friend Overrides Function createArray(ByVal doUpdate As Boolean) As Boolean
            Dim errMax As Single = 0
            If myRingchain.mySkeleton.skeletonData Is Nothing _
            Then myRingchain.mySkeleton.skeletonLength(1, errMax)
            Return Not (myRingchain.mySkeleton.skeletonData Is Nothing)

        End Function
        Public Overrides Function arrayToMatch() As Single()
            If createArray(False) Then Return myRingchain.mySkeleton.skeletonData
            Return Nothing
        End Function
        Public Overrides Function maxCorrLng() As Integer
            If Not myRingchain.mySkeleton.skeletonData Is Nothing Then _
            Return myRingchain.mySkeleton.skeletonData.Length - 1
        End Function

        Public Overrides Function isDW(ByVal ix As Integer) As Single
            If ix > 0 And ix <= myRingchain.mySkeleton.skeletonData.Length - 1 Then Return myRingchain.mySkeleton.skeletonData(ix)
        End Function


        ''' <summary>
        ''' Works per year: the average qualityFound / blockLng must exceed 0.24, and the penalty is
        ''' 0.05 per block year for a one-year shift or 0.06 per block year for wider shifts.
        ''' Example: 30 over 100 years averages 0.3, and at distance 1 gives 30 - 5 = 25.
        ''' </summary>
        Public Overrides Function qualityOfSideMatch(ByRef quality As qualityOfPosT, ByVal distance As Integer, ByVal blockLng As Integer) As Single
            Dim t As Single
            Dim averageOffset As Single
            averageOffset = quality.qualityFound / blockLng
            If averageOffset <= 0.24 Then Return t
            Dim width As Integer = Math.Abs(distance)
            If width = 1 Then
                Return CSng(quality.qualityFound - 0.05 * blockLng)
            Else
                Return CSng(quality.qualityFound - 0.06 * blockLng)
            End If

        End Function
        Public Overrides Function qualityOfPos(ByRef arr() As Single, ByVal offsetInSample As Integer, _
                ByRef myRef As ringchain, ByVal offsetInRef As Integer, ByVal blockLng As Integer, ByRef becameBlocklng As Integer, _
                    ByRef becameOverlap As Integer, ByRef qObj As qualityOfPosT) As Single
            Dim t As Single
            ' calcSkeletonChi2 receives 1-based offsets, like the correlation routines.
            t = myRingchain.mySkeleton.calcSkeletonChi2(arr, myRef, offsetInSample + 1, offsetInRef + 1, _
                blockLng, becameBlocklng, becameOverlap)
            If Not qObj Is Nothing Then

                With qObj
                    .qualityFound = t
                    .corrWhenCalculated = t
                    .TTestWhenCalculated = 0
                    Return updateQualityOfPosObject(myRef, offsetInSample, offsetInRef, blockLng, becameBlocklng, becameOverlap, qObj)
                End With
            End If

            Return t

        End Function

    End Class

    ''' <summary>
    ''' Preset: a 5-year divisor frame centred on the year (offset -2, year included) and the
    ''' natural log of the year's value over the frame mean. Two tail years for chains of at least 8
    ''' rings. It takes part in the mean sliding frame.
    ''' </summary>
    Friend Class selectorBailliePilcherCorr
        Inherits selector_SlidingFrameAlgorithm
        Public Sub New(ByVal ix As Integer)
            MyBase.New(ix)

            name = "BPiCorr"
            nameLong_ = "Baillie Pilcher Corr coeff"
            _normFileExtension = ".d15"
            columnName = "BaPi"
            toolTipTxt = "Normalized values are calculated from (detrended (as specified)) ring widths or" + vbNewLine + _
                    "for collection-sums as mean values of already calculated normalized values."

            qualityLevel = 0.4

            divisorFrameLng = 5
            divFrameOffset = -2
            WithMe = True
            applyELog = pLogarithmType.NORMAL_LOG
            besanconExceptions = False
            displayScale = 1.2
            partsInSortByMeanSF = True

            mayShowNormalizedCurve = True

            _qualitySyncYears = 2
            enableTTest()
        End Sub

        Public Overrides Function lengthOfNormalizationTail() As Integer
            If myRingchain.rings >= 8 Then Return 2
        End Function
    End Class


    ''' <summary>
    ''' Preset: the divisor frame is only the following year, with the year itself excluded. The
    ''' value is therefore the natural log of this year's value over the next year's, for example
    ''' ln(2.0 / 1.0) ≈ 0.693.
    ''' </summary>
    Friend Class selectorHollsteinCorr
        Inherits selector_SlidingFrameAlgorithm
        Public Sub New(ByVal ix As Integer)

            MyBase.New(ix)
            name = "HollCorr"
            nameLong_ = "Hollstein Corr coeff"
            _normFileExtension = ".d01"
            columnName = "Hollst"
            toolTipTxt = "Normalized values are calculated from (detrended (as specified)) ring widths or" + vbNewLine + _
                        "for collection-sums as mean values of already calculated normalized values."

            qualityLevel = 0.4

            divisorFrameLng = 1
            divFrameOffset = 1
            WithMe = False

            applyELog = pLogarithmType.NORMAL_LOG
            besanconExceptions = False
            displayScale = 1.8
            _qualitySyncYears = 1

            mayShowNormalizedCurve = True

            enableTTest()

        End Sub

        Public Overrides Function lengthOfNormalizationTail() As Integer
            If myRingchain.rings >= 5 Then Return 1

        End Function

    End Class
    ''' <summary>
    ''' createArray is overridden with a symmetric weighted filter over log values, so the frame
    ''' parameters set in this constructor do not shape the series.
    ''' </summary>
    Friend Class selectorCross84FilterCorr
        Inherits selector_SlidingFrameAlgorithm

        Public Sub New(ByVal ix As Integer)
            MyBase.New(ix)
            name = "C84FCorr"
            nameLong_ = "Cross84Filter Corr coeff"
            _normFileExtension = ".dc84"
            columnName = "C84F"
            toolTipTxt = "Normalized values are calculated from (detrended (as specified)) ring widths or" + vbNewLine + _
                        "for collection-sums as mean values of already calculated normalized values."

            qualityLevel = 0.4

            divisorFrameLng = 0
            divFrameOffset = 0
            WithMe = True
            applyELog = pLogarithmType.NORMAL_LOG
            besanconExceptions = False
            displayScale = 1.2
            partsInSortByMeanSF = True
            _qualitySyncYears = 0
            mayShowNormalizedCurve = True
            enableTTest()

        End Sub

        Public Overrides Function algorithmDescript() As String
            Return "Cross84F (weighted symmetrical filter)"

        End Function

        Friend Overrides Function createArray(ByVal doUpdate As Boolean) As Boolean
            On Error GoTo L0

            doUpdate = doUpdate Or requestUpdate
            If Not doUpdate And Not dW Is Nothing Then Return True

            ' More than 5 rings are needed.
            If myRingchain Is Nothing OrElse myRingchain.rings <= 5 OrElse myRingchain.Rwidth Is Nothing Then Return False

            Dim k As Integer
            Dim WithBase As Integer

            Dim totRings As Integer
            Dim lng() As Double

            Dim YtPlus As Double, Yt As Double, YtMinus As Double

            Dim condens() As Double, wT As Double, kraft As Double
            Dim F1 As Integer, scaleFactor As Integer, baseValue As Integer

            totRings = myRingchain.rings

            ReDim lng(totRings)

            ' Logs of the input, with 0 kept for zero input. Logs within 0.00001 of zero are
            ' nudged to 0.00001, so only zero input reads as 0 in the filter below.
            For k = 1 To totRings

                kraft = myRingchain.isRwidthDetrendedForNorm(k)
                If kraft = 0 Then
                    lng(k) = 0
                Else
                    lng(k) = Math.Log(kraft)
                    If Math.Abs(lng(k)) < 0.00001 Then lng(k) = 0.00001
                End If
            Next k

            ' Filter weights for the year itself (index 0) and for distances 1 to 11 on each side.
            ReDim condens(11)

            condens(0) = 0.2
            condens(1) = 0.183152
            condens(2) = 0.138929
            condens(3) = 0.0830537
            condens(4) = 0.0329269
            condens(5) = -0.00000000318061
            condens(6) = -0.0136672
            condens(7) = -0.0135693
            condens(8) = -0.00780766
            condens(9) = -0.00251457
            condens(10) = 0.000000000329839
            condens(11) = 0.0003397

            WithBase = 11
            baseValue = 512
            scaleFactor = 74
            ReDim dW(totRings)
            For k = 1 To totRings
                Yt = lng(k)
                If Yt = 0 Then
                    dW(k) = 0
                Else
                    ' wT is the weighted sum around the year. Each distance adds both neighbours
                    ' times its weight, or twice the one available when the other is 0 or lies
                    ' outside the curve. As soon as both neighbours at some distance are 0, wT
                    ' becomes 0, the loop stops and the year gets 0.
                    wT = Yt * condens(0)
                    For F1 = 1 To 11
                        If wT = 0 Then Exit For

                        If k - F1 > 0 Then
                            YtMinus = lng(k - F1)
                        Else
                            YtMinus = 0
                        End If

                        If k + F1 <= totRings Then
                            YtPlus = lng(k + F1)
                        Else
                            YtPlus = 0
                        End If

                        If YtPlus = 0 And YtMinus = 0 Then
                            wT = 0
                        ElseIf YtPlus = 0 Then
                            wT = wT + 2 * YtMinus * condens(F1)
                        ElseIf YtMinus = 0 Then
                            wT = wT + 2 * YtPlus * condens(F1)
                        Else
                            wT = wT + (YtPlus + YtMinus) * condens(F1)
                        End If
                    Next F1

                    If wT = 0 Then
                        dW(k) = 0
                    Else
                        ' Residual of the year against the filter, scaled by 74, rounded and
                        ' offset by 512. Example: Yt 0.5 and wT 0.3 give 512 + CInt(14.8) = 527.
                        dW(k) = baseValue + CInt(scaleFactor * (Yt - wT))
                    End If
                End If
            Next k

            _dWn = totRings

            Return True
' A runtime error returns the default False.
L0:
            Exit Function
        End Function
    End Class

    ''' <summary>
    ''' Besancon index E: each year's value as a percentage deviation from the mean of the values
    ''' around it, after the highest and lowest of those are dropped. Raw widths decide which years
    ''' count; the values come from isRwidthDetrendedForNorm.
    ''' </summary>
    Friend Class selectorBesanconIE
        Inherits selectorBase

        Public Sub New(ByVal ix As Integer)
            MyBase.New(ix)
            name = "BesIE"
            nameLong_ = "Besancon index E (no log)"
            columnName = "BesIE"
            _normFileExtension = ".d_besie"
            toolTipTxt = "Normalized values are calculated from ring widths or" + vbNewLine + _
                        "for collection-sums from mean values of ring widths."
            _overlapMargin = 3
            _qualitySyncYears = 3
            qualityLevel = 0.4
            partsInSortByMeanSF = True
            mayShowNormalizedCurve = True
            obeysDetrend = True
            enableTTest()
        End Sub

        Public Overrides Function isDW(ByVal ix As Integer) As Single
            Dim zeroRingIx As Integer = If(createArray(False) AndAlso ix > 0, 1, 0)
            If zeroRingIx And (ix <= _dWn) Then
                isDW = dW(ix)
            End If
        End Function

        Public Overrides Function getMinMaxOfDW(ByRef isMin As Single, ByRef isMax As Single) As Boolean
            With myRingchain
                If dW Is Nothing Then
                    If Not createArray(False) Then Return False

                End If
                getMinMaxOfDW = getMinMaxOfArray(dW, 1, _dWn, True, isMin, isMax)

            End With
        End Function

        ''' <summary>
        ''' Needs more than 6 rings, which keeps the 7-year window inside the curve. For k below 4
        ''' the window is years 1 to 7, otherwise k - 3 to k + 3, and k stops at rings - 3. A
        ''' missing or too short chain returns the default False.
        ''' </summary>
        Friend Overrides Function createArray(ByVal doUpdate As Boolean) As Boolean

            doUpdate = doUpdate Or requestUpdate

            If Not doUpdate And Not dW Is Nothing Then Return True

            With myRingchain
                If myRingchain IsNot Nothing AndAlso (.rings > 6 And Not .Rwidth Is Nothing) Then

                    Dim tot As Integer

                    Dim k As Integer, k2 As Integer, kStart As Integer

                    Dim crCoeff As Single
                    Dim totRing As Integer

                    Dim totRings As Integer

                    Dim RingSum As Single, n As Integer
                    Dim tMax As Single, tMin As Single

                    totRings = myRingchain.rings
                    tot = totRings - 3
                    ReDim dW(tot)
                    _dWn = tot
                    For k = 1 To tot
                        ' A year with zero raw width yields 0.
                        If myRingchain.Rwidth(k) = 0 Then
                            crCoeff = 0
                        Else
                            kStart = Math.Max(1, k - 3)
                            totRing = kStart + 6
                            tMin = 999
                            tMax = 0

                            RingSum = 0
                            n = 0
                            For k2 = kStart To totRing
                                ' Window members other than year k with positive raw width are
                                ' summed; the minimum and maximum are then removed once each.
                                If k2 <> k And myRingchain.Rwidth(k2) > 0 Then
                                    RingSum += myRingchain.isRwidthDetrendedForNorm(k2)
                                    n = n + 1
                                    tMin = Math.Min(tMin, myRingchain.isRwidthDetrendedForNorm(k2))
                                    tMax = Math.Max(tMax, myRingchain.isRwidthDetrendedForNorm(k2))
                                End If
                            Next k2
                            If tMin < 999 Then
                                RingSum -= tMin
                                n -= 1
                            End If

                            If tMax > 0 Then
                                RingSum -= tMax
                                n -= 1
                            End If

                            ' Example: trimmed sum 4.0 over n 4 and a year value of 1.2 give 100 ×
                            ' (1.2 × 4 / 4.0 − 1) = 20. Fewer than two remaining values or a
                            ' non-positive sum give 0.
                            If n > 1 And RingSum > 0 Then
                                crCoeff = 100 * (myRingchain.isRwidthDetrendedForNorm(k) * n / RingSum - 1)

                                If Math.Abs(crCoeff) < 0.001 Then crCoeff = 0.001
                            Else
                                crCoeff = 0
                            End If
                        End If
                        dW(k) = crCoeff
                    Next k
                    Return True
                End If
            End With
        End Function

        Public Overrides Function arrayToMatch() As Single()
            If Not createArray(False) Then Return Nothing
            Return dW
        End Function
        ''' <summary>
        ''' 0 when the series cannot be built.
        ''' </summary>
        Public Overrides Function dWn() As Integer
            If createArray(False) Then
                Return _dWn
            End If
        End Function

        ''' <summary>
        ''' Three tail years for chains of at least 10 rings, otherwise 0.
        ''' </summary>
        Public Overrides Function lengthOfNormalizationTail() As Integer
            If myRingchain.rings >= 10 Then Return 3
        End Function


        Public Overrides Function qualityOfPos(ByRef arr() As Single, ByVal offsetInSample As Integer, _
                ByRef myRef As ringchain, ByVal offsetInRef As Integer, _
                ByVal blockLng As Integer, ByRef becameBlockLng As Integer, _
                ByRef becameOverlap As Integer, ByRef qObj As qualityOfPosT) As Single

            becameBlockLng = 0
            becameOverlap = 0
            ' Both chains' BesIE series must exist; otherwise the position scores 0.
            If Not createBothArrays(myRef) Then Return 0

            Dim mySelector As selectorBase
            mySelector = myRef.selectors(selectorIndex)
            Dim t2 As Single
            t2 = PearsonCorrCoff(arr, mySelector.dW, offsetInSample + 1, offsetInRef + 1, _
                blockLng, becameBlockLng, becameOverlap)

            ' With a record, qualityFound becomes the TTest when this is the sort-by slot set to
            ' sort by TTest, and that value is returned in place of the correlation.
            If Not qObj Is Nothing Then
                With qObj
                    .corrWhenCalculated = t2
                    .TTestWhenCalculated = calcTTest(t2, becameOverlap)
                    If selectorIndex = p_sortBy And selectorsGlobal(selectorIndex).doSortByTTest Then
                        .qualityFound = .TTestWhenCalculated
                    Else
                        .qualityFound = t2
                    End If
                    Return updateQualityOfPosObject(myRef, offsetInSample, offsetInRef, blockLng, becameBlockLng, becameOverlap, qObj)
                End With
            End If
            Return t2

        End Function

        ''' <summary>
        ''' Overlap between arr and the reference chain's BesIE series, using 1-based offsets.
        ''' </summary>
        Public Overrides Function getOverlap(ByRef arr() As Single, ByVal offsetInSample As Integer, _
            ByRef myRef As ringchain, ByVal offsetInRef As Integer, ByVal blockLng As Integer) As Integer

            Dim mySelector As selectorBase
            Dim overlap As Integer

            mySelector = myRef.selectors(selectorIndex)

            overlap = CorrMath.getOverlap(arr, mySelector.dW, offsetInSample + 1, offsetInRef + 1, blockLng)

            Return overlap
        End Function

    End Class

    ''' <summary>
    ''' Series built by the corridor class from the chain, with its length set to the ring count and
    ''' an overlap margin of 0.
    ''' </summary>
    Friend Class selectorBesanconCorridor
        Inherits selectorBase

        Public Sub New(ByVal ix As Integer)
            MyBase.New(ix)
            name = "BesCORRI"
            nameLong_ = "Besancon Corridor index"
            _normFileExtension = ".d_bescorri"
            columnName = "BeCOR"
            toolTipTxt = "Input data to the corridor method is never detrended!" + vbNewLine + _
                        "Normalized values are calculated from ring widths or" + vbNewLine + _
                        "for collection-sums from mean values of ring widths."
            _overlapMargin = 0
            mayShowNormalizedCurve = True

            enableTTest()


        End Sub

        Public Overrides Function isDW(ByVal ix As Integer) As Single
            Dim zeroRingIx As Integer = If(createArray(False) AndAlso ix > 0, 1, 0)
            If zeroRingIx And (ix <= _dWn) Then isDW = dW(ix)

        End Function

        Public Overrides Function getMinMaxOfDW(ByRef isMin As Single, ByRef isMax As Single) As Boolean
            If dW Is Nothing Then
                If Not createArray(False) Then Return False
            End If
            getMinMaxOfDW = getMinMaxOfArray(dW, 1, _dWn, True, isMin, isMax)
        End Function
        Friend Overrides Function createArray(ByVal doUpdate As Boolean) As Boolean
            Return createArray(doUpdate, False)
        End Function
        ''' <summary>
        ''' Rebuilds through corridor.createCorridorData when forced, requested or not yet built,
        ''' and passes useOldMethod on. _dWn is set only after a successful build.
        ''' </summary>
        Friend Overrides Function createArray(ByVal doUpdate As Boolean, ByVal useOldMethod As Boolean) As Boolean
            Dim x As corridor
            doUpdate = doUpdate Or requestUpdate
            If doUpdate Or dW Is Nothing Then

                x = New corridor
                If Not x.createCorridorData(myRingchain, dW, useOldMethod, False) Then Return False
                _dWn = myRingchain.rings
                Return True
            Else
                Return True
            End If
        End Function

        Public Overrides Function arrayToMatch() As Single()
            If Not createArray(False) Then Return Nothing
            Return dW
        End Function

        Public Overrides Function qualityOfPos(ByRef arr() As Single, ByVal offsetInSample As Integer, _
               ByRef myRef As ringchain, ByVal offsetInRef As Integer, ByVal blockLng As Integer, ByRef becameBlockLng As Integer, _
                   ByRef becameOverlap As Integer, ByRef qObj As qualityOfPosT) As Single

            Dim corr2 As Single
            becameBlockLng = 0
            becameOverlap = 0

            ' Exit Function returns the default 0 when either chain's series cannot be built.
            If Not createBothArrays(myRef) Then Exit Function

            corr2 = PearsonCorrCoff(arr, myRef.selectors(selectorIndex).dW, offsetInSample + 1, _
               offsetInRef + 1, blockLng, becameBlockLng, becameOverlap)

            ' With a record, qualityFound becomes the TTest when this is the sort-by slot set to
            ' sort by TTest, and that value is returned in place of the correlation.
            If Not qObj Is Nothing Then
                With qObj
                    .corrWhenCalculated = corr2
                    .TTestWhenCalculated = calcTTest(corr2, becameOverlap)
                    If selectorIndex = p_sortBy And selectorsGlobal(selectorIndex).doSortByTTest Then
                        .qualityFound = .TTestWhenCalculated
                    Else
                        .qualityFound = corr2
                    End If
                    Return updateQualityOfPosObject(myRef, offsetInSample, offsetInRef, blockLng, becameBlockLng, becameOverlap, qObj)
                End With
            End If

            Return corr2

        End Function
        Public Overrides Function blockCorrWarning() As String
            Return "For Corridor data it may be necessary to explicitly lower the general setting for Least Overlap" + vbNewLine + _
                "as Corridor data usually contains some zero values caused by the exclusion of some too high values!"
        End Function

    End Class

End Module
