' Holds the measured point chain of an image in the shared array p, and provides the routines that
' add, delete, sort, date, measure and write those points. saveData appends points into numbered
' groups of consecutive indexes, and the first member of each group carries the label. Deletion
' only flags points; clearAll and the two sorting routines rebuild the array by re-saving copies.
' Most readers walk the data through one shared read cursor: giveMePoints rewinds it, selectPoint
' places it, and nextPoint or nextGroup advance it, so a routine that rewinds the cursor also
' resets it for its caller. A special-mode snapshot lets temporary points be dropped by restoring
' the counters, and the dating, ring-number and width calculations all walk the sorted chain from
' the start point.
Partial Module DataBox
    Public requestReSortx As Boolean = False
    Public decHeader As clsTextBlock
    ''' <summary>
    ''' Current editing mode; eNOSPECIALMODE means normal editing. The mode test functions below
    ''' only compare against it. specialModeDataSetup sets it, and specialModeDataTerminate returns
    ''' it to eNOSPECIALMODE, even after an error.
    ''' </summary>
    Public SpecialModeIs As specialModeT
    Public imageDestroyed As Boolean = False
    ''' <summary>
    ''' Level stamped into the autoplaced field of points saved with wasAutoPlaced.
    ''' deleteCurrentAutoPlaceLevel removes the groups that carry this level and then lowers it,
    ''' never below 1.
    ''' </summary>
    Public currentAutoPlaceLevel As Integer
    ''' <summary>
    ''' Counter snapshot taken by specialModeDataSetup and written back by specialModeDataTerminate,
    ''' so later saves reuse the indexes that points placed during the mode occupied.
    ''' </summary>
    Private dataAtSpecialModeStart As dataAtSpecialModeStartT
    ''' <summary>
    ''' Point at which a distance to pith was defined. distanceToPithDefined treats the definition
    ''' as valid only while this point still has the coordinates of the current oldest point.
    ''' </summary>
    Private _distToPithPoint As mPoint
    Private _distToPithDefined As Boolean = False
    Private _pithPoint As mPoint
    Public DensitometerPoints As New aTriple()
    Private savedRectangleInfo As String = ""
    Private savedGenerateInfo As String
    Private savedChannelColor As String
    ''' <summary>
    ''' Set together with _changedData whenever changedData is set to True; the setter never clears
    ''' it.
    ''' </summary>
    Public changedDataRecently As Boolean
    ''' <summary>
    ''' Raw modified flag behind changedData; the property reports it only while at least one group
    ''' exists.
    ''' </summary>
    Private _changedData As Boolean
    Public fileComment As String
    ''' <summary>
    ''' Index of the point where the chain starts. saveData sets it to 1 when the very first point
    ''' is stored, and startPoint returns it only while that point is still a usable standard point.
    ''' </summary>
    Private starter As Integer
    Public unsavedReply As saveReplyT
    ''' <summary>
    ''' Count of points saved while any special mode is active; reset to 0 when a special mode
    ''' starts or ends.
    ''' </summary>
    Public specialPoints As Integer
    Public Enum saveReplyT
        SAVE
        DISCARD
        CANCEL
    End Enum
    Public Enum specialModeT
        eNOSPECIALMODE
        eDPICALIBRATIONMODE
        eAUTOPLACEMODE
        eTUNEAUTOPLACE
        eERASEMODEALL
        eERASEMODESEASON
        eSETHELPLINEMODE
        eSETDISTTOPITHMODE
        eSTARTDENSITOMETERMODE
        eDENSITOMETERMODE
    End Enum
    ''' <summary>
    ''' Copy of the allocation counters and open-group state, plus the button colour handed back
    ''' when the mode ends.
    ''' </summary>
    Private Structure dataAtSpecialModeStartT
        Dim groups As Integer
        Dim nextFreePoint As Integer
        Dim nextFreeGroup As Integer
        Dim nextFreeFamilyNumber As Integer
        Dim cg As Integer
        Dim cr As Integer
        Dim oldCmdBackColor As System.Drawing.Color
    End Structure

    ''' <summary>
    ''' False until initialize has run. saveData and clearAll call initialize first while it is
    ''' still False, so p is allocated before any slot is touched.
    ''' </summary>
    Private used As Boolean
    ''' <summary>
    ''' Point store, indexed from 1; saveData never fills index 0. Entries at and beyond
    ''' nextFreePoint are spare capacity.
    ''' </summary>
    Public p() As mPoint
    Public colorChannelOfLatewoodUsed As Boolean
    Public colorChannelFromDarkUsed As Boolean
    ''' <summary>
    ''' One measured point. Members of a group occupy consecutive indexes with r running 1, 2, 3...,
    ''' which lets code reach a group's first point as ix - r + 1.
    ''' </summary>
    Public Structure mPoint
        Dim g As Integer                 'Group number
        Dim r As Integer                 'Point number within group
        Dim x As Integer
        Dim y As Integer
        Dim deleted As Boolean
        Dim disabled As Boolean
        Friend pointType As CooRparameters.ePointTypeT
        ''' <summary>
        ''' Ring family shared by the points of one ring. It is -1 after clearPoint and for a group
        ''' started by a disabled-type point.
        ''' </summary>
        Dim familyNumber As Integer
        Dim forSpecialUse As Boolean
        ''' <summary>
        ''' 0 for hand-placed points; otherwise the currentAutoPlaceLevel at the time of saving.
        ''' </summary>
        Dim autoplaced As Integer
        ''' <summary>
        ''' Group label; saveData and both replacePoint overloads store it on the group's first
        ''' point only.
        ''' </summary>
        Dim lbl As String
        Dim colorData As CColor
        ''' <summary>
        ''' The point's own index while it is alive. deletePoint and clearPoint set it to 0, and
        ''' aPoint tests exactly this.
        ''' </summary>
        Dim ix As Integer
        ''' <summary>
        ''' Marks the single point whose year is yearOfDatedPoint; setDatingYearForPoint clears
        ''' every other flag before setting one.
        ''' </summary>
        Dim dateHolder As Boolean
        Dim year As Integer
        Dim showYear As Boolean
        ''' <summary>
        ''' Serial ring number from updateRingNumbers, or -1 after clearPoint. setSelectPoint
        ''' searches by it, and writeOrderedData uses it to look up CI values.
        ''' </summary>
        Dim ringNumber As Integer
        Dim isVisible As Boolean
    End Structure


    ''' <summary>
    ''' Number of live groups. saveData adds one when it opens a group, deletePoint subtracts one
    ''' per deleted group, and the end of a special mode restores the snapshot value.
    ''' </summary>
    Public _groups As Integer
    ''' <summary>
    ''' Group currently open for appending, or 0 when closed; saveData opens a new group whenever it
    ''' finds 0.
    ''' </summary>
    Private cg As Integer
    ''' <summary>
    ''' Points stored so far in the open group; this becomes the r of the next saved point.
    ''' </summary>
    Private cr As Integer
    ''' <summary>
    ''' One past the highest index filled since the last clearAll. Every scan runs from 1 to
    ''' nextFreePoint - 1, including deleted points.
    ''' </summary>
    Private nextFreePoint As Integer
    ''' <summary>
    ''' Next group number to hand out; numbers of deleted groups are not reused until clearAll.
    ''' </summary>
    Private nextFreeGroup As Integer
    Private nextFreeFamilyNumber As Integer
    ''' <summary>
    ''' Shared read cursor: the index where the next nxtp search starts. giveMePoints resets it to
    ''' 1, and nextPoint, nextGroup and selectPoint move it past the point they return.
    ''' </summary>
    Private nextDataIx As Integer
    ''' <summary>
    ''' Group of the point last returned through the cursor; nextGroup uses it to skip the rest of
    ''' that group.
    ''' </summary>
    Private lastGroupNo As Integer
    Private freePointAtSpecialModeStart As Integer
    Public colorChannelCreated As Boolean
    ''' <summary>
    ''' Two endpoints: a ring pair from getRingPairs, an enclosing pair for the between-tests, or
    ''' the help line.
    ''' </summary>
    Public Structure aPairT
        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
    End Structure

    Public Class aTriple
        Public p1 As System.Drawing.Point
        Public p2 As System.Drawing.Point
        Public p3 As System.Drawing.Point
        Public lbl As String
    End Class
    Public helpLinePoints As aPairT
    Public helpLineActive As Boolean

    ''' <summary>
    ''' Modified flag for the point data. Reading it gives False whenever no group exists. Setting
    ''' True turns off the X-ray calibration display and is ignored in the start-densitometer and
    ''' help-line modes, so placing points there does not mark the data as changed. Setting False
    ''' always clears it.
    ''' </summary>
    Public Property changedData() As Boolean
        Get
            Return _changedData And dataExist()
        End Get
        Set(ByVal value As Boolean)
            If value Then
                CooRparameters.p_XRayCalibrationDisplayMode = False
                If SpecialModeIs = specialModeT.eSTARTDENSITOMETERMODE Or SpecialModeIs = specialModeT.eSETHELPLINEMODE Then
                    Exit Property
                End If
                changedDataRecently = True
                _changedData = True
            Else
                _changedData = False
            End If
        End Set
    End Property

    Public Class lateWoodPointT
        Public mainPoint As System.Drawing.Point
        Public mainPointIndex As Integer
        Public newStartingPoint As System.Drawing.Point
        Public newStartingPointIndex As Integer
        Public myEarlyWoodPoint As System.Drawing.Point
        Public gapPoints As Collection = Nothing
    End Class


    Public isOldestPoint As mPoint
    ''' <summary>
    ''' True only if a distance to pith was defined and it still belongs to the current oldest
    ''' point. If one was defined but the oldest point has moved, for example after a re-sort ended
    ''' the chain at another point, defineDistanceToPith(False) is called before False is returned.
    ''' </summary>
    Public Function distanceToPithDefined() As Boolean
        Dim b As Boolean
        Dim newOldest As mPoint = oldestPoint()
        If Not _distToPithDefined OrElse _
                    _distToPithPoint.x <> newOldest.x OrElse _
                            _distToPithPoint.y <> newOldest.y Then
            b = False
        Else
            b = True
        End If
        If _distToPithDefined And Not b Then
            defineDistanceToPith(False)
        End If

        Return b
    End Function

    ''' <summary>
    ''' Allocates slots 0 to 100 and resets the allocation counters and the open group; saveData
    ''' grows the array later as needed.
    ''' </summary>
    Public Sub initialize()
        ReDim p(100)
        nextFreePoint = 1
        nextFreeGroup = 1
        nextFreeFamilyNumber = 0
        _groups = 0
        cg = 0
        used = True
        colorChannelCreated = False
    End Sub

    ''' <summary>
    ''' Based only on the group counter, so data whose groups were all deleted counts as empty.
    ''' </summary>
    Public Function dataExist() As Boolean
        'Returns false if we want to quit without any dialog!
        dataExist = (groups() > 0)
    End Function


    ''' <summary>
    ''' Reports a disabled point as eDISABLEPNT whatever its stored type is, so callers can treat
    ''' disabling as a point type.
    ''' </summary>
    Public Function isPointType(ByRef pT As mPoint) As CooRparameters.ePointTypeT
        If pT.disabled Then
            isPointType = CooRparameters.ePointTypeT.eDISABLEPNT
        Else
            isPointType = pT.pointType
        End If
    End Function

    ''' <summary>
    ''' Text form of the family number, with a trailing w for seasonwood points; family 12 on a
    ''' seasonwood point gives 12w.
    ''' </summary>
    Public Function familyMember(ByRef mp As mPoint) As String
        familyMember = CStr(mp.familyNumber) & IIf(seasonWood(mp), "w", "").ToString
    End Function

    Public Function seasonWood(ByRef isP As mPoint) As Boolean
        seasonWood = (isP.pointType = CooRparameters.ePointTypeT.eSEASONWOODPNT)
    End Function

    Public Function SpecialMode() As Boolean
        Return SpecialModeIs <> DataBox.specialModeT.eNOSPECIALMODE
    End Function
    Public Function dpiCalibrationMode() As Boolean
        Return SpecialModeIs = specialModeT.eDPICALIBRATIONMODE
    End Function
    Public Function autoPlaceMode() As Boolean
        Return SpecialModeIs = specialModeT.eAUTOPLACEMODE
    End Function
    ''' <summary>
    ''' True for either erase variant.
    ''' </summary>
    Public Function eraseMode() As Boolean
        Return SpecialModeIs = specialModeT.eERASEMODEALL _
                Or SpecialModeIs = specialModeT.eERASEMODESEASON
    End Function
    Public Function eraseModeAll() As Boolean
        Return SpecialModeIs = specialModeT.eERASEMODEALL
    End Function
    Public Function eraseModeSeason() As Boolean
        Return SpecialModeIs = specialModeT.eERASEMODESEASON
    End Function
    Public Function setHelpLineMode() As Boolean
        Return SpecialModeIs = specialModeT.eSETHELPLINEMODE
    End Function


    Public Function SetDistToPithMode() As Boolean
        Return SpecialModeIs = specialModeT.eSETDISTTOPITHMODE
    End Function

    Public Function STARTDENSITOMETERMODE() As Boolean
        Return SpecialModeIs = specialModeT.eSTARTDENSITOMETERMODE
    End Function

    Public Function DENSITOMETERMODE() As Boolean
        Return SpecialModeIs = specialModeT.eDENSITOMETERMODE
    End Function
    ''' <summary>
    ''' Empties the data without shrinking p: clearPoint resets every used slot, and all counters,
    ''' dating, the comment and the modified flag return to their start values. The sort routines
    ''' use this to rebuild the data by re-saving copied points.
    ''' </summary>
    Public Sub clearAll()
        If Not used Then initialize()
        Dim ix As Integer
        'Do not free array, but flag all as unused.
        For ix = 1 To nextFreePoint - 1
            clearPoint(ix)
        Next
        cg = 0
        cr = 0
        nextFreePoint = 1
        nextFreeGroup = 1
        nextFreeFamilyNumber = 0
        _groups = 0
        fileComment = ""
        ' Assigning False through the property does not touch the X-ray calibration flag, which is
        ' reset separately at the end.
        changedData = False
        _dated = False
        _yearDated = 0
        yearOfDatedPoint = 0
        resetOldActivity()
        colorChannelCreated = False
        CooRparameters.p_XRayCalibrationDisplayMode = False
    End Sub

    ''' <summary>
    ''' Drops the selection in the main form and hides the help line.
    ''' </summary>
    Private Sub resetOldActivity()
        frmMain.selectedData = 0
        helpLineActive = False
    End Sub

    ''' <summary>
    ''' Returns one slot to its empty values; isVisible is not touched.
    ''' </summary>
    Private Sub clearPoint(ByRef ix As Integer)
        With p(ix)
            .g = 0
            .r = 0
            .x = 0
            .y = 0
            .familyNumber = -1
            .pointType = CooRparameters.ePointTypeT.eSTDPNT
            .deleted = False
            .disabled = False
            .forSpecialUse = False
            .lbl = ""
            .ix = 0
            .autoplaced = 0
            .colorData = Nothing
            .dateHolder = False
            .year = 0
            .showYear = False
            .ringNumber = -1
            .year = 0
        End With
    End Sub


    ''' <summary>
    ''' True only for an index between 1 and nextFreePoint - 1 whose point has not been deleted,
    ''' that is, whose ix is still non-zero. Index 0, which nxtp returns for "no point", gives
    ''' False.
    ''' </summary>
    Public Function aPoint(ByRef n As Integer) As Boolean
        If n > 0 And n < nextFreePoint Then aPoint = (p(n).ix > 0)
    End Function

    Public Function disabledPoint(ByVal ix As Integer) As Boolean
        disabledPoint = p(ix).disabled
    End Function

    ''' <summary>
    ''' False for indexes outside the used range, for hidden points and for deleted points.
    ''' </summary>
    Public Function isVisible(ByVal n As Integer) As Boolean
        If n > 0 And n < nextFreePoint Then
            Return p(n).isVisible And Not p(n).deleted
        End If
    End Function

    ''' <summary>
    ''' Ends the open group; the next saveData starts a new group with a new group number.
    ''' </summary>
    Public Sub closeGroup()
        cg = 0
    End Sub
    Public Function unclosedGroup() As Boolean
        unclosedGroup = (cg > 0)
    End Function
    Public Function closedGroup() As Boolean
        closedGroup = (cg = 0)
    End Function
    ''' <summary>
    ''' True only when a group is open and memberIx belongs to it.
    ''' </summary>
    Public Function inUnClosedGroup(ByVal memberIx As Integer) As Boolean
        If cg > 0 And p(memberIx).g = cg Then inUnClosedGroup = True
    End Function

    ''' <summary>
    ''' Returns the stored start index only while that point is still a live, enabled standard
    ''' point. Otherwise it returns 0, which the writers and sorters treat as having no usable
    ''' start.
    ''' </summary>
    Public Function startPoint() As Integer
        If starter > 0 And Not p(starter).deleted _
                   And Not p(starter).disabled And p(starter).pointType = CooRparameters.ePointTypeT.eSTDPNT Then
            startPoint = starter
        End If
    End Function

    ''' <summary>
    ''' Out-of-range indexes are ignored. In dendro-compatible mode the chain is re-sorted at once
    ''' from the new start.
    ''' </summary>
    Public Sub setStartPoint(ByRef ix As Integer)
        If ix > 0 And ix < nextFreePoint Then
            starter = ix
            If CooRparameters.p_dendroCompatible Then
                frmMain.resortDendroPoints()
            End If
        End If
    End Sub




    ''' <summary>
    ''' Overload without a blue-channel value. It passes -1, which the main overload treats as
    ''' having no colour-channel data.
    ''' </summary>
    Public Function saveData(ByVal dx As Integer, ByVal dy As Integer, ByVal asnew As Boolean, _
                              ByVal lineLbl As String, ByVal wasAutoPlaced As Boolean, ByVal pointType As CooRparameters.ePointTypeT, _
                              ByRef familyNumber As Integer, ByRef pointOrder As Integer, ByVal isSpecial As Boolean) As Integer


        Return saveData(dx, dy, asnew, lineLbl, -1, wasAutoPlaced, pointType, familyNumber, pointOrder, isSpecial)
    End Function

    ''' <summary>
    ''' Appends one point to the open group, first opening a new group if none is open, and returns
    ''' the point's index. familyNumber is in/out: a value of 0 or more is used as given, while a
    ''' negative value gives the first point of a group a fresh family number. Later members should
    ''' be passed the family returned for the first one. pointOrder returns the point's position
    ''' within its group.
    ''' </summary>
    Public Function saveData(ByVal dx As Integer, ByVal dy As Integer, ByVal asnew As Boolean, _
                              ByVal lineLbl As String, ByVal blueChannel As Single, ByVal wasAutoPlaced As Boolean, ByVal pointType As CooRparameters.ePointTypeT, _
                              ByRef familyNumber As Integer, ByRef pointOrder As Integer, ByVal isSpecial As Boolean) As Integer


        If Not used Then initialize()
        Dim newFamily As Integer

        'If we run out of space then increase step by step.
        Dim uLimit As Integer = UBound(p)
        ' When the next free index passes the upper bound, the array grows by 100 slots while
        ' keeping the existing points.
        If nextFreePoint > uLimit Then
            ReDim Preserve p(uLimit + 100)
        End If

        ' No group is open: take the next group number and count a new group. cr restarts, so this
        ' point gets r = 1.
        If cg = 0 Then
            cg = nextFreeGroup
            nextFreeGroup = nextFreeGroup + 1
            _groups += 1 'Start of new data series
            cr = 0
        End If
        cr += 1
        If familyNumber >= 0 Then
            newFamily = familyNumber
        Else
            ' A negative familyNumber on a later member leaves newFamily at its default of 0.
            If cr = 1 Then
                If pointType = CooRparameters.ePointTypeT.eDISABLEPNT Then
                    ' A group started by a disabled-type point gets family -1 and does not use up
                    ' a family number.
                    newFamily = -1
                Else
                    Dim zeroYears1 As Integer = 0
                    ' Family numbers skip one value per zero year in the label, keeping them in
                    ' step with years. With nextFreeFamilyNumber at 5 and a label reporting two
                    ' zero years, this group gets family 7 and the next new group gets 8.
                    If CooRTreelib.zeroYears(lineLbl, zeroYears1) Then nextFreeFamilyNumber += zeroYears1
                    newFamily = nextFreeFamilyNumber
                    nextFreeFamilyNumber += 1
                End If
            End If
        End If

        With p(nextFreePoint)
            If wasAutoPlaced Then
                .autoplaced = currentAutoPlaceLevel
            Else
                .autoplaced = 0
            End If
            .x = dx
            .y = dy
            .g = cg
            .r = cr
            .ix = nextFreePoint
            .forSpecialUse = isSpecial
            .pointType = pointType
            If pointType = CooRparameters.ePointTypeT.eDISABLEPNT Then .disabled = True

            .familyNumber = newFamily
            ' Every point gets a CColor; a blue value of 0 or more also records that
            ' colour-channel data now exists.
            .colorData = New CColor(2, blueChannel)
            If blueChannel >= 0 Then
                colorChannelCreated = True
            End If

            .lbl = ""
            If SpecialMode() Then specialPoints += 1
            ' The label goes to the group's first point at nextFreePoint - cr + 1. For example,
            ' the third point of a group stored at index 12 puts the label on index 10.
            If lineLbl <> "" Then p(nextFreePoint - cr + 1).lbl = lineLbl
            saveData = nextFreePoint
            familyNumber = newFamily
            ' The first point ever stored becomes the default start point.
            If nextFreePoint = 1 Then starter = 1
            nextFreePoint += 1
        End With

        ' Only a new, non-special point marks the data as changed. Re-saving during sorts passes
        ' asnew False, so the flag keeps its previous state.
        changedData = changedData Or (asnew And Not isSpecial)
        pointOrder = cr
    End Function

    ''' <summary>
    ''' Returns 0 for an index outside the used range.
    ''' </summary>
    Public Function familyNumber(ByRef pointIx As Integer) As Integer
        If pointIx > 0 And pointIx < nextFreePoint Then
            familyNumber = p(pointIx).familyNumber
        End If
    End Function

    Public Function groups() As Integer
        Return _groups
    End Function
    ''' <summary>
    ''' Returns False when no live group exists. The cursor is rewound in either case, which also
    ''' resets any walk already in progress.
    ''' </summary>
    Public Function giveMePoints() As Boolean
        'Moves the read index to the first point, if any.

        giveMePoints = groups() > 0
        lastGroupNo = 0
        nextDataIx = 1
    End Function

    ''' <summary>
    ''' Succeeds only if ix itself is not deleted, so that nxtp returns ix unchanged. lastmemb then
    ''' tells whether ix is the last member of its group.
    ''' </summary>
    Public Function selectPoint(ByRef ix As Integer, ByRef lastmemb As Boolean) As Boolean
        ' moves the read pointer only if a valid point is found
        Dim iy As Integer
        If ix > 0 And ix < nextFreePoint Then
            iy = nxtp(ix, lastmemb)
            If ix = iy Then
                nextDataIx = ix + 1
                lastGroupNo = p(ix).g
                selectPoint = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Selects the standard point for a ring number by walking enabled standard points in index
    ''' order. A point with a higher ring number fewer than 30 rings ahead replaces the request, so
    ''' a missing ring snaps forward; a gap of 30 or more ends the search with no selection made.
    ''' For example, asking for ring 10 when the rings present are 9 and 12 selects the point of
    ''' ring 12.
    ''' </summary>
    Public Function setSelectPoint(ByVal ringNumber As Integer) As Boolean
        'Returns true if a new point selected and false if not.

        If ringNumber < 0 Or _
                   ringNumber > frmMain.sampleTree.years Then
            ' Ring numbers outside 0 to sampleTree.years clear the selection.
            frmMain.selectedData = 0
            Return False
        End If

        Dim i As Integer
        'Just traverse all points..
        For i = 1 To nextFreePoint - 1
            With p(i)
                If Not .disabled And .pointType = CooRparameters.ePointTypeT.eSTDPNT Then
                    If .ringNumber > ringNumber Then
                        If Math.Abs(.ringNumber - ringNumber) >= 30 Then
                            Exit For
                        Else
                            ringNumber = .ringNumber
                        End If
                    End If
                    If .ringNumber = ringNumber Then
                        Dim iy As Integer = i + 1
                        ' When the next point is a standard point of the same family, it is the
                        ' second point of a coordinate jump, and that point is selected instead.
                        If iy < nextFreePoint AndAlso p(iy).familyNumber = .familyNumber AndAlso _
                                p(iy).pointType = CooRparameters.ePointTypeT.eSTDPNT Then
                            frmMain.selectedData = iy
                            Return True
                        Else
                            frmMain.selectedData = i
                            Return True
                        End If
                    End If
                End If
            End With
        Next
    End Function

    ''' <summary>
    ''' Pulls standard points lying beyond the right or bottom edge to 5 pixels inside that edge.
    ''' Coordinates are only limited from above, and other point types are left unchanged.
    ''' </summary>
    Public Sub moveAllPointsToInsideOfImage()
        Dim ix As Integer
        For ix = 1 To nextFreePoint - 1
            With p(ix)
                If .pointType = CooRparameters.ePointTypeT.eSTDPNT Then
                    .x = Math.Min(.x, frmMain.thisBitmap.Width - 5)
                    .y = Math.Min(.y, frmMain.thisBitmap.Height - 5)
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Numbers rings in index order, one number per family. A family number above the last one seen
    ''' advances the ring number by 1 plus the zero years in the point's label, and further points
    ''' of that family copy the number. Disabled and non-standard points are skipped, and points
    ''' whose family is lower than the last one seen keep their old ringNumber. Example: families 0,
    ''' 1, 1, 2, where family 2's label reports three zero years, get ring numbers 0, 1, 1, 5.
    ''' </summary>
    Public Sub updateRingNumbers()
        Dim i As Integer
        'ringnumber is serial # of year
        Dim lastFamilyNumbUsed As Integer = -1
        Dim lastRingNumber As Integer = -1
        Dim zeroYears As Integer = 0
        'Just traverse all points..
        For i = 1 To nextFreePoint - 1
            With p(i)
                If Not .disabled And .pointType = CooRparameters.ePointTypeT.eSTDPNT Then
                    'allocate as ringnumber the family if new, else copy
                    If .familyNumber > lastFamilyNumbUsed Then
                        zeroYears = CooRTreelib.zeroYears(.lbl)
                        lastRingNumber += (1 + zeroYears)
                        zeroYears = 0
                        lastFamilyNumbUsed = .familyNumber
                        .ringNumber = lastRingNumber
                    Else
                        If .familyNumber = lastFamilyNumbUsed Then
                            .ringNumber = lastRingNumber
                        End If
                    End If
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Counts 1 for point ix, then follows the cursor from its current position through the rest of
    ''' ix's group. It stops at the last group member, at a different group or at the end of the
    ''' data. The cursor and last group are restored afterwards, so the caller's walk continues
    ''' unchanged.
    ''' </summary>
    Public Function pointsLeftWithinCurrentGroup(ByVal ix As Integer) As Integer
        ' Must return the number of points within the group, not yet delivered to the caller
        Dim inGroup As Boolean = False
        pointsLeftWithinCurrentGroup = 1
        Dim newIx As Integer
        Dim savedNextDataIx As Integer = nextDataIx
        Dim savedLastGroupNo As Integer = lastGroupNo
        ' Leave data pointer untouched
        Dim g As Integer = p(ix).g
        Do Until inGroup
            newIx = nxtp(nextDataIx, inGroup)
            If Not aPoint(newIx) Then Exit Do
            If g <> p(newIx).g Then Exit Do
            pointsLeftWithinCurrentGroup += 1
            nextDataIx = newIx + 1
            lastGroupNo = p(newIx).g
        Loop
        nextDataIx = savedNextDataIx
        lastGroupNo = savedLastGroupNo
    End Function

    ''' <summary>
    ''' At the end of the data it returns False and leaves mp and the cursor unchanged.
    ''' </summary>
    Public Function nextPoint(ByRef mp As Integer, ByRef lastGroupMember As Boolean) As Boolean
        'mp is next point in data series out

        ' nextDataIx is the read index pointer
        ' nextDataIx is the next point to be served
        ' lastGroupNo is the previous groupNo
        Dim tmp As Integer
        tmp = nxtp(nextDataIx, lastGroupMember)

        If Not aPoint(tmp) Then Exit Function

        nextDataIx = tmp + 1
        nextPoint = True
        mp = tmp
        lastGroupNo = p(tmp).g
    End Function
    ''' <summary>
    ''' Skips the remaining points of the group last returned, so after giveMePoints it yields the
    ''' first live point of each group in index order. lastGroupMember refers to the returned point,
    ''' so False means the group has more points.
    ''' </summary>
    Public Function nextGroup(ByRef mp As Integer, ByRef lastGroupMember As Boolean) As Boolean
        'mp is First point in next group at return
        Dim tmp As Integer
        Do
            tmp = nxtp(nextDataIx, lastGroupMember)
            If Not aPoint(tmp) Then Exit Do
            nextDataIx = tmp + 1
            If p(tmp).g <> lastGroupNo Then
                nextGroup = True
                mp = tmp
                lastGroupNo = p(tmp).g
                Exit Do
            End If
        Loop
    End Function

    ''' <summary>
    ''' Cursor-level search: finds the first non-deleted point at or after ix and also reports
    ''' whether that point ends its group.
    ''' </summary>
    Private Function nxtp(ByVal ix As Integer, ByRef lastgrpmem As Boolean) As Integer
        nxtp = nxtpInner(ix, lastgrpmem, True)
    End Function
    ''' <summary>
    ''' Scans forward from ix, reading 0 as 1, for the first non-deleted point, and returns 0 if
    ''' none exists before nextFreePoint. Only the outer call looks one live point further:
    ''' lastgrpmem is True when no later live point exists or when the later one belongs to another
    ''' group. The inner call passes fromOutside False, so the look-ahead goes only one level deep.
    ''' </summary>
    Private Function nxtpInner(ByVal ix As Integer, ByRef lastgrpmem As Boolean, ByRef fromOutside As Boolean) As Integer
        ' Yields 0 if no next point, else the data index.
        ' lastgrpmem True if last group member, both disabled and active

        Dim nextValidPoint As Integer
        Dim tmp2 As Integer
        Dim isLastGrpmemb As Boolean
        Dim tmp As Integer
        tmp = ix
        If tmp = 0 Then tmp = 1
        Do Until (tmp >= nextFreePoint)
            If Not p(tmp).deleted Then
                nextValidPoint = tmp
                If fromOutside Then
                    tmp2 = nxtpInner(tmp + 1, isLastGrpmemb, False)
                    lastgrpmem = True
                    If aPoint(tmp2) Then
                        lastgrpmem = Not (p(tmp).g = p(tmp2).g)
                    End If
                End If
                Exit Do
            End If
            tmp = tmp + 1
        Loop
        Return nextValidPoint
    End Function

    ''' <summary>
    ''' Each live member of ix's group is flagged deleted, gets ix 0, clears the dating if it held
    ''' the date, and drops the selection if it was selected; the slots stay in p. The walk uses the
    ''' shared cursor, so any walk in progress is reset. An out-of-range index such as -1 skips the
    ''' deletion and only runs the optional re-sort and repaint.
    ''' </summary>
    Public Sub deletePoint(ByVal ix As Integer, ByVal withScreenUpdate As Boolean)
        'Marks all points of the group as deleted
        Dim groupFound As Boolean
        Dim lastGroupCandidate As Boolean
        Dim iy As Integer
        If ix > 0 And ix < nextFreePoint Then
            Dim ourSelectedGroup As Integer = p(ix).g
            If p(ix).deleted Then Exit Sub
            If Not giveMePoints() Then Exit Sub
            Do While nextPoint(iy, lastGroupCandidate)
                If p(iy).g = ourSelectedGroup Then
                    groupFound = True
                    p(iy).deleted = True
                    If p(iy).dateHolder Then
                        set_NOT_Dated()
                    End If
                    If frmMain.selectedData = iy Then frmMain.selectedData = 0
                    p(iy).ix = 0
                    ' Stops at the group's last member; a group occupies consecutive indexes, so
                    ' no later point can belong to it.
                    If lastGroupCandidate Then Exit Do
                End If
            Loop

            ' The group counter drops only when at least one point was actually flagged.
            If groupFound Then
                _groups = _groups - 1
            End If
            changedData = True
            CooRparameters.CIDataInvalidate()
        End If
        If withScreenUpdate Then
            ' With data left, the order is rebuilt: dendro-compatible data is re-sorted as a
            ' chain, and curve data is sorted left to right.
            If groups() > 0 Then
                If CooRparameters.p_dendroCompatible Then
                    frmMain.resortDendroPoints()
                ElseIf CooRparameters.p_curveData Then
                    Dim cancelledWithMSG As Boolean = False
                    sortGroupsLeftToRight(cancelledWithMSG)
                End If
            End If
            frmMain.repaint()
        End If
    End Sub


    ''' <summary>
    ''' Removes every group that contains a live point placed at the current auto-place level. The
    ''' scan restarts from index 1 after each deletion and stops once a full pass finds no match.
    ''' The level then drops by one but stays at 1 or more: level 3 becomes 2, and level 1 stays 1.
    ''' The final deletePoint(-1, True) deletes nothing and only re-sorts and repaints.
    ''' </summary>
    Public Sub deleteCurrentAutoPlaceLevel()
        If currentAutoPlaceLevel = 0 Then Exit Sub
        Dim ix As Integer
        Dim aMatch As Boolean = True
        'Must avoid faked selection of another point when deleting here
        frmMain.selectedData = 0
        While aMatch
            aMatch = False
            For ix = 1 To nextFreePoint - 1
                With p(ix)
                    If Not .deleted And .autoplaced = currentAutoPlaceLevel Then
                        deletePoint(ix, False)
                        aMatch = True
                        Exit For
                    End If
                End With
            Next
        End While

        currentAutoPlaceLevel = Math.Max(1, currentAutoPlaceLevel - 1)
        changedData = True
        CooRparameters.CIDataInvalidate()
        deletePoint(-1, True)
    End Sub

    ''' <summary>
    ''' Sets or clears the disabled flag of a live point. asnew marks the data as changed and
    ''' invalidates CI data. With recalcYears, the years of dated data are recomputed, because the
    ''' dating passes count only enabled standard points.
    ''' </summary>
    Public Sub disablePoint(ByRef ix As Integer, ByRef DISABLE As Boolean, ByRef asnew As Boolean, ByVal recalcYears As Boolean)
        If ix > 0 And ix < nextFreePoint Then
            If p(ix).deleted Then Exit Sub

            p(ix).disabled = DISABLE
            If asnew Then
                changedData = True
                CooRparameters.CIDataInvalidate()
            End If
            If dated And recalcYears Then
                yearDatedReCalc()
            End If
            If CooRparameters.p_dendroCompatible Then
                frmMain.resortDendroPoints()
            End If
        End If
    End Sub

    Public Function isDisabled(ByRef ix As Integer) As Boolean
        If ix > 0 And ix < nextFreePoint Then
            isDisabled = p(ix).disabled
        End If
    End Function

    ''' <summary>
    ''' Moves a live point to new coordinates. A non-empty label is stored on the group's first
    ''' point, found as ix - r + 1; for example, ix 20 with r 2 puts the label on index 19.
    ''' </summary>
    Public Sub replacePoint(ByVal ix As Integer, ByVal x As Integer, ByVal y As Integer, ByVal newlbl As String)
        Dim offset As Integer
        If ix > 0 And ix < nextFreePoint Then
            If p(ix).deleted Then Exit Sub
            offset = p(ix).r
            p(ix).x = x
            p(ix).y = y
            If newlbl <> "" Then p(ix - offset + 1).lbl = newlbl

            changedData = True
            CooRparameters.CIDataInvalidate()
        End If
    End Sub
    ''' <summary>
    ''' Nudges a live point one pixel in the direction of an arrow key; other keys leave it in
    ''' place.
    ''' </summary>
    Public Sub movePoint(ByVal ix As Integer, ByVal keyCode As Integer)
        If ix > 0 And ix < nextFreePoint Then
            If p(ix).deleted Then Exit Sub
            Select Case keyCode
                Case Keys.Left
                    p(ix).x -= 1
                Case Keys.Up
                    p(ix).y -= 1
                Case Keys.Right
                    p(ix).x += 1
                Case Keys.Down
                    p(ix).y += 1
            End Select
        End If
        changedData = True
        CooRparameters.CIDataInvalidate()
    End Sub
    ''' <summary>
    ''' Replaces the label on the group's first point. zeroUpdate is True when either the old or the
    ''' new label reports zero years, telling the caller that family and ring numbering depend on
    ''' the change. It stays False for a deleted or out-of-range point.
    ''' </summary>
    Public Sub replacePoint(ByVal ix As Integer, ByVal newlbl As String, ByRef zeroUpdate As Boolean)
        Dim offset As Integer
        zeroUpdate = False
        If ix > 0 And ix < nextFreePoint Then
            If p(ix).deleted Then Exit Sub
            offset = p(ix).r
            zeroUpdate = CooRTreelib.zeroYears(p(ix - offset + 1).lbl) > 0 Or CooRTreelib.zeroYears(newlbl) > 0

            p(ix - offset + 1).lbl = newlbl
            changedData = True
            CooRparameters.CIDataInvalidate()
        End If
    End Sub

    ''' <summary>
    ''' Writes the chain as DENDRO-style text, one line per group, beginning at the start point, and
    ''' returns True once the file is written. It writes nothing when no start point exists, asks
    ''' before going on when auto-placed points exist, and stops after 80 written group lines.
    ''' yRings and sRings return the numbers of ordinary and seasonwood lines written. A run-time
    ''' error closes the file, shows a message and returns False.
    ''' </summary>
    Public Function writeOrderedData(ByVal Filename As String, ByRef cancelledWithMsg As Boolean, _
                                     ByRef yRings As Integer, ByRef sRings As Integer, _
                                     ByRef moreInfo As String) As Boolean

        'Assume that the record is sorted

        Dim FreeFi As Integer
        Dim ok As Boolean
        Dim i As Integer
        Dim msg As String
        Dim ix As Integer
        Dim Disabled As String
        Dim oldixNumber As Integer
        Dim pointsRemaining As Boolean
        Dim lastGroupMember As Boolean
        Dim autoplaced As Boolean
        Dim maxPoints As Integer
        Dim yearRings As Integer
        Dim seasonRings As Integer
        Dim minPoints As Integer

        On Error GoTo LoadErr
        cancelledWithMsg = False
        moreInfo = ""
        Dim CIC As CICollector

        Dim inCICollectorFilename As String = ""
        ' A non-empty text returned by the CI collector lookup is shown, and writing is abandoned.
        CIC = CooRparameters.getCICollectorForPosFile(inCICollectorFilename)
        Dim weUsedCICData As Boolean = (CIC IsNot Nothing)
        If inCICollectorFilename <> "" Then
            MsgBox(inCICollectorFilename)
            Return False
        End If
        setDistanceToPithProperties()

        'In order to handle links correctly, we need to find a proper starting point
        Dim selectedStarter As Integer
        ' The start point fixes where the written chain begins; if none is set, nothing is
        ' written.
        selectedStarter = startPoint()
        If selectedStarter = 0 Then
            Exit Function
        End If

        maxPoints = 30

        ' This pre-scan only detects whether any point is auto-placed.
        If Not giveMePoints() Then Exit Function
        While nextPoint(ix, lastGroupMember)
            If p(ix).autoplaced > 0 Then
                autoplaced = True
                Exit While
            End If
        End While
        If autoplaced Then
            If MsgBoxResult.Cancel = MsgBox("This TRIAL version of CooRecorder will not write data points which" & ControlChars.CrLf & _
                     "are placed with the Auto-place tool!", MsgBoxStyle.OkCancel) Then Exit Function
        End If

        ' Places the shared cursor on the start point; lastGroupMember then tells whether the
        ' start point ends its group.
        If Not selectPoint(selectedStarter, lastGroupMember) Then Exit Function

        ix = selectedStarter
        ' maxPoints caps the number of group lines written by the loop below.
        maxPoints = 80
        FreeFi = FreeFile()

        FileOpen(FreeFi, Filename, OpenMode.Output)
        PrintLine(FreeFi, "#DENDRO (Syrenia Dendro program compatible format created with TRIAL version of CooRecorder) Coordinate file written as " & Filename)
        PrintLine(FreeFi, "#Imagefile " & shortImageFileName(CooRparameters.imgFilename, Filename))
        PrintLine(FreeFi, "#DPI " & CRound(dpivalue, 1))
        PrintLine(FreeFi, "#All coordinates in " & IIf(dpiForPixels(), "pixels", "millimeters (mm)").ToString)
        PrintLine(FreeFi, "SCALE 1")
        ' Without CI data, the CI properties are removed so that writeComment leaves them out, and
        ' they are restored right afterwards.
        If Not weUsedCICData Then
            'The CI parameters should otherwise not be included.
            removeCurrentCIProperties()
        End If
        'write the font info
        If p_fontsInPosFiles Then
            PrintLine(FreeFi, "#FONTINFO " & currentFontInfo())
        End If
        writeComment(FreeFi, False)
        If Not weUsedCICData Then
            'Add back the current CI parameters
            restoreCurrentIntensityChannelProperties()
        End If
        ' this loop may only be used in DEMO/TRIAL versions of software!
        While i < maxPoints
            ok = True
            Select Case p(ix).pointType
                Case CooRparameters.ePointTypeT.eMARKPNT
                    ok = False
                Case CooRparameters.ePointTypeT.eSEASONWOODPNT
            End Select
            If p(ix).autoplaced > 0 Then ok = False
            oldixNumber = ix
            With p(oldixNumber)
                ' A D prefix is written before the coordinates of disabled and seasonwood points.
                If .disabled Or .pointType = CooRparameters.ePointTypeT.eSEASONWOODPNT Then
                    Disabled = "D"
                Else
                    Disabled = ""
                End If
            End With
            msg = p(ix).lbl
            If ok Then Print(FreeFi, Disabled & coordTxt(p(ix).x, p(ix).y))
            ' Consumes the rest of the group. A later member's non-empty label replaces msg, so
            ' the last non-empty label in the group is the one written.
            Do While Not lastGroupMember
                If Not nextPoint(ix, lastGroupMember) Then
                    pointsRemaining = True
                    Exit Do
                End If
                If p(ix).lbl <> "" Then msg = p(ix).lbl
                Disabled = IIf(p(ix).disabled Or seasonWood(p(ix)), "D", "").ToString
                If ok Then Print(FreeFi, "  " & Disabled & coordTxt(p(ix).x, p(ix).y))
            Loop
            Print(FreeFi, " ") ' End of group
            If ok Then
                ' Seasonwood groups are tagged #W# before the label. Other groups get the label
                ' and, when CI data is used, a #B# value for the ring number of the group's last
                ' point.
                If seasonWood(p(ix)) Then
                    Print(FreeFi, "#W#")
                    If msg <> "" Then Print(FreeFi, "#" & msg)
                Else
                    If msg <> "" Then Print(FreeFi, "#" & msg)
                    msg = ""

                    If weUsedCICData And Disabled = "" AndAlso p(ix).familyNumber < CIC.CIDatas Then
                        Print(FreeFi, "#B#" & CRound(CIC(p(ix).ringNumber).origOrCalibratedColor(), 1) & "#")
                    End If
                End If
                If yearRings > 85 Then
                    yearRings = CInt(yearRings / minPoints)
                End If
                PrintLine(FreeFi)
                i += 1
                ' Counts written lines by kind, for yRings and sRings.
                If seasonWood(p(ix)) Then
                    seasonRings += 1
                Else
                    yearRings += 1
                End If
            End If
            ' Moves on to the next group; running out of points ends the loop.
            If Not pointsRemaining Then
                If Not nextPoint(ix, lastGroupMember) Then
                    pointsRemaining = True
                    Exit While
                End If
            End If
        End While

        FileClose(FreeFi)
        ' pointsRemaining is True only when the data ran out, so False here means the 80-line cap
        ' stopped the output.
        If Not pointsRemaining Then
            frmInfo.Infobox("WARNING:" & ControlChars.CrLf & _
                        "This TRIAL version of CooRecorder will not write data for more than 80 ring widths!" & ControlChars.CrLf & _
                        "The full registered version of CooRecorder does not have this limitation!")
        End If
        writeOrderedData = True
        ' A completed write clears the modified flag.
        changedData = False
        yRings = yearRings
        sRings = seasonRings
        Exit Function
LoadErr:
        FileClose(FreeFi)
        errorMessage("Could not write file: " & Filename & ControlChars.CrLf & "A write protected file or directory?")
        Exit Function
    End Function

    ''' <summary>
    ''' Derives colour-channel data for all points below nextFreePoint through
    ''' doCreateBlueChannelData. If that left the data modified, the menus are switched to their
    ''' changed state.
    ''' </summary>
    Public Sub createBlueChannelData(ByVal aCICollector As CICollector, ByRef msg As String)
        Dim ask As Boolean = False
        doCreateBlueChannelData(aCICollector, nextFreePoint, ask, msg)

        If changedData Then frmMain.enableMenues(frmImgDisplay.enableMenusStatus.changed)
    End Sub

    ''' <summary>
    ''' For every enabled collector with data, at indexes 0 to p_CICollectors inclusive, it tries to
    ''' write a CI-based width file, a CI file in width layout and, if requested, a delta file
    ''' against a second collector. Each file written adds one line to moreInfo. The CI parameters
    ''' are then saved next to the pos file.
    ''' </summary>
    Public Sub outputCIDataFiles(ByVal parentFilename As String, ByRef moreInfo As String)
        'This does NOT handle the CI curve files, which are generated within the CICurve class.

        Dim i As Integer
        Dim newWidFilename As String
        Dim seperateFirstCIFilename As String
        Dim deltaFilename As String
        For i = 0 To CooRparameters.p_CICollectors
            Dim aCIC As CICollector = CooRparameters.p_CICollector(i)
            If aCIC.collectorEnabled AndAlso aCIC.CIDatas > 0 Then
                seperateFirstCIFilename = ""
                If aCIC.createFakedWidthsFromCIData(parentFilename, seperateFirstCIFilename) Then
                    If moreInfo <> "" Then moreInfo &= ControlChars.CrLf
                    moreInfo &= "CI-based faked ring width data based on """ & aCIC.collectorNumber.ToString & ":" & aCIC.comment & """ written to " & seperateFirstCIFilename
                End If

                newWidFilename = ""
                If aCIC.createCIDataLikeWidth(parentFilename, newWidFilename) Then
                    If moreInfo <> "" Then moreInfo &= ControlChars.CrLf
                    moreInfo &= "CI data based on """ & aCIC.collectorNumber.ToString & ":" & aCIC.comment & """ written to " & newWidFilename
                End If

                deltaFilename = ""
                Dim secondCIC As CICollector = Nothing
                'try creating a delta-CI of the two first CIC
                If aCIC.writeDeltaCI Then
                    If aCIC.createDeltaWidFile(parentFilename, deltaFilename, secondCIC) Then
                        If moreInfo <> "" Then moreInfo &= ControlChars.CrLf
                        moreInfo &= "DELTA-CI data based on "
                        moreInfo &= """" & aCIC.collectorNumber.ToString & ":" & aCIC.comment & """" & " and "
                        moreInfo &= """" & secondCIC.collectorNumber.ToString & ":" & secondCIC.comment & """"
                        moreInfo &= " written to " & deltaFilename
                    End If
                End If

                ' Ends each collector's block with a line break, so the next block starts after a
                ' blank line.
                moreInfo &= ControlChars.CrLf
            End If
            aCIC = Nothing
        Next

        Dim savedAsName As String = ""
        If saveCIParametersForPosFile(parentFilename, savedAsName) Then
            moreInfo &= ControlChars.CrLf & "CI parameters saved in " & savedAsName
        End If
    End Sub

    ''' <summary>
    ''' Writes the CI parameters to a file named from the pos file's path and base name with the
    ''' extension .CItxt. It returns True and that name only when writeCIParameters succeeds;
    ''' otherwise it returns False and an empty name.
    ''' </summary>
    Public Function saveCIParametersForPosFile(ByVal posFileName As String, ByRef savedAsName As String) As Boolean
        savedAsName = ""
        Dim path As String = ""
        Dim filen As String = ""
        Dim ext As String = ""
        Dim CIFilename As String

        takeFileNameIntoPieces(posFileName, path, filen, ext)
        CIFilename = path & filen & ".CItxt"
        If CooRparameters.writeCIParameters(CIFilename) Then
            savedAsName = CIFilename
            Return True
        End If

    End Function

    ''' <summary>
    ''' Rebuilds the point array as one ordered chain. It starts at the start point and repeatedly
    ''' appends the nearest unused group. This happens only in dendro-compatible mode; otherwise it
    ''' returns False and changes nothing. It returns True once the chain is rebuilt, and
    ''' cancelledWithMsg is True when the user was told why it was not. The rebuild goes through
    ''' clearAll and saveData, so indexes, group numbers and family numbers are all renumbered in
    ''' chain order.
    ''' </summary>
    Public Function sortOrderedData(ByRef cancelledWithMsg As Boolean, ByVal removeAnyTrailingSeasonRing As Boolean) As Boolean
        ' This does NOT reorder TYPE points.
        ' Returns False if cancelled

        Dim currIx As Integer
        Dim minSumDiffsSQ As Single
        Dim dXs As Single
        Dim deltasXs As Single
        Dim dYs As Single
        Dim deltasYs As Single
        Dim sumDiffsSQ As Single
        Dim bestMatchDiffX As Single
        Dim bestMatchDiffY As Single
        Dim bestMatchIx As Integer
        Dim oldAtan As Double
        Dim newAtan As Double
        Dim ok As Boolean
        Dim helpLine As Boolean
        Dim saveFilename As String
        Dim bFamily As Integer
        Dim oldFamily As Integer
        Dim groupMember As Boolean
        Dim selectedStarter As Integer
        Dim oldActiveP As mPoint
        Dim i As Integer
        Dim oldyearDated As Integer = yearOfDatedPoint
        Dim saveColorChFromDark As Boolean = colorChannelCreated
        Dim oldActivePoint As Integer = frmMain.selectedData

        'Not re-entrant
        Static loadingNewData As Boolean = False
        Static isinhere As Boolean = False
        ' If a call is already running, up to three messages are shown with DoEvents in between,
        ' and then the sort proceeds anyway.
        For i = 0 To 2
            If Not isinhere Then Exit For
            MsgBox("Error: Reenter of sortOrderedData. You can probably continue!")
            syrenia_DoEvents(0)
        Next
        ' Any run-time error jumps to the exit label, which releases the guard; the result is then
        ' False.
        On Error GoTo Exit1
        isinhere = True

        If Not CooRparameters.p_dendroCompatible Then
        Else
            cancelledWithMsg = False
            If giveMePoints() Then
                ' Remembers the selected point so the selection can be restored if the same index
                ' holds the same coordinates after rebuilding.
                If oldActivePoint > 0 Then
                    oldActiveP = p(oldActivePoint)
                End If

                selectedStarter = startPoint()
                If selectedStarter = 0 Then
                    If Not loadingNewData Then
                        frmMain.repaint()
                        If dataExist() Then
                            MsgBox("Please set the starting point of this point chain!")
                        End If
                    End If
                    cancelledWithMsg = True
                    loadingNewData = True
                    resetOldActivity()
                Else
                    loadingNewData = False

                    ' The start must be a live standard point that is the only point of its group,
                    ' since a chain cannot begin with a coordinate jump.
                    If p(selectedStarter).pointType <> CooRparameters.ePointTypeT.eSTDPNT Then
                        MsgBox("The start point for this point chain has to be a yearly ring border point!")
                        cancelledWithMsg = True
                    ElseIf Not selectPoint(selectedStarter, groupMember) Then
                        MsgBox("Cannot sort data from the selected first-point")
                        cancelledWithMsg = True
                    ElseIf Not groupMember Then
                        MsgBox("First point should not be a 'coordinate jump'!")
                        cancelledWithMsg = True
                    Else
                        ' selectedStarter contains the chain starter now
                        Dim usedGroups(nextFreeGroup) As Boolean
                        Dim new_p(nextFreePoint) As mPoint
                        Dim fnt_p As Integer
                        Dim basPoint As Integer
                        Dim killIx As Integer
                        Dim iy As Integer
                        Dim tmpPoint As mPoint
                        Dim wrongStartedCounting As Boolean
                        Dim zeroDistanceWarned As Boolean
                        Dim sortSteps As Integer
                        Dim remSeasonRings As Integer
                        Dim pointsTxt As String
                        Dim starterTxt As String

                        currIx = selectedStarter
                        ok = True
                        sortSteps = 0
                        'Sort groups
                        Do
                            ' A marker point, or a seasonwood point heading a group that follows a
                            ' group ending in seasonwood, is not copied and is counted in
                            ' remSeasonRings; further members of that group are still copied.
                            Dim lastSeasonRing As Boolean = False
                            Select Case p(currIx).pointType
                                Case CooRparameters.ePointTypeT.eMARKPNT
                                    lastSeasonRing = True
                                Case CooRparameters.ePointTypeT.eSEASONWOODPNT
                                    If wrongStartedCounting Then
                                        remSeasonRings += 1
                                        lastSeasonRing = True
                                    End If
                            End Select
                            If Not lastSeasonRing Then
                                fnt_p += 1
                                new_p(fnt_p) = p(currIx)
                            End If
                            usedGroups(p(currIx).g) = True
                            ' Copies the remaining members of the current group in index order.
                            While Not groupMember
                                If Not nextPoint(currIx, groupMember) Then Exit While
                                fnt_p += 1
                                new_p(fnt_p) = p(currIx)
                            End While

                            sortSteps += 1
                            wrongStartedCounting = seasonWood(p(currIx))
                            ' From the third step on, the direction of the latest step is compared
                            ' with the previous one. A change above 1.7, as computed by
                            ' atanfidiff, counts as a sharp turn. A zero-length step asks OK or
                            ' Cancel; otherwise the user is told to choose another start, unless
                            ' the previous warning was a zero-distance one.
                            If sortSteps > 2 AndAlso atanfidiff(newAtan, oldAtan) > 1.7 Then
                                If CooRparameters.p_dendroCompatible Then
                                    pointsTxt = pointDescription(p(basPoint)) & " and " & pointDescription(p(bestMatchIx))
                                    starterTxt = familyMember(p(selectedStarter))
                                Else
                                    pointsTxt = CStr(basPoint) & " and " & CStr(bestMatchIx)
                                    starterTxt = CStr(selectedStarter)
                                End If
                                If bestMatchDiffX = 0 And bestMatchDiffY = 0 Then
                                    If MsgBoxResult.Cancel = MsgBox("Warning: zero distance between points at " & pointsTxt, MsgBoxStyle.OkCancel) Then
                                        cancelledWithMsg = True
                                        ok = False
                                    End If
                                    zeroDistanceWarned = True
                                Else
                                    If Not zeroDistanceWarned Then
                                        MsgBox("Erroneous order among points!??" & ControlChars.CrLf & _
                                               "There is a big change in direction between what looks as the successive points " & pointsTxt & ControlChars.CrLf & _
                                               "This may be because sorting of data started from point No. " & starterTxt & ControlChars.CrLf & _
                                               "which perhaps was a bad choice." & ControlChars.CrLf & _
                                               "Please select another first point at the very end of the ringchain at the outer side of the stem." & ControlChars.CrLf & _
                                               ControlChars.CrLf & _
                                               "(To erase many points in one operation, use the E-command!)")
                                        cancelledWithMsg = True
                                        ok = False
                                        Exit Do
                                    End If
                                    zeroDistanceWarned = False
                                End If
                            End If

                            basPoint = currIx
                            oldAtan = newAtan
                            ' A large starting minimum, so the first unused group examined always
                            ' becomes the first candidate.
                            minSumDiffsSQ = 1.0E+14F
                            bestMatchIx = 0

                            'Locate the closest unused group
                            giveMePoints()

                            ' For each unused group, the squared distance from the base point to
                            ' the group's first point is measured, and for multi-point groups also
                            ' to the second point. If the second point is closer, the two points
                            ' are swapped in p and given r values 1 and 2, so the chain enters the
                            ' group at its nearer end. Example: base (0,0), first point (10,0),
                            ' second point (3,4) gives 100 against 25, so the points are swapped.
                            Do While nextGroup(currIx, groupMember)
                                If Not usedGroups(p(currIx).g) Then
                                    dXs = p(currIx).x - p(basPoint).x
                                    deltasXs = dXs * dXs
                                    dYs = p(currIx).y - p(basPoint).y
                                    deltasYs = dYs * dYs
                                    sumDiffsSQ = deltasXs + deltasYs
                                    If sumDiffsSQ < minSumDiffsSQ Then
                                        minSumDiffsSQ = sumDiffsSQ
                                        bestMatchIx = currIx
                                        bestMatchDiffX = dXs
                                        bestMatchDiffY = dYs
                                    End If
                                    If Not groupMember Then
                                        killIx = currIx
                                        If nextPoint(currIx, groupMember) Then
                                            dXs = p(currIx).x - p(basPoint).x
                                            deltasXs = dXs * dXs
                                            dYs = p(currIx).y - p(basPoint).y
                                            deltasYs = dYs * dYs
                                            sumDiffsSQ = deltasXs + deltasYs
                                            If sumDiffsSQ < minSumDiffsSQ Then
                                                minSumDiffsSQ = sumDiffsSQ
                                                bestMatchDiffX = dXs
                                                bestMatchDiffY = dYs

                                                tmpPoint = p(killIx)
                                                p(killIx) = p(currIx)
                                                p(killIx).r = 1
                                                bestMatchIx = killIx
                                                p(currIx) = tmpPoint
                                                p(currIx).r = 2
                                            End If
                                        End If
                                    End If
                                End If
                            Loop

                            ' No unused group is left, so the chain is complete.
                            If bestMatchIx = 0 Then Exit Do
                            ' Direction of the step just taken; it is compared with the next
                            ' step's direction at the top of the loop.
                            newAtan = CSng(atanfi(bestMatchDiffX, bestMatchDiffY))
                            ' Moves the cursor to the chosen point, so the member loop above
                            ' continues from it.
                            If Not selectPoint(bestMatchIx, groupMember) Then
                                MsgBox("Program error")
                                ok = False
                            End If
                            currIx = bestMatchIx
                        Loop
                        helpLine = helpLineActive
                        ' Rebuild: the modified flag, comment and dating survive clearAll in local
                        ' copies and are put back after re-saving.
                        If ok Then
                            Dim fileChangedBefore As Boolean
                            Dim saveDated As Boolean
                            Dim groupNo As Integer
                            Dim wrongGroup As Boolean
                            Dim newix As Integer
                            Dim tmpIx As Integer
                            Dim ponIx As Integer

                            fileChangedBefore = changedData
                            saveFilename = fileComment
                            saveDated = dated

                            clearAll()
                            groupNo = -1

                            'Remove any trailing season rings
                            If removeAnyTrailingSeasonRing Then
                                ' Removes trailing seasonwood points, scanning back from the end
                                ' until an enabled standard point is found.
                                For iy = fnt_p To 1 Step -1
                                    If new_p(iy).pointType = CooRparameters.ePointTypeT.eSEASONWOODPNT Then
                                        fnt_p -= 1
                                        remSeasonRings += 1
                                    ElseIf new_p(iy).pointType = CooRparameters.ePointTypeT.eSTDPNT And Not new_p(iy).disabled Then
                                        Exit For
                                    End If
                                Next
                            End If
                            ' The last point of the chain becomes the oldest point, which the
                            ' distance to pith is tied to.
                            setOldestPoint(new_p(fnt_p))
                            For iy = 1 To fnt_p
                                With new_p(iy)
                                    ' The copies keep their group boundaries because the open
                                    ' group is closed whenever the old group number changes.
                                    If groupNo >= 0 And .g <> groupNo Then closeGroup()
                                    ' And binds tighter than Or, so a point reuses the previous
                                    ' standard family when it continues the same old group or is a
                                    ' seasonwood point. Otherwise saveData assigns a new family.
                                    wrongGroup = groupNo >= 0 And .g = groupNo Or seasonWood(new_p(iy))
                                    bFamily = CInt(IIf(wrongGroup, oldFamily, -1))

                                    newix = saveData(.x, .y, False, .lbl, False, _
                                          .pointType, bFamily, ponIx, .forSpecialUse)

                                    ' tmpIx ends as the highest new index, which is used to check
                                    ' that the old selection index still exists.
                                    tmpIx = Math.Max(tmpIx, newix)

                                    ' saveData does not take these fields, so they are copied
                                    ' afterwards; colour data is copied only when colour-channel
                                    ' data existed.
                                    p(newix).autoplaced = .autoplaced
                                    p(newix).disabled = .disabled
                                    p(newix).dateHolder = .dateHolder
                                    If saveColorChFromDark Then
                                        p(newix).colorData = .colorData
                                    End If
                                    groupNo = .g
                                    If p(newix).pointType = CooRparameters.ePointTypeT.eSTDPNT Then oldFamily = p(newix).familyNumber
                                End With
                            Next
                            closeGroup()
                            colorChannelCreated = saveColorChFromDark
                            changedData = fileChangedBefore
                            fileComment = saveFilename
                            yearOfDatedPoint = oldyearDated

                            ' Dating is restored by flag and year, and then recalculated; the
                            ' dateHolder flags came across with the copied points.
                            If saveDated Then
                                _dated = True
                                yearDatedReCalc()
                            End If
                            helpLineActive = helpLine
                            sortOrderedData = True
                            ' The selection is restored only if the same index still holds a point
                            ' at the old coordinates.
                            If CooRparameters.p_enableRingWidthCurveDisplay Then
                                If oldActivePoint > 0 Then
                                    If oldActivePoint <= tmpIx Then
                                        If oldActiveP.x = p(oldActivePoint).x AndAlso _
                                                    oldActiveP.y = p(oldActivePoint).y Then
                                            frmMain.selectedData = oldActivePoint
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
Exit1:
        isinhere = False
    End Function

    ''' <summary>
    ''' Text naming a point in sort warnings: disabled-type points are called a special point,
    ''' others are named by family number.
    ''' </summary>
    Private Function pointDescription(ByVal p As mPoint) As String

        If p.pointType = CooRparameters.ePointTypeT.eDISABLEPNT Then
            Return "a special point"
        End If
        Return "point " & p.familyNumber.ToString

    End Function

    Public Function oldestPoint() As mPoint
        Return isOldestPoint
    End Function

    ''' <summary>
    ''' Moving the oldest point re-arms the distance-to-pith reminder; keeping the same coordinates
    ''' leaves the reminder as it is.
    ''' </summary>
    Public Sub setOldestPoint(ByVal nowOldest As mPoint)
        If nowOldest.x <> isOldestPoint.x Or nowOldest.y <> isOldestPoint.y Then
            ' The distance to pith is defined relative to a point. If that point is no longer the current oldest,
            ' then we have to ask for a new distance to pith
            CooRparameters.p_distanceToPithReminded = False
        End If
        isOldestPoint = nowOldest
    End Sub

    ''' <summary>
    ''' Average x spacing of the single-point groups after sorting curve data left to right. The
    ''' first such point is the origin, and distance is the x span to the last one divided by the
    ''' number of points after the origin; points at x 100, 150, 200 and 250 give 150 / 3 = 50. It
    ''' returns True only when at least two such points exist, and lastPointIx returns the last one.
    ''' </summary>
    Public Function getXPointDistance(ByRef distance As Double, ByRef lastPointIx As Integer) As Boolean
        Dim firstIx As Integer
        Dim grpsize As Integer
        Dim cancelledWithMsg As Boolean = False
        lastPointIx = -1
        firstIx = -1
        grpsize = 0
        If CooRparameters.p_curveData AndAlso sortGroupsLeftToRight(cancelledWithMsg) Then
            giveMePoints()
            Dim nextIx As Integer = 0
            Dim lastGroupMember As Boolean = False
            While nextGroup(nextIx, lastGroupMember)
                If p(nextIx).pointType <> CooRparameters.ePointTypeT.eMARKPNT Then
                    ' lastGroupMember on a group's first point means the group has only that
                    ' point, so multi-point and marker groups are left out.
                    If lastGroupMember AndAlso _
                                Not p(nextIx).deleted AndAlso _
                                Not p(nextIx).deleted Then
                        If firstIx = -1 Then
                            firstIx = nextIx
                        Else
                            lastPointIx = nextIx
                            grpsize += 1
                        End If
                    End If
                End If
            End While
            If grpsize > 0 Then
                distance = (p(lastPointIx).x - p(firstIx).x) / grpsize

                If lastPointIx <> -1 Then
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Reorders curve data by x. At most one multi-point group is allowed; it goes first with its
    ''' first two points. Every other non-marker group then follows as its first point, in order of
    ''' increasing x, and marker groups are not copied. The array is rebuilt through clearAll and
    ''' saveData, keeping the modified flag and comment. It returns True on success and False when
    ''' the data does not fit.
    ''' </summary>
    Public Function sortGroupsLeftToRight(ByRef cancelledWithMsg As Boolean) As Boolean

        Dim newPX As Integer
        Dim badData As Boolean
        Dim aGroupMember As Boolean
        Dim nPX As Integer
        Dim bfamily As Integer
        Dim bstPoint As Integer
        Dim newdataIx As Integer
        Dim fileChangedBefore As Boolean
        Dim saveFilename As String
        Dim groupNo As Integer
        Dim wrongGroup As Boolean
        Dim oldFamily As Integer
        Dim ponIx As Integer
        Dim saveColorChFromDark As Boolean = colorChannelCreated

        On Error GoTo 901
        cancelledWithMsg = False
        If Not giveMePoints() Then
            MsgBox("No points defined yet")
            cancelledWithMsg = True
            Exit Function
        End If

        ' A first pass finds the one group with more than one point; finding a second such group
        ' aborts the sort.
        Dim diffCur As Integer = -1
        giveMePoints()
        While nextGroup(nPX, aGroupMember)
            If p(nPX).pointType <> CooRparameters.ePointTypeT.eMARKPNT Then
                If Not aGroupMember Then
                    If diffCur <> -1 Then
                        MsgBox("Not more than one double-point allowed!")
                        Return False
                    End If
                    diffCur = nPX
                End If
            End If
        End While

        Dim usedGroup(nextFreeGroup) As Boolean
        Dim tmpPoints(nextFreePoint) As mPoint

        badData = False

        'presort group
        If diffCur <> -1 Then
            ' The double group must have a second member. Its first two points fill slots 1 and 2
            ' so that they stay one group in the rebuild.
            If Not selectPoint(diffCur, aGroupMember) OrElse aGroupMember Then
                badData = True
                GoTo 901
            End If
            tmpPoints(1) = p(diffCur)
            If Not nextPoint(nPX, aGroupMember) Then
                badData = True
                GoTo 901
            End If
            tmpPoints(2) = p(nPX)
            newdataIx = 2
            usedGroup(p(diffCur).g) = True
        End If

        'sort groups
        While True
            ' Locate the leftmost point inside a currently unused group
            bstPoint = -1
            giveMePoints()
            ' Selection sort: each pass picks the unused non-marker group whose first point has
            ' the smallest x, and ties keep the earlier group.
            While nextGroup(nPX, aGroupMember)
                If Not usedGroup(p(nPX).g) And p(nPX).pointType <> CooRparameters.ePointTypeT.eMARKPNT Then
                    If bstPoint = -1 OrElse p(nPX).x < p(bstPoint).x Then
                        bstPoint = nPX
                    End If
                End If
            End While

            If bstPoint = -1 Then
                Exit While
            End If

            usedGroup(p(bstPoint).g) = True
            newdataIx += 1
            tmpPoints(newdataIx) = p(bstPoint)
        End While

        fileChangedBefore = changedData
        saveFilename = fileComment

        clearAll()
        groupNo = -1
        Dim a As Integer
        For a = 1 To newdataIx
            With tmpPoints(a)
                If groupNo >= 0 And .g <> groupNo Then closeGroup()
                ' Only the second point of the double group continues an old group and reuses the
                ' first point's family; every other point opens a new group and family.
                wrongGroup = groupNo >= 0 And .g = groupNo
                bfamily = CInt(IIf(wrongGroup, oldFamily, -1))

                newPX = saveData(.x, .y, False, .lbl, False, _
                          .pointType, bfamily, ponIx, .forSpecialUse)

                p(newPX).autoplaced = .autoplaced
                p(newPX).disabled = .disabled
                If saveColorChFromDark Then
                    p(newPX).colorData = .colorData
                End If
                groupNo = .g
                oldFamily = p(newPX).familyNumber
            End With
        Next

        closeGroup()
        colorChannelCreated = saveColorChFromDark
        changedData = fileChangedBefore
        fileComment = saveFilename
        Return True

901:
        ' Run-time errors also arrive here, but only the bad-data cases show a message.
        If badData Then
            errorMessage("Bad data or program error!")
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes points in cursor order, one line per group, with coordinates shifted by origo. The
    ''' group's last non-empty label is appended after a #, and a D prefix marks disabled points.
    ''' Output stops after the first seven groups, and truncated becomes True if more points
    ''' remained. On completion it clears the modified flag and returns True.
    ''' </summary>
    Public Function writeRawData(ByRef Filename As String, ByRef truncated As Boolean, ByVal origo As System.Drawing.Point) As Boolean
        'Assume that the record is sorted

        Dim fileNo As Integer
        Dim ok As Boolean
        Dim Disabled As String
        Dim pointsRemaining As Boolean
        Dim ix As Integer
        Dim lastGroupMember As Boolean
        Dim dataLines As Integer
        Dim px As Integer
        Dim py As Integer
        Dim msg As String = ""
        ' Number of groups still allowed to be written.
        Dim ringSizeLimit As Integer = 7

        ' An error closes the file and shows a message; the result is then False.
        On Error GoTo LoadErr
        Dim pointsExist As Boolean = giveMePoints()

        fileNo = FreeFile()
        FileOpen(fileNo, Filename, OpenMode.Output)
        PrintLine(fileNo, "#C BeeWing data created with CooRecorder TRIAL version")
        PrintLine(fileNo, "#Imagefile " & shortImageFileName(CooRparameters.imgFilename, Filename))
        PrintLine(fileNo, "#DPI " & CRound(dpivalue, 1))
        If CooRparameters.p_curveData Then
            PrintLine(fileNo, "#TYPE Curvedata")
        End If
        PrintLine(fileNo, "#All coordinates in " & IIf(dpiForPixels(), "pixels", "millimeters (mm)").ToString)

        'write the font info
        If p_fontsInPosFiles Then
            PrintLine(fileNo, "#FONTINFO " & currentFontInfo())
        End If
        writeComment(fileNo, False)

        ok = True
        truncated = False
        If pointsExist Then
            pointsRemaining = True
            While pointsRemaining
                pointsRemaining = nextPoint(ix, lastGroupMember)
                If pointsRemaining And ringSizeLimit > 0 Then
                    If p(ix).lbl <> "" Then msg = p(ix).lbl
                    ' The first point of a line is written without leading spaces, and later
                    ' points follow two spaces.
                    If Not ok Then
                        Print(fileNo, "  ")
                    End If
                    Disabled = IIf(p(ix).disabled, "D", "").ToString

                    px = p(ix).x + origo.X
                    py = p(ix).y + origo.Y
                    Print(fileNo, Disabled & coordTxt(px, py))
                    ok = False
                    If lastGroupMember Then 'End of group
                        dataLines += 1
                        If msg <> "" Then
                            Print(fileNo, " #" & msg)
                            msg = ""
                        End If
                        PrintLine(fileNo)
                        ok = True
                        If ok Then ringSizeLimit -= 1
                    End If
                ElseIf pointsRemaining Then
                    truncated = True
                End If
            End While
        End If

        If dataLines < 10 Then
            FileClose(fileNo)
        End If
        changedData = False
        Return True
LoadErr:
        FileClose(fileNo)
        errorMessage("Could not write file: " & Filename & "Write protected directory?")
    End Function

    ''' <summary>
    ''' Only shows a message and returns False.
    ''' </summary>
    Public Function writeXMLData(ByRef Filename As String) As Boolean
        MsgBox("XML writing is not available within the TRIAL version of CooRecorder")
    End Function


    ''' <summary>
    ''' A point counts for ring pairs only if it is live, enabled and not a special-use point.
    ''' </summary>
    Private Function pointExist(ByRef mp As Integer) As Boolean
        Return (Not p(mp).deleted And Not p(mp).disabled And Not p(mp).forSpecialUse)
    End Function

    ''' <summary>
    ''' Builds ring-width pairs after re-sorting with trailing seasonwood removed. A pair starts at
    ''' the last point of a group and ends at the next candidate standard point, so a single-point
    ''' group both ends one pair and starts the next. The first point of a two-point group ends a
    ''' pair without starting one, so its jump is never a pair. Example: single points A, B, C give
    ''' (A, B) and (B, C). myPairs is filled from index 1, and lastPairIx returns the count of
    ''' complete pairs.
    ''' </summary>
    Public Function getRingPairs(ByVal forAll As Boolean, ByVal excludePairsWithSeasonwood As Boolean, _
                                 ByRef enclosingPair As aPairT, _
                                 ByRef myPairs() As aPairT, ByRef lastPairIx As Integer) As Boolean
        'Assumptions: ring pairs are not overlapping and ordered.
        ' Exclude any pair which includes season ring points, if requested
        Dim requestedMemberOrNext As Boolean
        Dim currentMember As Integer
        Dim publicPointsCount As Integer
        Dim cancelledWithMsg As Boolean

        On Error GoTo ERR1
        ' If the sort fails or is cancelled, the function stops here and asks for a reload.
        If Not sortOrderedData(cancelledWithMsg, True) Then
            MsgBox("Please first 'Save and reload' this file. Then click this command again!")
            Exit Function
        End If
        lastPairIx = 0

        If Not giveMePoints() Then Exit Function

        ' Counts the points that can start a pair, to size myPairs; slot 0 is left unused.
        While nextPoint(currentMember, requestedMemberOrNext)
            If requestedMemberOrNext And pointExist(currentMember) And _
                  Not (excludePairsWithSeasonwood And seasonWood(p(currentMember))) Then
                publicPointsCount += 1
            End If
        End While

        ReDim myPairs(publicPointsCount)
        If Not giveMePoints() Then Exit Function
        lastPairIx = 1
        Dim ActivePair As Boolean = False
        While nextPoint(currentMember, requestedMemberOrNext)
            ' Points rejected by isCandidate are ignored without ending an open pair.
            If Not isCandidate(currentMember, forAll, enclosingPair) Then
            ElseIf p(currentMember).pointType <> CooRparameters.ePointTypeT.eSTDPNT Then
                ' Non-standard points are skipped; an excluded seasonwood point discards the open
                ' pair so that no pair spans it.
                If seasonWood(p(currentMember)) And excludePairsWithSeasonwood Then
                    ActivePair = False 'Reset pair
                End If
            ElseIf ActivePair Then
                Dim myi As Integer = lastPairIx
                myPairs(myi).x2 = p(currentMember).x
                myPairs(myi).y2 = p(currentMember).y
                lastPairIx += 1
                ActivePair = False
                If requestedMemberOrNext Then
                    Dim myi2 As Integer = lastPairIx
                    myPairs(myi2).x1 = p(currentMember).x
                    myPairs(myi2).y1 = p(currentMember).y
                    ActivePair = True
                End If
            ElseIf requestedMemberOrNext Then
                Dim myi As Integer = lastPairIx
                myPairs(myi).x1 = p(currentMember).x
                myPairs(myi).y1 = p(currentMember).y
                ActivePair = True
            End If
        End While
        If ActivePair Then
            ' A pair still open at the end has no second point and is discarded.
            lastPairIx -= 1
        End If
        Return (lastPairIx > 0)
' Errors fall through to here, and the function returns False.
ERR1:
    End Function
    ''' <summary>
    ''' Live, enabled, non-special points qualify. Unless forAll is set, they must also lie between
    ''' the enclosing pair's points according to isTrialPointBetweenTwoOthers.
    ''' </summary>
    Private Function isCandidate(ByVal mp As Integer, ByVal forAll As Boolean, _
                                 ByVal enclosingPair As aPairT) As Boolean
        If pointExist(mp) Then
            If forAll Then
                isCandidate = True
            Else
                isCandidate = pointInBetween(p(mp), enclosingPair)
            End If
        End If
    End Function

    ''' <summary>
    ''' Chooses the ring pair whose two endpoints have the smallest summed distance to pnt. For pnt
    ''' (5,0), pairs (0,0)-(10,0) and (10,0)-(20,0) give sums 10 and 20, so the first pair is
    ''' chosen. It returns False when no pairs exist or no sum falls below the starting value of
    ''' 99999.
    ''' </summary>
    Private Function getEnclosingPoints(ByVal pnt As Point, ByRef enclosingPair As aPairT) As Boolean
        Dim i As Integer
        Dim minDist As Double
        Dim goodIx As Integer
        Dim thisVal As Double
        Dim myPairs() As aPairT
        Dim savedenclosingPair As aPairT, lastPairIx As Integer

        On Error GoTo ERR1
        ' Starts from an empty array, which getRingPairs resizes.
        ReDim myPairs(-1)
        lastPairIx = 0

        If getRingPairs(True, False, savedenclosingPair, myPairs, lastPairIx) Then
            goodIx = -1
            minDist = 99999
            For i = 1 To lastPairIx
                thisVal = pointDistance(pnt.X, pnt.Y, myPairs(i).x1, myPairs(i).y1) + _
                      pointDistance(pnt.X, pnt.Y, myPairs(i).x2, myPairs(i).y2)
                If thisVal < minDist Then
                    goodIx = i
                    minDist = thisVal
                End If
            Next
            If goodIx > 0 Then
                enclosingPair = myPairs(goodIx)
                Return True
            End If
        End If

ERR1:
    End Function

    ''' <summary>
    ''' Passes pnt and the endpoints of the nearest ring pair to moveP3ToP1P2Line and returns the
    ''' result in snappedPoint. Without a pair, snappedPoint is pnt unchanged and the result is
    ''' False.
    ''' </summary>
    Public Function snapPointToPath(ByVal pnt As Point, ByRef snappedPoint As Point) As Boolean
        Dim enclosingP As aPairT
        On Error GoTo ERR1

        If getEnclosingPoints(pnt, enclosingP) Then
            snappedPoint = moveP3ToP1P2Line(New Point(enclosingP.x1, enclosingP.y1), _
                                          New Point(enclosingP.x2, enclosingP.y2), pnt)
            Return True
        End If
        snappedPoint = pnt
ERR1:
    End Function
    ''' <summary>
    ''' Replaces every comma with a period, so 12,5 becomes 12.5. This keeps a decimal comma from
    ''' number formatting from being confused with the comma that separates x and y in
    ''' dendro-compatible output.
    ''' </summary>
    Private Function exchComToPnt(ByRef t As String) As String
        Dim tx As String
        Dim s As String
        Dim j As Integer
        Dim Length As Integer
        s = ""
        Length = Len(t)
        For j = 1 To Length
            tx = Mid$(t, j, 1)
            s &= IIf(tx = ",", ".", tx).ToString
        Next
        exchComToPnt = s
    End Function
    ''' <summary>
    ''' Formats one coordinate pair after conversion through mm. It uses whole numbers when
    ''' coordinates are in pixels and p_decimals decimals otherwise. Dendro-compatible output joins
    ''' x and y with a comma, as in 12.5,40.25; other output uses a space.
    ''' </summary>
    Private Function coordTxt(ByRef x As Integer, ByRef y As Integer) As String
        Dim X0 As String
        Dim Y0 As String
        Dim decimals As Integer = CInt(IIf(CooRparameters.dpiForPixels(), 0, CooRparameters.p_decimals))
        X0 = CRound(mm(x), decimals)
        Y0 = CRound(mm(y), decimals)

        If CooRparameters.p_dendroCompatible Then
            X0 = exchComToPnt(X0)
            Y0 = exchComToPnt(Y0)
            coordTxt = X0 & "," & Y0
        Else
            coordTxt = X0 & " " & Y0
        End If
    End Function

    ''' <summary>
    ''' Returns the image name relative to the session's last image directory if it starts with that
    ''' directory, compared ignoring case. Otherwise it returns the name relative to the pos file's
    ''' directory if it starts with that, compared case-sensitively. Otherwise it returns the full
    ''' name. For example, with a last image path of folder\ the image folder\a\b.jpg is written as
    ''' a\b.jpg.
    ''' </summary>
    Public Function shortImageFileName(ByRef imageName As String, ByRef posname As String) As String
        'Short file names are
        ' * shorter to look at in the posfile
        ' * Better if a file is moved to a new directory

        'If the posname and the image name have the same directory, then only the name is taken
        'otherwise the total path
        Dim posPath As String = ""
        'remove the path for the data file
        Dim a As String = removePath(posname, posPath)
        Dim b As String
        If p_lastImagePath <> "" AndAlso UCase(imageName).StartsWith(UCase(p_lastImagePath)) Then
            'The image is within the directory structure that started this session
            b = Mid$(imageName, p_lastImagePath.Length + 1)
        ElseIf posPath = Mid(imageName, 1, posPath.Length) Then
            b = Mid$(imageName, posPath.Length + 1)
        Else
            b = imageName
        End If

        shortImageFileName = b
    End Function
    ''' <summary>
    ''' Enters a special mode. It resets the special-point count and records the counters, the open
    ''' group and the caller's button colour, so that specialModeDataTerminate can drop the points
    ''' added during the mode.
    ''' </summary>
    Public Sub specialModeDataSetup(ByRef specialSelect As specialModeT, _
                                  ByRef cmdBackColor As Color)

        freePointAtSpecialModeStart = nextFreePoint
        SpecialModeIs = specialSelect
        specialPoints = 0
        'Save the data which is expected to be changed in special mode
        dataAtSpecialModeStart.groups = groups()
        dataAtSpecialModeStart.nextFreePoint = nextFreePoint
        dataAtSpecialModeStart.nextFreeGroup = nextFreeGroup
        dataAtSpecialModeStart.nextFreeFamilyNumber = nextFreeFamilyNumber
        dataAtSpecialModeStart.cg = cg
        dataAtSpecialModeStart.cr = cr
        dataAtSpecialModeStart.oldCmdBackColor = cmdBackColor
    End Sub

    ''' <summary>
    ''' Pixel distance, rounded to an integer, between the first and the last special-use point in
    ''' index order; (0,0) and (3,4) give 5. It returns 0 when fewer than two such points exist.
    ''' </summary>
    Public Function getSpecialModePointsDistance() As Integer
        Dim currMemb As Integer
        Dim p1 As Integer
        Dim p2 As Integer
        Dim dx As Integer
        Dim dy As Integer
        On Error GoTo ERR1

        For currMemb = 1 To nextFreePoint - 1
            If p(currMemb).forSpecialUse Then
                If p1 = 0 Then
                    p1 = currMemb
                Else
                    p2 = currMemb
                End If
            End If
        Next

        If Not p1 = 0 And Not p2 = 0 Then
            dx = Math.Abs(p(p1).x - p(p2).x)
            dy = Math.Abs(p(p1).y - p(p2).y)
            getSpecialModePointsDistance = CInt(Math.Sqrt(dx * dx + dy * dy))
        End If

ERR1:
    End Function

    ''' <summary>
    ''' Leaves a special mode. It clears the first and the last special-use point and puts back the
    ''' counters and open group from the snapshot, so later saves reuse the freed indexes. It also
    ''' hands back the saved button colour. The mode is reset to none even when an error occurs.
    ''' </summary>
    Public Sub specialModeDataTerminate(ByRef oldCmdBackColor As Color)
        Dim currMemb As Integer
        Dim p1 As Integer
        Dim p2 As Integer

        On Error GoTo ERR1

        For currMemb = 1 To nextFreePoint - 1
            If p(currMemb).forSpecialUse Then
                If p1 = 0 Then
                    p1 = currMemb
                Else
                    p2 = currMemb
                End If
            End If
        Next

        If p1 <> 0 Then
            clearPoint(p1)
        End If

        If p2 <> 0 Then
            clearPoint(p2)
        End If

        _groups = dataAtSpecialModeStart.groups
        nextFreePoint = dataAtSpecialModeStart.nextFreePoint
        nextFreeGroup = dataAtSpecialModeStart.nextFreeGroup
        nextFreeFamilyNumber = dataAtSpecialModeStart.nextFreeFamilyNumber
        cg = dataAtSpecialModeStart.cg
        cr = dataAtSpecialModeStart.cr
        oldCmdBackColor = dataAtSpecialModeStart.oldCmdBackColor
ERR1:
        SpecialModeIs = specialModeT.eNOSPECIALMODE
        specialPoints = 0
    End Sub
    ''' <summary>
    ''' Returns the coordinates of the first and the last special-use point in index order. With
    ''' fewer than two, the result is False and the outputs are left untouched.
    ''' </summary>
    Public Function getAutoModeEnclosingPoints(ByRef x1 As Integer, ByRef y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer) As Boolean
        'returns true for valid points
        Dim currMemb As Integer
        Dim p1 As Integer
        Dim p2 As Integer
        On Error GoTo ERR1

        For currMemb = 1 To nextFreePoint - 1
            If p(currMemb).forSpecialUse Then
                If p1 = 0 Then
                    p1 = currMemb
                Else
                    p2 = currMemb
                End If
            End If
        Next
        If Not p1 = 0 And Not p2 = 0 Then
            x1 = p(p1).x
            y1 = p(p1).y

            x2 = p(p2).x
            y2 = p(p2).y

            getAutoModeEnclosingPoints = True
        End If
ERR1:
    End Function

    ''' <summary>
    ''' True as soon as one live standard point lies between the pair according to
    ''' isTrialPointBetweenTwoOthers.
    ''' </summary>
    Public Function insidePointsExist(ByRef aPair As aPairT) As Boolean
        Dim nextIx As Integer
        For nextIx = 1 To nextFreePoint - 1
            If p(nextIx).deleted Then
            ElseIf p(nextIx).pointType <> CooRparameters.ePointTypeT.eSTDPNT Then
            ElseIf isTrialPointBetweenTwoOthers(aPair.x1, aPair.y1, aPair.x2, aPair.y2, p(nextIx).x, p(nextIx).y) Then
                insidePointsExist = True
                Exit For
            End If
        Next
    End Function
    Public Function pointInBetween(ByRef aPoint As mPoint, ByRef enclosingPair As aPairT) As Boolean
        'Check for inside any new ring pair
        pointInBetween = isTrialPointBetweenTwoOthers(enclosingPair.x1, enclosingPair.y1, enclosingPair.x2, enclosingPair.y2, _
                                   aPoint.x, aPoint.y)

    End Function

    ''' <summary>
    ''' Year of the first point of the chain, derived by yearDatedReCalc from yearOfDatedPoint.
    ''' </summary>
    Private _yearDated As Integer
    ''' <summary>
    ''' Year assigned to the point flagged as dateHolder.
    ''' </summary>
    Private yearOfDatedPoint As Integer
    ''' <summary>
    ''' A first pass counts rings from the chain start to the date holder's group, with each
    ''' standard group head adding 1 plus its zero years; this sets _yearDated = yearOfDatedPoint +
    ''' offset - 1. A second pass gives each standard group head a year counting down from
    ''' _yearDated, after subtracting its own zero years. Example: holder in the third group, no
    ''' zero years, year 2000 gives offset 3 and first year 2002, then 2001 and 2000. A call
    ''' arriving during an update returns at once.
    ''' </summary>
    Public Sub yearDatedReCalc()
        'Actual tree year is recalculated from yearOfDatedPoint at any change of data.

        Static inUpdate As Boolean

        Dim seasWoodGroup As Boolean
        Dim isDated As Boolean
        Dim FirstDategroup As Boolean
        Dim rv As Integer, InGroup As Boolean
        If Not dated Then Exit Sub
        If inUpdate Then Exit Sub
        inUpdate = True
        Dim startPoint As Integer = 0
        Dim offsetPoint As Integer = 0
        isDated = False

        If giveMePoints() Then
            FirstDategroup = True
            ' The flag named seasWoodGroup is nextPoint's last-group-member flag, so
            ' FirstDategroup is True exactly at each group's first point.
            Do While nextPoint(startPoint, seasWoodGroup)
                If FirstDategroup Then
                    InGroup = Not seasWoodGroup Or (CooRparameters.groupedData And inUnClosedGroup(startPoint))
                    FirstDategroup = False
                    If isPointType(p(startPoint)) = CooRparameters.ePointTypeT.eSTDPNT Then
                        offsetPoint += (1 + CooRTreelib.zeroYears(p(startPoint).lbl))
                    End If
                End If
                If p(startPoint).dateHolder Then
                    isDated = True
                    Exit Do
                End If
                If seasWoodGroup Then FirstDategroup = True
            Loop
            ' If no date holder is found, the previous _yearDated is kept.
            If isDated Then
                _yearDated = yearOfDatedPoint + offsetPoint - 1
            End If
            rv = _yearDated
            ' Then start from the beginning updating data
            If Not giveMePoints() Then
                GoTo lates
            End If
            FirstDategroup = True
            startPoint = 0
            Do While nextPoint(startPoint, seasWoodGroup)
                If FirstDategroup Then
                    FirstDategroup = False
                    If isPointType(p(startPoint)) = CooRparameters.ePointTypeT.eSTDPNT Then
                        rv -= CooRTreelib.zeroYears(p(startPoint).lbl)
                        p(startPoint).year = rv
                        rv -= 1
                        p(startPoint).showYear = True
                    End If
                End If
                If seasWoodGroup Then FirstDategroup = True
            Loop
            frmMain.setlblFilenames("", frmMain.dataPOSFilenameWithYear(), "", "", "")
        End If

lates:
        inUpdate = False
    End Sub
    Private _dated As Boolean = False

    Public ReadOnly Property dated() As Boolean
        Get
            Return _dated
        End Get
    End Property
    Public Function yearDated() As Integer
        Return _yearDated
    End Function

    ''' <summary>
    ''' Dates the data with newYear at the first point, or at byPointIx when one is given. With the
    ''' ring-width curve shown and a dated reference tree, it moves the sample curve to line up the
    ''' years; a reference yearDatedTree of 2010 with newYear 2005 gives an offset of 5.
    ''' </summary>
    Public Sub setYearDatedByDatabox(ByVal newYear As Integer, Optional ByVal byPointIx As Integer = -1)
        If byPointIx = -1 Then
            setDatingYearForPoint(0, newYear)
            If CooRparameters.p_enableRingWidthCurveDisplay And _
                            frmMain.refTree.years > 0 And _
                            frmMain.refTree.dated Then
                Dim moveSampleTreeWid As Integer = frmMain.refTree.yearDatedTree - newYear
                frmMain.setOffset(moveSampleTreeWid, False)
            End If
        Else
            Dim wasDated As Boolean = _dated
            Dim oldheadyear As Integer = _yearDated - newYear
            setDatingYearForPoint(byPointIx, newYear)
            If CooRparameters.p_enableRingWidthCurveDisplay And _
                            frmMain.refTree.years > 0 And _
                            frmMain.refTree.dated Then
                ' If the data was already dated, the offset uses the recalculated first-ring year
                ' rather than newYear, because newYear now belongs to the chosen point.
                If wasDated Then
                    frmMain.setOffset(frmMain.refTree.yearDatedTree - yearDated(), False)
                Else
                    Dim moveSampleTreeWid As Integer = _
                        frmMain.refTree.yearDatedTree - newYear
                    frmMain.setOffset(moveSampleTreeWid, False)
                End If
            End If
        End If
    End Sub
    Public Sub setYearDatedByOffset(ByVal newYear As Integer)
        setDatingYearForPoint(0, newYear)
    End Sub

    ''' <summary>
    ''' Clears all other date flags first, so exactly one point holds the date, and then recomputes
    ''' the years.
    ''' </summary>
    Public Sub setDatingYearForPoint(ByVal pointIx As Integer, ByVal y As Integer)
        'If pointIx is 0, the first point holds the date.
        set_NOT_Dated()

        If pointIx = 0 Then pointIx = 1

        yearOfDatedPoint = y
        _dated = True
        p(pointIx).dateHolder = True

        yearDatedReCalc()
    End Sub

    Public Sub set_NOT_Dated()
        Dim ix As Integer
        For ix = 1 To nextFreePoint - 1
            p(ix).dateHolder = False
        Next
        _dated = False
        _yearDated = 0
        yearOfDatedPoint = 0
    End Sub


    ''' <summary>
    ''' Returns 0 when the data is not dated; index 0 asks for the first-ring year.
    ''' </summary>
    Public Function pointYear(ByVal ix As Integer) As Integer
        If dated Then
            If ix = 0 Then
                pointYear = yearDated()
            Else
                pointYear = p(ix).year
            End If
        End If
    End Function

    ''' <summary>
    ''' Euclidean pixel distance multiplied by mm(1), the value mm gives for a single pixel.
    ''' </summary>
    Private Function distance(ByVal p1 As mPoint, ByVal p2 As mPoint) As Double
        Dim dx As Double, dy As Double
        dx = System.Math.Abs(p1.x - p2.x)
        dy = System.Math.Abs(p1.y - p2.y)
        distance = Math.Sqrt(dx * dx + dy * dy) * mm(1)
    End Function

    Public Function distanceInPixels(ByVal p1 As Point, ByVal p2 As Point) As Double
        Dim dx As Double, dy As Double
        dx = System.Math.Abs(p1.X - p2.X)
        dy = System.Math.Abs(p1.Y - p2.Y)
        distanceInPixels = Math.Sqrt(dx * dx + dy * dy)
    End Function

    ''' <summary>
    ''' Rebuilds the sample tree's ring widths from the chain. Walking from the start point, each
    ''' enabled standard group head closes one width measured from the previous ring border,
    ''' followed by one zero width per zero year in its label. It returns False in a special mode or
    ''' with an open group, and also when no usable start exists. With the ring-width curve shown,
    ''' it then recalculates the curve data, offset and correlations.
    ''' </summary>
    Public Function calculateSampleTreeWidths() As Boolean
        Dim singleRingWidth As Double
        Dim accepted As Boolean
        Dim startGapPoint As mPoint
        Dim ix As Integer
        Dim singleGap As Boolean
        Dim endOfData As Boolean
        Dim grpMember As Boolean
        Dim lbl As String
        Dim zeroYearsCount As Integer
        Dim j As Integer
        Dim offst As Integer

        Dim rv As Boolean = False

        rv = True
        If SpecialMode() OrElse unclosedGroup() Then
            rv = False
        End If
        If Not rv Then Return False

        On Error GoTo Exit1
        accepted = False
        singleRingWidth = 0
        startGapPoint.disabled = True

        updateRingNumbers()
        frmMain.sampleTree.resetYearsAndWidths()

        ix = startPoint()

        If ix = 0 Then Exit Function
        If Not selectPoint(ix, grpMember) Then Exit Function
        Dim i As Integer = ix
        startGapPoint = p(i)
        singleGap = False
        Do Until endOfData
            If Not nextPoint(i, grpMember) Then
                endOfData = True
                Exit Do
            End If

            ' Marker and seasonwood group heads contribute no width.
            If p(i).pointType = CooRparameters.ePointTypeT.eMARKPNT _
                   Or p(i).pointType = CooRparameters.ePointTypeT.eSEASONWOODPNT Then Continue Do
            lbl = p(i).lbl
            ' Disabled points labelled %gap come in pairs: the first adds the distance up to it,
            ' and the second becomes the new measuring origin, so the gap between them is left
            ' out. Example: border at x 0, gap points at 30 and 80, next border at 100 gives a
            ' width of 30 + 20 = 50 pixels before the mm(1) factor.
            If p(i).disabled And InStr(lbl, "%gap") > 0 Then
                If singleGap Then
                    startGapPoint = p(i)
                    singleGap = False
                Else
                    singleRingWidth = singleRingWidth + distance(startGapPoint, p(i))
                    singleGap = True
                End If
            Else
                If Not p(i).disabled Then
                    ' Right after the first point of a gap, the width measured up to that point is
                    ' accepted unchanged.
                    If singleGap Then
                        singleGap = False
                    Else
                        singleRingWidth = singleRingWidth + distance(startGapPoint, p(i))
                    End If
                    frmMain.sampleTree.acceptWidth(singleRingWidth)

                    singleRingWidth = 0
                    startGapPoint = p(i)
                    zeroYearsCount = 0
                    If CooRTreelib.zeroYears(p(i).lbl, zeroYearsCount) Then
                        For j = 1 To zeroYearsCount
                            frmMain.sampleTree.acceptWidth(0)
                        Next
                    End If
                End If
                ' The remaining members of the group move the measuring origin to their last
                ' enabled point, so a coordinate jump adds nothing to the next width.
                While Not grpMember
                    If Not nextPoint(i, grpMember) Then
                        endOfData = True
                        Exit While
                    End If

                    If Not p(i).disabled Then
                        startGapPoint = p(i)
                    End If
                End While
            End If
        Loop
        ' after the year is set
        If p_enableRingWidthCurveDisplay Then
            ' Curve offset: undated data keeps the current offset, dated data with a dated
            ' reference that has years uses the year difference, and all other cases use 0.
            If Not dated Then
                offst = isFrmMain.offset
            ElseIf isFrmMain.refTree.dated And isFrmMain.refTree.years > 0 Then
                offst = frmMain.refTree.yearDatedTree - yearDated()
            Else
                offst = 0
            End If
            frmMain.sampleTree.calcDW()

            frmMain.sampleTree.setupHeavyDeTrending()

            frmMain.setOffset(offst, False)

            ' If blockCorrelationCalculus fails, the sample tree is left with no block correlation
            ' values.
            If Not blockCorrelationCalculus(frmMain.offset, 20, 10, frmMain.sampleTree.blockCorrValue) Then
                frmMain.sampleTree.blockCorrValue = Nothing
            End If

            If isFrmMain.refTree.years > 0 And isFrmMain.sampleTree.years > 0 Then
                frmMain.calcAndPlotCorr()
            End If
        End If
        Return True
Exit1:
    End Function

    ''' <summary>
    ''' Repeats the width walk and curve updates of calculateSampleTreeWidths. The only difference
    ''' is the offset: dated data uses the reference year difference whenever the reference has
    ''' years, even if the reference is not dated, and otherwise the offset stays 0.
    ''' </summary>
    Public Function extractCIDataFromLoadedPosfile() As Boolean
        Dim singleRingWidth As Double
        Dim accepted As Boolean
        Dim startGapPoint As mPoint
        Dim ix As Integer
        Dim singleGap As Boolean
        Dim endOfData As Boolean
        Dim grpMember As Boolean
        Dim lbl As String
        Dim offset As Integer

        Dim rv As Boolean = False

        rv = True
        If SpecialMode() OrElse unclosedGroup() Then
            rv = False
        End If
        If Not rv Then Return False

        On Error GoTo Exit1
        accepted = False
        singleRingWidth = 0
        startGapPoint.disabled = True

        updateRingNumbers()
        frmMain.sampleTree.resetYearsAndWidths()

        ix = startPoint()

        If ix = 0 Then Exit Function
        If Not selectPoint(ix, grpMember) Then Exit Function
        Dim i As Integer = ix
        startGapPoint = p(i)
        singleGap = False
        Do Until endOfData
            If Not nextPoint(i, grpMember) Then
                endOfData = True
                Exit Do
            End If

            If p(i).pointType = CooRparameters.ePointTypeT.eMARKPNT _
                   Or p(i).pointType = CooRparameters.ePointTypeT.eSEASONWOODPNT Then Continue Do
            lbl = p(i).lbl
            If p(i).disabled And InStr(lbl, "%gap") > 0 Then
                If singleGap Then
                    startGapPoint = p(i)
                    singleGap = False
                Else
                    singleRingWidth = singleRingWidth + distance(startGapPoint, p(i))
                    singleGap = True
                End If
            Else
                If Not p(i).disabled Then
                    If singleGap Then
                        singleGap = False
                    Else
                        singleRingWidth = singleRingWidth + distance(startGapPoint, p(i))
                    End If

                    frmMain.sampleTree.acceptWidth(singleRingWidth)

                    singleRingWidth = 0
                    startGapPoint = p(i)

                    Dim zeroYearsCount As Integer = 0
                    If CooRTreelib.zeroYears(p(i).lbl, zeroYearsCount) Then
                        Dim x As Integer
                        For x = 1 To zeroYearsCount
                            frmMain.sampleTree.acceptWidth(0)
                        Next
                    End If

                End If
                While Not grpMember
                    If Not nextPoint(i, grpMember) Then
                        endOfData = True
                        Exit While
                    End If

                    If Not p(i).disabled Then
                        startGapPoint = p(i)
                    End If
                End While
            End If
        Loop

        ' after the year is set
        If p_enableRingWidthCurveDisplay Then
            'should only be necessary for calculating dw

            If Not dated Then
                offset = isFrmMain.offset
            ElseIf isFrmMain.refTree.years > 0 Then
                offset = frmMain.refTree.yearDatedTree - yearDated()
            End If

            frmMain.sampleTree.calcDW()
            frmMain.sampleTree.setupHeavyDeTrending()

            frmMain.setOffset(offset, False)
            If Not blockCorrelationCalculus(frmMain.offset, 20, 10, frmMain.sampleTree.blockCorrValue) Then
                frmMain.sampleTree.blockCorrValue = Nothing
            End If

            If isFrmMain.refTree.years > 0 And isFrmMain.sampleTree.years > 0 Then
                frmMain.calcAndPlotCorr()
            End If
        End If

        Return True
Exit1:
    End Function
End Module
