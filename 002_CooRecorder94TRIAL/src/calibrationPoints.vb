''' <summary>
''' Collects calibration point pairs (a shade in the current image and the shade it should map to),
''' fits a regression curve through them per color, and writes the result into a calibration holder.
''' Points arrive either from point files, through loadCalibrationPointsFromFile, or are produced by
''' pairing the collectors of the current image with those of a reference image and written to such
''' a file. The module-level holder array and the point-group counter are shared state:
''' emptyCalibrationPoints resets them, makeCalibrationPointsHolder must run before points are
''' saved, and each opened file starts a new point group. CColor holds one color channel value in
''' original, linear and sRGB forms and picks which form to report from the calibration state and
''' the setup form's options.
''' </summary>
Module calibrationPoints
    ''' <summary>
    ''' Four per-color point holders, indexed 0 to 3; stays Nothing until
    ''' makeCalibrationPointsHolder runs.
    ''' </summary>
    Public calibrationPointHolder() As calibrationPointHolderT
    ''' <summary>
    ''' Point-group number stamped on every saved point; incremented once per opened file, so the
    ''' first file after a reset gives group 1.
    ''' </summary>
    Private _currentPointGroupNumber As Integer = 0
    ''' <summary>
    ''' Accumulates one "#C fileName" line per opened point file.
    ''' </summary>
    Public pointsFileList As String = ""
    Public Sub emptyCalibrationPoints()
        calibrationPointHolder = Nothing
        _currentPointGroupNumber = 0
        pointsFileList = ""
    End Sub
    ''' <summary>
    ''' Does nothing if the holders already exist, so points already loaded survive repeated calls.
    ''' </summary>
    Public Sub makeCalibrationPointsHolder()
        If calibrationPointHolder IsNot Nothing Then Return
        ReDim calibrationPointHolder(3)
        For i As Integer = 0 To 3
            calibrationPointHolder(i) = New calibrationPointHolderT(i)
        Next
    End Sub
    ''' <summary>
    ''' Runs before any point of the file is read, so that file's points carry the new group number.
    ''' </summary>
    Public Sub tellNewPointfileOpened(ByVal fileName As String)
        _currentPointGroupNumber += 1
        pointsFileList &= "#C " & fileName & vbCrLf
    End Sub
    ''' <summary>
    ''' Needs makeCalibrationPointsHolder to have run, because the holder array is indexed without a
    ''' Nothing check.
    ''' </summary>
    Public Sub saveCalibrationPoint(ByVal colIx As Integer, ByVal _fromShade As Integer, ByVal _toShade As Integer)
        calibrationPointHolder(colIx).savePoint(_fromShade, _toShade, _currentPointGroupNumber)
    End Sub
    Public Sub checkMaxValuesOfCalibrationPointHolders()
        If calibrationPointHolder Is Nothing Then Return
        For i As Integer = 0 To 3
            If calibrationPointHolder(i) IsNot Nothing Then calibrationPointHolder(i).checkMaxValues()
        Next
    End Sub

    ''' <summary>
    ''' Fits and stores a curve for each of the four colors. It then marks calibration available
    ''' even if every color was skipped for having no points.
    ''' </summary>
    Public Sub loadPointsIntoRegressionAndSavecurves(ByVal myCalibrationHolder As CooRecorder94TRIAL.calibrationLookup.clsCalibrationHolder, ByVal order As Integer, ByVal addEndPoints As Boolean)
        If calibrationPointHolder Is Nothing Then Return
        For i As Integer = 0 To 3
            loadRegressionAndSaveCurve(myCalibrationHolder, i, order, addEndPoints)
        Next
        myCalibrationHolder.calibrationAvailable = True
    End Sub
    Public Sub loadRegressionAndSaveCurve(ByVal myCalibrationHolder As CooRecorder94TRIAL.calibrationLookup.clsCalibrationHolder, ByVal colorIx As Integer, ByVal order As Integer, ByVal addEndPoints As Boolean)
        If calibrationPointHolder Is Nothing Then Return
        If calibrationPointHolder(colorIx) Is Nothing Then Exit Sub
        ' A color with no saved points is skipped and leaves its earlier values in the calibration
        ' holder unchanged.
        If calibrationPointHolder(colorIx).nextPointIx <= 0 Then Exit Sub

        ' The order matters: the regression object is built here, end points may be added to it,
        ' and only then is the curve sampled. saveRegressionCurve depends on trendReg having been
        ' created by this call.
        calibrationPointHolder(colorIx).loadPointsIntoRegressionObject(order)
        calibrationPointHolder(colorIx).withENDPOINTS = addEndPoints
        If addEndPoints Then calibrationPointHolder(colorIx).addEndPointsToTrendReg()
        calibrationPointHolder(colorIx).saveRegressionCurve(myCalibrationHolder)
    End Sub

    Function loadCalibrationPointsFromFile(ByVal myCalibrationHolder As CooRecorder94TRIAL.calibrationLookup.clsCalibrationHolder, ByVal fileName As String, ByRef errMsg As String) As Boolean
        Dim toShade As Integer
        Dim fromShade As Integer
        Dim type As String
        Dim pFile As Integer
        ' Points read before any "#C COLOR=" line are filed under the color returned for "B".
        Dim colIx As Integer = calibrationLookup.colorIndex("B")
        Dim holdValuesArePercentages As Boolean = False
        Dim buff, word1, word2 As String
        Dim posLine As Integer

        errMsg = ""
        If Not lookfile(fileName) Then
            errMsg = "No such file as " & fileName
            Return False
        End If

        pFile = FreeFile()
        ' Called before the header check, so a rejected curves file still advances the group
        ' counter and appears in pointsFileList.
        tellNewPointfileOpened(fileName)
        FileOpen(pFile, fileName, OpenMode.Input)
        While Not EOF(pFile)
            buff = LineInput(pFile)
            posLine = 1
            word1 = getword(buff, posLine)
            word2 = getword(buff, posLine)
            If word1 = "#C" Then
                ' Only this keyword is compared case-insensitively. The COLOR= prefix and
                ' COLORCORRECTION=YES must match case exactly.
                If UCase(word2) = "CALIBRATIONCURVES" Then
                    MsgBox("This is a calibration CURVES file!")
                    FileClose(pFile)
                    Return False
                ElseIf word2.StartsWith("COLOR=") Then
                    type = Mid(word2, 7)
                    colIx = calibrationLookup.colorIndex(type)
                    ' H, S and L values are fractions and are scaled by 255 below. Other types are
                    ' taken as shades as they stand.
                    holdValuesArePercentages = type.StartsWith("H") Or type.StartsWith("S") Or type.StartsWith("L")
                End If
                If word2 = "COLORCORRECTION=YES" Then myCalibrationHolder.withColorCorrection = True
            ElseIf isIntOrFloat(word1) And isIntOrFloat(word2) Then
                If holdValuesArePercentages Then
                    ' Example: with COLOR=S, the line "0.4 0.6" stores the pair 102 and 153.
                    fromShade = CVal(word1) * 255
                    toShade = CVal(word2) * 255
                Else
                    fromShade = word1
                    toShade = word2
                End If
                saveCalibrationPoint(colIx, fromShade, toShade)
            End If
        End While
        FileClose(pFile)
        ' Raises maxCalibratedShade of each holder to the largest target shade loaded.
        checkMaxValuesOfCalibrationPointHolders()
        Return True
    End Function
    ''' <summary>
    ''' Checks whether the current image may be paired with the reference image. A reference tree
    ''' with years must exist, and every enabled reference collector needs an enabled current
    ''' collector at the same index, with the same first channel letter and data on both sides. On
    ''' success, the integer in txtOffset is returned through offset.
    ''' </summary>
    Private Function createCalibrationPairsPermit(ByRef offset As Integer, ByRef errMsg As String) As Boolean
        Dim corr As String
        Dim offsetText As String
        Dim col As Integer
        Dim colMax As Integer
        Dim CJ As Integer
        Dim collectorsSavedinReference As Integer = 0
        Dim collectorsSavedToo As Integer = 0
        Dim refCorrelText, refOffsetText As String
        Dim posL As Integer
        Dim refCorrel, refOffset As Double

        errMsg = ""
        colMax = p_CICollector.Length - 1
        If frmMain.refTree Is Nothing OrElse frmMain.refTree.years = 0 Then
            errMsg = "You should set up your reference sample as your reference when having" & vbCrLf &
            """Enable Ring width curve display"" checked"
            Return False
        End If
        If p_CICollectorReference IsNot Nothing Then
            For CJ = 0 To colMax
                If p_CICollectorReference(CJ) IsNot Nothing AndAlso
                   p_CICollectorReference(CJ).collectorEnabled Then
                    collectorsSavedinReference += 1
                    If p_CICollector(CJ) IsNot Nothing AndAlso
                       p_CICollector(CJ).collectorEnabled AndAlso
                       Mid(p_CICollector(CJ).channel, 1, 1) = Mid(p_CICollectorReference(CJ).channel, 1, 1) AndAlso
                       (p_CICollector(CJ).CIDatas > 0 And p_CICollectorReference(CJ).CIDatas > 0) Then
                        collectorsSavedToo += 1
                    End If
                End If
            Next
        End If
        If collectorsSavedinReference = 0 Then
            errMsg = "There is no saved CI calibration data from a reference image."
            Return False
        ElseIf collectorsSavedinReference <> collectorsSavedToo Then
            ' The message only records the mismatch. The return happens at the shared errMsg check
            ' that follows.
            errMsg = "The saved CI calibration data from a reference image is not compatible with the CI data of the current image." & vbCrLf &
            "Either different number of enabled CI collectors or differences in color between the collectors or no data generated."
        End If
        If errMsg <> "" Then Return False

        offsetText = frmMain.txtOffset.Text
        corr = frmMain.cmdCorr.Text
        posL = 1
        ' cmdCorr's text holds two numbers separated by "/". The first goes to refCorrel and the
        ' second to refOffset.
        refCorrelText = scanto(corr, posL, "/"c)
        posL = posL + 1
        refOffsetText = scanto(corr, posL, "/"c)
        If isIntOrFloat(refCorrelText) And isIntOrFloat(refOffsetText) And isInteger(offsetText, offset) Then
            refCorrel = CVal(refCorrelText)
            refOffset = CVal(refOffsetText)
            ' Example: "0.70/5.5" passes on both limits, "0.50/7.0" passes on the second value
            ' alone, and "0.60/6.0" fails.
            If (refOffset > 5 And refCorrel > 0.65) Or refOffset > 6.5 Then Return True
            errMsg = "The measurements of your current sample do not seem to correlate properly to your reference."
        Else
            errMsg = "There seems to be a problem with the correlation between your sample and the reference."
        End If
        Return False
    End Function
    ''' <summary>
    ''' Repeats the collector compatibility count, then writes point pairs per color in the order R,
    ''' G, B, K. With an empty fileName nothing is written and no message is shown. The return value
    ''' then only reports whether any color had usable collectors.
    ''' </summary>
    Private Function retrieveAndSaveAllCalibrationPoints(ByVal fileName As String, ByVal offset As Integer, ByVal colorCorrection As Boolean, ByRef errMsg As String) As Boolean
        Dim file As Integer
        Dim txt, thisColor As String
        Dim colsSavedInRef As Integer = 0
        Dim col As Integer
        Dim colMax As Integer
        Dim collectorsSavedToo As Integer = 0
        Dim allSaved As Boolean
        Dim myMessage As String

        errMsg = ""
        colMax = p_CICollector.Length - 1
        For col = 0 To colMax
            If p_CICollectorReference(col) IsNot Nothing AndAlso
               p_CICollectorReference(col).collectorEnabled Then
                colsSavedInRef = colsSavedInRef + 1
                If p_CICollector(col) IsNot Nothing AndAlso
                   p_CICollector(col).collectorEnabled AndAlso
                   Mid(p_CICollector(col).channel, 1, 1) = Mid(p_CICollectorReference(col).channel, 1, 1) AndAlso
                   (p_CICollector(col).CIDatas > 0 And p_CICollectorReference(col).CIDatas > 0) Then
                    collectorsSavedToo += 1
                End If
            End If
        Next
        If collectorsSavedToo <> colsSavedInRef Or collectorsSavedToo = 0 Then
            errMsg = "No data generated or enabled!"
            Return False
        End If
        allSaved = False
        txt = ""
        file = -1
        If fileName <> "" Then
            file = FreeFile()
            FileOpen(file, fileName, OpenMode.Output)
            ' These header lines are the ones loadCalibrationPointsFromFile recognises. The
            ' CALIBRATIONPOINTS word is not the CALIBRATIONCURVES marker that the loader rejects.
            PrintLine(file, "#C CooRecorder calibration points")
            If colorCorrection Then PrintLine(file, "#C COLORCORRECTION=YES")
            PrintLine(file, "#C CALIBRATIONPOINTS")
        End If
        thisColor = "R"
        If setupToRetrieveAndSaveCalibrationPoints(file, offset, thisColor) Then txt &= thisColor
        thisColor = "G"
        If setupToRetrieveAndSaveCalibrationPoints(file, offset, thisColor) Then txt &= thisColor
        thisColor = "B"
        If setupToRetrieveAndSaveCalibrationPoints(file, offset, thisColor) Then txt &= thisColor
        thisColor = "K"
        If setupToRetrieveAndSaveCalibrationPoints(file, offset, thisColor) Then txt &= thisColor
        If file >= 0 Then FileClose(file)
        ' txt lists the letters of each color saved, for example "RGB", and is used in the message
        ' below.
        allSaved = (txt <> "")
        If fileName <> "" Then
            If txt <> "" Then
                myMessage = "Calibration points for " & txt & " color(s) saved in" & vbCrLf &
                fileName & vbCrLf & vbCrLf &
                "You might create calibration point files also from other samples and then" & vbCrLf &
                "add them together to create a calibration curve." & vbCrLf &
                "Use ""Calibration curve handling"" and ""Load calibration points from file"""
                MsgBox(myMessage)
            Else
                MsgBox("Calibration points could not be saved!")
            End If
        End If
        Return allSaved
    End Function

    ''' <summary>
    ''' Writes the "#C COLOR=" header once, just before the first collector whose channel starts
    ''' with thisColor. It returns True only when at least one collector matched and every matching
    ''' collector reported success.
    ''' </summary>
    Private Function setupToRetrieveAndSaveCalibrationPoints(ByVal f As Integer, ByVal offset As Integer, ByVal thisColor As String) As Boolean
        Dim collector As CICollector = Nothing
        Dim allSaved As Boolean = False
        Dim colorSaved As Boolean
        colorSaved = True
        For CIIndex As Integer = 1 To p_CICollectors
            collector = p_CICollector(CIIndex)
            If collector IsNot Nothing AndAlso collector.collectorEnabled AndAlso collector.CIDatas > 0 AndAlso
               Mid(collector.channel, 1, 1) = Mid(thisColor, 1, 1) Then
                If Not allSaved Then
                    If f >= 0 Then PrintLine(f, "#C COLOR=" & thisColor)
                    allSaved = True
                End If
                If Not retrieveAndSaveCICalibrationPoints(f, CIIndex, offset) Then colorSaved = False
            End If
        Next
        Return colorSaved And allSaved
    End Function
    ''' <summary>
    ''' Pairs the two collectors' samples shifted by offset, then prints "current  reference"
    ''' original colors on one line per pair. The loader reads the first number as fromShade and the
    ''' second as toShade, so the curve maps current shades onto reference shades.
    ''' </summary>
    Private Function retrieveAndSaveCICalibrationPoints(ByVal f As Integer, ByVal CIIndex As Integer, ByVal offset As Integer) As Boolean
        Dim reference As CICollector = p_CICollectorReference(CIIndex)
        Dim actual As CICollector = p_CICollector(CIIndex)
        Dim delta As Integer
        Dim points As Integer = 0
        Dim BIx As Integer
        Dim pointA, pointB As Integer

        points = 0
        ' Example: with offset 3, the current sample starts at index 3 and the reference at 0.
        ' With offset -2, the reference starts at 2 and the current at 0.
        If offset >= 0 Then
            delta = 0 : BIx = offset
        Else
            delta = 0 - offset : BIx = 0
        End If
        Dim collColor As Integer = reference.colorIx
        ' Stops when either side runs out. For example, with offset 3, 10 reference samples and 8
        ' current ones, current indexes 3 to 7 pair with reference 0 to 4, giving 5 lines.
        While delta <= reference.CIDatas - 1 And BIx <= actual.CIDatas - 1
            pointA = actual.item(BIx).origColor
            pointB = reference.item(delta).origColor
            If f >= 0 Then PrintLine(f, pointA.ToString & "  " & pointB.ToString)
            BIx += 1 : delta += 1
        End While
        Return True
    End Function

    ''' <summary>
    ''' Stores one color's points in parallel arrays that share one index. lastPointIx is always
    ''' nextPointIx - 1, and getPoint treats indexes up to lastPointIx as valid.
    ''' </summary>
    Public Class calibrationPointHolderT
        Public colorIx As Integer
        ''' <summary>
        ''' Upper bound -1 gives an empty array, so the first savePoint grows it.
        ''' </summary>
        Public fromShade(-1) As Integer
        Public toShade(-1) As Integer
        Public pointGroup(-1) As Integer
        Public lastPointIx As Integer = -1
        Public nextPointIx As Integer = 0
        Private trendReg As RegressionObject = Nothing
        Public trendRegORDER As Integer = 2
        Public withENDPOINTS As Boolean = True
        Public Const maxShade As Integer = 255
        ''' <summary>
        ''' Starts at maxShade and is only raised by Math.Max, so it never drops below 255.
        ''' </summary>
        Public maxCalibratedShade As Integer = maxShade
        Public Sub checkMaxValues()
            Dim _fromShade, _pointGroup, _toShade As Integer
            Dim j As Integer = 0
            While getPoint(j, _fromShade, _toShade, _pointGroup)
                maxCalibratedShade = Math.Max(maxCalibratedShade, _toShade)
                j += 1
            End While
        End Sub
        Public Sub New(ByVal ix As Integer)
            colorIx = ix
        End Sub
        Public Sub savePoint(ByVal _fromShade As Integer, ByVal _toShade As Integer, ByVal _pointGroup As Integer)
            Dim newSize As Integer
            If nextPointIx >= fromShade.Length Then
                ' Capacity grows by 50 slots at a time, for example from 0 to 50 on the first
                ' point and from 50 to 100 on the fifty-first. All three arrays are resized
                ' together to keep them parallel.
                newSize = fromShade.Length + 50
                ReDim Preserve fromShade(0 To newSize - 1)
                ReDim Preserve toShade(0 To newSize - 1)
                ReDim Preserve pointGroup(0 To newSize - 1)
            End If
            fromShade(nextPointIx) = _fromShade
            toShade(nextPointIx) = _toShade
            pointGroup(nextPointIx) = _pointGroup
            lastPointIx = nextPointIx
            nextPointIx += 1
        End Sub
        Public Function loadPointsIntoRegressionObject(ByVal order As Integer) As RegressionObject
            Dim j As Integer = 0
            Dim f, t As Integer
            trendRegORDER = order
            trendReg = New RegressionObject(order)
            f = 0 : t = 0
            ' The literal 0 fills the ByRef group argument, and the group returned is discarded.
            While getPoint(j, f, t, 0)
                trendReg.XYAdd(f, t)
                j += 1
            End While
            Return trendReg
        End Function
        Public Sub addEndPointsToTrendReg()
            ' Anchors the curve at black and white, so the fit passes close to (0,0) and (255,255)
            ' even if no measured point lies near either end.
            trendReg.XYAdd(0, 0)
            trendReg.XYAdd(255, 255)
        End Sub
        Public Function getPoint(ByVal ix As Integer, ByRef _fromShade As Integer, ByRef _toShade As Integer, ByRef _pointGroup As Integer) As Boolean
            If lastPointIx >= ix Then
                _fromShade = fromShade(ix)
                _toShade = toShade(ix)
                _pointGroup = pointGroup(ix)
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Evaluates the fitted curve at every shade from 0 to 255, bounds each value with
        ''' minMaxEnclose to 0 and 255, and stores it under this holder's colorIx.
        ''' </summary>
        Public Sub saveRegressionCurve(ByVal myCalibrationHolder As calibrationLookup.clsCalibrationHolder)
            Dim toDy As Double
            For fromIx As Integer = 0 To maxShade
                toDy = trendReg.RegVal(CDbl(fromIx))
                toDy = minMaxEnclose(toDy, 0, 255)
                myCalibrationHolder.saveCalibrationValue(colorIx, fromIx, toDy)
            Next
        End Sub
    End Class
End Module

Public Class CColor

    Private _origColor As Double
    Private _linRGB As Double
    Private _sRGB As Double
    Private _calibratedColor As Double
    Private _colorIx As Integer

    Public enabled As Boolean = True
    ''' <summary>
    ''' Assigns through the origColor property, so the Single is converted to Integer, and a value
    ''' outside 0 to 255 leaves _origColor and _linRGB at 0.
    ''' </summary>
    Public Sub New(ByVal colorIx As Integer, ByVal colorValue As Single)
        _colorIx = colorIx
        origColor = colorValue
        _calibratedColor = -1
    End Sub
    Public Sub New(ByVal colorIx As Integer)
        _colorIx = colorIx
        ' -1 marks an unset value. It is written directly because the property setter would reject
        ' it.
        _origColor = -1
        _calibratedColor = -1
    End Sub
    Public Property origColor() As Integer
        Get
            Return _origColor
        End Get
        Set(ByVal value As Integer)
            ' Values outside 0 to 255 are ignored without error. A valid value clears the cached
            ' calibrated color so it is looked up again.
            If value >= 0 And value <= 255 Then
                _origColor = value
                _calibratedColor = -1
                _linRGB = profile.linearRGB(value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns _sRGB, which is set by the LinColor setter and createMeanColorAsUsed but not by the
    ''' origColor setter.
    ''' </summary>
    Function origColor_float() As Double
        Return _sRGB
    End Function
    Public Property LinColor As Double
        Get
            Return _linRGB
        End Get
        Set(ByVal value As Double)
            _linRGB = value
            _sRGB = profile.sRGB(value)
        End Set
    End Property
    Public Property calibratedColor() As Double
        Get
            ' Without calibration for this color index, the value is returned as sRGB or as the
            ' original shade, depending on the setup form.
            If Not calibrationLookup._calibrationHolder(_colorIx) Then
                If frmSetupBlue.__convertInputDataToLinearRGB() Then Return _sRGB
                Return _origColor
            End If
            ' -1 is the "not yet looked up" marker. The first read caches the lookup of the
            ' current origColor, and the origColor setter resets the marker.
            If _calibratedColor = -1 Then _calibratedColor = calibrationLookup._calibrationHolder.lookupCalibration(_colorIx, origColor)
            Return _calibratedColor
        End Get
        Set(ByVal value As Double)
            If calibrationLookup._calibrationHolder(_colorIx) Then _calibratedColor = value
        End Set
    End Property
    ''' <summary>
    ''' Chooses the reported value in a fixed order: the calibrated value if this color is
    ''' calibrated, otherwise sRGB or linear depending on the raw-dark and output checkboxes. In the
    ''' non-raw, non-sRGB output case without linear arithmetic, linear RGB is computed from the
    ''' stored original shade.
    ''' </summary>
    Function origOrCalibratedColor() As Double
        If calibrationLookup._calibrationHolder(_colorIx) Then
            Return CSng(calibratedColor)
        ElseIf frmSetupBlue.chkImageInRawDarkFormat.Checked Then
            If frmSetupBlue.chkOutputNormal_sRGB.Checked Then
                Return _sRGB
            Else
                Return CSng(_linRGB)
            End If
        Else
            If frmSetupBlue.chkOutputNormal_sRGB.Checked Then
                If frmSetupBlue.chkUseLinearRGBforArithmethics.Checked Then Return _sRGB
                Return _origColor
            End If
            If frmSetupBlue.chkUseLinearRGBforArithmethics.Checked Then Return _linRGB
            Return profile.linearRGB(_origColor)
        End If
    End Function
    ''' <summary>
    ''' Averages a shade histogram, where usageArray(col) is the pixel count for shade col, over
    ''' lowIx to highIx. The averages go to the linear, sRGB, original and, when calibrated,
    ''' calibrated values. If the range holds no counts, nothing changes.
    ''' </summary>
    Public Sub createMeanColorAsUsed(ByVal myCICollector As CICollector, ByVal usageArray() As Integer, Optional ByVal lowIx As Integer = 0, Optional ByVal highIx As Integer = 255)
        Dim withCalibration As Boolean
        Dim needsConvert As Boolean
        Dim sum1 As Double
        Dim sumCalibrated As Double
        Dim aCollectors, col, maxi, mini As Integer
        Dim dy As Integer
        Dim sum As Double
        Dim myProfile As profile.clsProfile
        Dim sumLinRGB As Double
        ' mini serves only as a temporary so that a reversed range is swapped, for example 200..50
        ' becomes 50..200.
        mini = highIx
        If lowIx > highIx Then
            highIx = lowIx
            lowIx = mini
        End If
        myProfile = profile.myProfile(myCICollector)
        withCalibration = calibrationLookup._calibrationHolder(myCICollector.colorIx)
        sum1 = 0
        aCollectors = 0
        sum = 0
        needsConvert = frmSetupBlue._inputDataIs_sRGB()
        sumLinRGB = 0
        sumCalibrated = 0
        For col = lowIx To highIx
            If usageArray(col) > 0 Then
                If needsConvert Then
                    sum1 = sum1 + usageArray(col) * col
                    sumLinRGB = sumLinRGB + usageArray(col) * profile.linearRGB(col)
                Else
                    sumLinRGB += usageArray(col) * col
                End If
                If withCalibration Then
                    ' The calibration lookup uses this object's _colorIx, while withCalibration
                    ' was decided from the collector's colorIx.
                    sumCalibrated = sumCalibrated + usageArray(col) * calibrationLookup._calibrationHolder.lookupUnsafeCalibration(_colorIx, col)
                End If
                aCollectors = aCollectors + usageArray(col)
            End If
        Next
        If aCollectors > 0 Then
            ' Example without conversion: counts 2 at shade 10 and 1 at shade 20 give 40 / 3 =
            ' 13.33.
            _linRGB = sumLinRGB / aCollectors
            If needsConvert Then
                _sRGB = profile.sRGB(_linRGB)
                ' The property setter turns the mean into an Integer and then replaces _linRGB
                ' with linearRGB of that shade. The averaged linear value is therefore kept only
                ' in _sRGB, which was computed just before.
                origColor = sum1 / aCollectors
            Else
                _sRGB = profile.sRGB(_linRGB)
                origColor = _linRGB
            End If
            ' Set after origColor on purpose, because the origColor setter resets _calibratedColor
            ' to -1 and would discard this mean.
            If withCalibration Then calibratedColor = sumCalibrated / aCollectors
        End If
    End Sub

End Class
