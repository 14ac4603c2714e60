''' <summary>
''' Holds one colour-intensity (CI) collector: the pickup-frame settings (channel, wood type, frame
''' size, percent of pixels, dark or light side, selection mode) together with the per-ring colour
''' values and frame corner points gathered under them. Settings come from setDefaults or
''' setDefaultsForEarlywood, move between instances through copyToMe or getcopy, and round-trip
''' through a "#"-separated string by encodeParameters and decodeParameters. Values arrive through
''' the default CIData indexer, and copyToMe empties them with clearData whenever a value-affecting
''' setting changes. The three create... functions trim one trailing missing value and write the
''' values to .wid files named by extendedAutoFilename from the same settings.
''' </summary>
Public Class CICollector
    Public aaName As String
    Public collectorNumber As Integer, collectorId As String
    Public comment As String
    Public collectorEnabled As Boolean
    Public showCIData As Boolean
    Public frameWidth As Integer
    Public frameWidthLimitingFactor As Integer
    Public colorIx As Integer
    Public borderDistance As Integer
    Public deepness As Integer
    Public usePercent As Integer
    ''' <summary>
    ''' Accepted by decodeParameters only between 0.05 and 0.95; the defaults are 0.3 for latewood,
    ''' 0.05 for earlywood and 0.17 in setupForCalibration.
    ''' </summary>
    Public relMargin As Double
    Public woodType As CooRparameters.seasonWoodTypeT = CooRparameters.seasonWoodTypeT.eLATEWOOD
    Public useFullSeasonwoodRing As Boolean = False
    Public selectAlongPath As Boolean = False
    Public darkSide As Boolean
    Public addToCoordfile As Boolean

    ''' <summary>
    ''' Each write flag makes one create... function write a file, and its NameExtension, when not
    ''' empty, is put after the position-file stem in that file's name.
    ''' </summary>
    Public write256Wid As Boolean, Wid256NameExtension As String, fakedUse256Diff As Boolean
    Public writeColorWid As Boolean, colorNameExtension As String
    Public writeDeltaCI As Boolean
    ''' <summary>
    ''' Number of the other collector whose values createDeltaWidFile subtracts; 0 means none, and
    ''' deltaCISettingBad demands 1 to p_CICollectors and a number other than this collector's own.
    ''' </summary>
    Public deltaCICounterpart As Integer = 0
    Public deltaCINameExtension As String

    Public calibrationFilename As String = ""

    ''' <summary>
    ''' Picks the suffix that extendedAutoFilename adds: nothing for basic values, "Delta" for the
    ''' difference file and "256Inv" for the inverted file.
    ''' </summary>
    Public Enum dataTypeT
        eBASICCOLOR
        eDELTACOLOR
        eINVERTED256COLOR
    End Enum

    ''' <summary>
    ''' One counter for each intensity level 0 to 255; clearData zeroes them in place rather than
    ''' allocating a new array.
    ''' </summary>
    Public spectra(255) As Integer
    Public spectraIntMean As Integer = 0
    Public spectraStdDev As Double = 0
    Public oldFingerprint As String = ""

    ''' <summary>
    ''' Slots can stay Nothing, and the array is usually longer than _CIDatas because the setter
    ''' grows it in steps.
    ''' </summary>
    Public _CIData(-1) As CColor    '0 based data values
    Public _CIDatas As Integer = 0       '1 based = CIData.length (when dimmed)
    ''' <summary>
    ''' Position in parameters where nextParam reads next; nextParamReset puts it back to 1.
    ''' </summary>
    Private p As Integer = 1
    Private parameters As String
    ''' <summary>
    ''' First index is the corner, 0 to maxCornerPointIx, second index is the ring.
    ''' </summary>
    Private _CIDataPoint(-1, -1) As Point        '0 based data points
    ''' <summary>
    ''' Eight corner points are kept per ring, indexes 0 to 7.
    ''' </summary>
    Private Const maxCornerPointIx As Integer = 7
    Private _CIDataPointsMaxIx As Integer = -1   '1 based = CIData.length (when dimmed)

    Public Sub New(ByVal isCollectorNumber As Integer)
        collectorNumber = isCollectorNumber
        ' The key of collector 1 loses its last character and gets this collector's number
        ' instead, so every collector shares one stem and differs only in its trailing number.
        Dim k As String = CooRparameters.getpNameKey(CooRparameters.pNameT.eCICOLLECTOR1)
        collectorId = Mid(k, 1, k.Length - 1) + collectorNumber.ToString
        ' Collector 0 and negative numbers keep only the field initialisers, not the setDefaults
        ' values.
        If collectorNumber > 0 Then setDefaults(True)
    End Sub

    ''' <summary>
    ''' Only colorIx is stored; the name is looked up through calibrationLookup each time, and
    ''' setting the name changes colorIx.
    ''' </summary>
    Public Property channel() As String
        Get
            Return calibrationLookup.colorName(colorIx)
        End Get
        Set(ByVal value As String)
            colorIx = calibrationLookup.colorIndex(value)
        End Set
    End Property

    ''' <summary>
    ''' When the sRGB output box is unchecked, extendedAutoFilename adds "_RG" to every file name.
    ''' </summary>
    Private Function saveWithoutGamma() As Boolean
        Return (Not frmSetupBlue.chkOutputNormal_sRGB.Checked)
    End Function

    ''' <summary>
    ''' Same name as extendedAutoFilename gives, passed through removePath; thePath is thrown away.
    ''' </summary>
    Public Function extendedAutoFilenameShort(ByVal dataType As dataTypeT) As String
        Dim thePath As String = "" : extendedAutoFilenameShort = removePath(extendedAutoFilename(dataType), thePath)
    End Function

    ''' <summary>
    ''' Name is built from dataPOSFilename without its last four characters. Example: "tree1.pos",
    ''' basic data, no extension, sRGB checked, collector 2, latewood, sorted pixels, 30%, dark
    ''' side, no calibration gives "tree1_2_" + colour code + "LWPix30%DS.wid".
    ''' </summary>
    Public Function extendedAutoFilename(ByVal dataType As dataTypeT) As String
        Dim dataPosFilename As String = CooRparameters.dataPOSFilename : extendedAutoFilename = ""
        ' With no position file the name starts straight with the suffixes.
        If dataPosFilename <> "" Then extendedAutoFilename = Mid(dataPosFilename, 1, dataPosFilename.Length - 4)
        Select Case dataType
            Case dataTypeT.eBASICCOLOR : If colorNameExtension <> "" Then extendedAutoFilename += "_" + colorNameExtension
            Case dataTypeT.eDELTACOLOR : If deltaCINameExtension <> "" Then extendedAutoFilename += "_" + deltaCINameExtension
            Case dataTypeT.eINVERTED256COLOR : If Wid256NameExtension <> "" Then extendedAutoFilename += "_" + Wid256NameExtension
        End Select
        If saveWithoutGamma() Then extendedAutoFilename += "_RG"

        extendedAutoFilename += "_" + collectorNumber.ToString
        extendedAutoFilename += "_" + calibrationLookup.colorCode(colorIx)
        Select Case woodType
            Case CooRparameters.seasonWoodTypeT.eLATEWOOD
                extendedAutoFilename += "LW"
            Case CooRparameters.seasonWoodTypeT.eEARLYWOOD
                extendedAutoFilename += "EW"
            Case CooRparameters.seasonWoodTypeT.eFULLRING
                extendedAutoFilename += "RW"
        End Select
        extendedAutoFilename += IIf(Me.selectAlongPath, "Slc", "Pix").ToString
        extendedAutoFilename += usePercent.ToString + "%"
        ' Path selection has no dark or light marker, so "__" holds that place in the name.
        If Me.selectAlongPath Then
            extendedAutoFilename += "__"
        Else
            extendedAutoFilename += IIf(Me.darkSide, "DS", "LS").ToString
        End If
        If dataType = dataTypeT.eDELTACOLOR Then extendedAutoFilename += "Delta" Else If dataType = dataTypeT.eINVERTED256COLOR Then extendedAutoFilename += "256Inv"
        ' "_CB" is added only when a calibration holder exists and reports true for this colorIx.
        If calibrationLookup._calibrationHolder IsNot Nothing AndAlso calibrationLookup._calibrationHolder(colorIx) Then extendedAutoFilename += "_CB"
        extendedAutoFilename += ".wid"
    End Function

    ''' <summary>
    ''' withColor True also forces colorIx 2 and a "Blue" comment; False keeps the current channel
    ''' and builds the comment from it. collectorEnabled and the collected data are left as they
    ''' are.
    ''' </summary>
    Public Sub setDefaults(ByVal withColor As Boolean)
        Dim init As Boolean = (collectorNumber < 1)
        If withColor Then
            comment = "Blue Latewood settings" : colorIx = 2
        Else
            comment = channel + " Latewood settings"
        End If

        showCIData = True
        woodType = CooRparameters.seasonWoodTypeT.eLATEWOOD
        selectAlongPath = False
        darkSide = True
        useFullSeasonwoodRing = False

        frameWidth = 100     '100 µm
        frameWidthLimitingFactor = 3
        borderDistance = 5   '5 µm
        deepness = 200
        usePercent = 30      ' percent
        relMargin = 0.3
        addToCoordfile = False

        write256Wid = False : Wid256NameExtension = "" : fakedUse256Diff = True
        writeColorWid = False : colorNameExtension = ""
        writeDeltaCI = False : deltaCICounterpart = 0 : deltaCINameExtension = ""
    End Sub

    ''' <summary>
    ''' setDefaults(False) runs first so the channel is kept and all write flags are cleared; the
    ''' lines after it only override the earlywood-specific frame values.
    ''' </summary>
    Public Sub setDefaultsForEarlywood()
        Dim init As Boolean = (collectorNumber < 1)
        setDefaults(False) : comment = channel + " Earlywood setting"

        woodType = CooRparameters.seasonWoodTypeT.eEARLYWOOD
        selectAlongPath = False
        darkSide = False
        useFullSeasonwoodRing = False

        frameWidth = 100     '100 µm
        frameWidthLimitingFactor = 3
        borderDistance = -2  '-2 µm so that not so long lines fall 100 % into a earlywood zone.
        deepness = 500       ' µm
        usePercent = 100      ' percent
        relMargin = 0.05    ' margins are adjusted to center the darkest points between rings
        Wid256NameExtension = "" : colorNameExtension = ""
    End Sub

    ''' <summary>
    ''' Returns True for errors only; warnings just add text. Messages are appended to msg under a
    ''' heading with the collector number, so one msg can gather the results of several collectors.
    ''' tmpCollector is indexed by collector number. A disabled collector, or one without
    ''' writeDeltaCI, returns False and leaves msg alone.
    ''' </summary>
    Public Function deltaCISettingBad(ByRef msg As String, ByVal tmpCollector() As CICollector) As Boolean
        If Not collectorEnabled Or Not writeDeltaCI Then Exit Function
        Dim testMsg As String = ""

        deltaCISettingBad = False

        ' The self-reference test comes first; the range test runs only when the counterpart is
        ' another number.
        If deltaCICounterpart = collectorNumber Then
            testMsg = "DeltaCICounterpart should point at ANOTHER CI collector!" + vbCrLf
            deltaCISettingBad = True
        ElseIf deltaCICounterpart < 1 Or deltaCICounterpart > p_CICollectors Then
            testMsg = "DeltaCICounterpart not defined!" + vbCrLf
            deltaCISettingBad = True
        Else
            If woodType <> CooRparameters.seasonWoodTypeT.eEARLYWOOD Then testMsg += "Warning: When color is retrieved, woodtype should normally be set to Earlywood when Write DeltaCI is checked!" + vbCrLf
            ' The range test above keeps this index between 1 and p_CICollectors, so tmpCollector
            ' must have an element at every such number.
            With tmpCollector(deltaCICounterpart)
                If Not .collectorEnabled Then
                    testMsg += "The deltaCICounterpart should be enabled!"
                    deltaCISettingBad = True
                ElseIf .woodType <> CooRparameters.seasonWoodTypeT.eLATEWOOD Then
                    testMsg += "The deltaCICounterpart should normally be set to Latewood to make the difference a positive value."
                End If
            End With
        End If
        If testMsg <> "" Then
            ' A blank line separates the block of this collector from text already in msg.
            If msg <> "" Then msg += vbCrLf & vbCrLf
            msg += "CI Collector number " + collectorNumber.ToString + vbCrLf + testMsg
        End If
    End Function

    ''' <summary>
    ''' MemberwiseClone copies field by field, so the arrays for values, points and spectra stay
    ''' shared with the original; writes into an existing slot, and the in-place zeroing of spectra,
    ''' show up in both objects until one of them gets a new array.
    ''' </summary>
    Public Function getcopy() As CICollector
        getcopy = MemberwiseClone()
    End Function

    ''' <summary>
    ''' Copies every setting but no collected data. Only the settings that shape the values
    ''' (channel, wood type, frame sizes, side, selection mode, percent, margin) mark a change.
    ''' Comment, enabled, show and output options never clear anything.
    ''' </summary>
    Public Sub copyToMe(ByVal aCICollector As CICollector)
        With aCICollector
            Dim changed As Boolean = False
            collectorEnabled = .collectorEnabled
            comment = .comment
            If channel <> .channel Then
                changed = True : channel = .channel : colorIx = colorIx
            End If
            showCIData = .showCIData
            If woodType <> .woodType Then changed = True : woodType = .woodType
            If frameWidth <> .frameWidth Then changed = True : frameWidth = .frameWidth
            If frameWidthLimitingFactor <> .frameWidthLimitingFactor Then changed = True : frameWidthLimitingFactor = .frameWidthLimitingFactor
            If borderDistance <> .borderDistance Then changed = True : borderDistance = .borderDistance
            If deepness <> .deepness Then changed = True : deepness = .deepness
            If selectAlongPath <> .selectAlongPath Then changed = True : selectAlongPath = .selectAlongPath
            If darkSide <> .darkSide Then changed = True : darkSide = .darkSide
            If useFullSeasonwoodRing <> .useFullSeasonwoodRing Then changed = True : useFullSeasonwoodRing = .useFullSeasonwoodRing
            If usePercent <> .usePercent Then changed = True : usePercent = .usePercent
            If relMargin <> .relMargin Then changed = True : relMargin = .relMargin
            addToCoordfile = .addToCoordfile
            write256Wid = .write256Wid : Wid256NameExtension = .Wid256NameExtension : fakedUse256Diff = .fakedUse256Diff
            writeColorWid = .writeColorWid : colorNameExtension = .colorNameExtension
            writeDeltaCI = .writeDeltaCI : deltaCICounterpart = .deltaCICounterpart : deltaCINameExtension = .deltaCINameExtension
            ' Stored values were collected under the old settings, so they are discarded; these
            ' are also the settings fingerPrint is built from.
            If changed Then clearData()
        End With
    End Sub

    ''' <summary>
    ''' Writes 23 fields in a fixed order separated by " # "; decodeParameters reads them back in
    ''' exactly that order, so a new field must be added at the end of both.
    ''' </summary>
    Public Function encodeParameters() As String
        ' "#" is the field separator, so it is replaced in the stored comment itself, not only in
        ' the output.
        comment = Replace(comment, "#", "_")
        encodeParameters = ""
        encodeParameters = IIf(collectorEnabled, "T", "F").ToString + " # " + comment + " # " + channel + " # " + IIf(showCIData, "T", "F").ToString

        encodeParameters += " # " + CInt(woodType).ToString + " # " + frameWidth.ToString + " # " + frameWidthLimitingFactor.ToString + " # " + borderDistance.ToString
        encodeParameters += " # " + deepness.ToString + " # " + IIf(darkSide, "T", "F").ToString + " # " + usePercent.ToString + " # " + CRound(relMargin, 2)
        encodeParameters += " # " + IIf(addToCoordfile, "T", "F").ToString
        encodeParameters += " # " + IIf(write256Wid, "T", "F").ToString + " # " + Wid256NameExtension + " # " + IIf(fakedUse256Diff, "T", "F").ToString
        encodeParameters += " # " + IIf(writeColorWid, "T", "F").ToString + " # " + colorNameExtension + " # " + IIf(writeDeltaCI, "T", "F").ToString + " # " + deltaCINameExtension
        encodeParameters += " # " + deltaCICounterpart.ToString
        encodeParameters += " # " + IIf(useFullSeasonwoodRing, "T", "F").ToString
        encodeParameters += " # " + IIf(selectAlongPath, "PATH", "SORTEDPIXELS").ToString
    End Function

    ''' <summary>
    ''' Covers only the settings that shape the values, plus the global calibration switch; comment,
    ''' enabled and output options are left out.
    ''' </summary>
    Public Function fingerPrint() As String
        fingerPrint = channel + " # "
        fingerPrint += " # " + CInt(woodType).ToString + " # " + frameWidth.ToString + " # " + frameWidthLimitingFactor.ToString + " # " + borderDistance.ToString
        fingerPrint += " # " + deepness.ToString + " # " + IIf(darkSide, "T", "F").ToString + " # " + usePercent.ToString + " # " + CRound(relMargin, 2)
        fingerPrint += " # " + IIf(useFullSeasonwoodRing, "T", "F").ToString
        fingerPrint += " # " + IIf(selectAlongPath, "PATH", "SORTEDPIXELS").ToString
        fingerPrint += " # " + IIf(p_CI_CalibrationEnable, "CALIB", "NOCALIB").ToString
    End Function

    Private Sub nextParamReset()
        p = 1
    End Sub

    ''' <summary>
    ''' An empty field returns False, so the caller's If leaves the default from setDefaults in
    ''' place. A finished string also returns False, so shorter strings decode with defaults for the
    ''' later fields.
    ''' </summary>
    Private Function nextParam(ByRef paramValue As String) As Boolean
        paramValue = ""
        If p >= parameters.Length Then Exit Function
        paramValue = scanto(parameters, p, "#"c) : p += 1
        paramValue = Trim(paramValue)
        nextParam = (paramValue <> "")
    End Function

    ''' <summary>
    ''' Starts from setDefaults(True), so a field that is missing keeps its default, the Blue
    ''' channel included. Returns True only once the counterpart field is read and lies in 0 to
    ''' p_CICollectors. Any other path, a conversion error included, ends at bad with False, and the
    ''' fields read so far stay set.
    ''' </summary>
    Public Function decodeParameters(ByVal fullParameterString As String) As Boolean
        'T # CLWp3% # blue #T # 2 # 100 # 3# 5# 500# 4# T # 8 # 0.2

        On Error GoTo bad
        setDefaults(True)
        parameters = fullParameterString
        nextParamReset()
        Dim param As String = ""
        ' A field starting with "T" means True; "F" or anything else means False.
        If nextParam(param) Then collectorEnabled = param.StartsWith("T")
        If nextParam(param) Then comment = param
        If nextParam(param) Then
            ' Only the first letter counts: R, G and B give indexes 0, 1 and 2, and anything else
            ' gives "K" with index 3.
            If param.StartsWith("R") Then
                channel = "Red" : colorIx = 0
            ElseIf param.StartsWith("G") Then
                channel = "Green" : colorIx = 1
            ElseIf param.StartsWith("B") Then
                channel = "Blue" : colorIx = 2
            Else
                channel = "K" : colorIx = 3
            End If
        End If
        If nextParam(param) Then showCIData = param.StartsWith("T")
        ' A wood type that is not all digits skips every later field and falls through to bad.
        If nextParam(param) AndAlso isDigits(param) Then
            woodType = CInt(param)
            If nextParam(param) Then
                If Not isDigits(param) Then GoTo bad Else frameWidth = param
            End If
            If nextParam(param) Then
                If Not isDigits(param) Then GoTo bad Else frameWidthLimitingFactor = param
            End If
            If nextParam(param) Then
                ' anIntNumber rather than isDigits because the border distance may be negative (-2
                ' for earlywood, -3 for calibration).
                If Not anIntNumber(param) Then GoTo bad Else borderDistance = param
            End If
            If nextParam(param) Then
                If Not isDigits(param) Then GoTo bad Else deepness = param
            End If
            If nextParam(param) Then darkSide = param.StartsWith("T")
            If nextParam(param) Then
                If Not isDigits(param) Then GoTo bad Else usePercent = param
            End If

            If nextParam(param) Then
                If Not isIntOrFloat(param) Then GoTo bad
                Dim tmp As Double = CVal(param)
                ' A value outside the range is ignored without error, so "0.02" leaves relMargin
                ' at 0.3.
                If tmp >= 0.05 And tmp <= 0.95 Then relMargin = tmp
            End If

            If nextParam(param) Then addToCoordfile = param.StartsWith("T")
            If nextParam(param) Then write256Wid = param.StartsWith("T")
            If nextParam(param) Then Wid256NameExtension = param
            If nextParam(param) Then fakedUse256Diff = param.StartsWith("T")
            If nextParam(param) Then writeColorWid = param.StartsWith("T")
            If nextParam(param) Then colorNameExtension = param
            If nextParam(param) Then writeDeltaCI = param.StartsWith("T")
            If nextParam(param) Then deltaCINameExtension = param
            If nextParam(param) Then
                If Not isDigits(param) Then GoTo bad
                Dim n As Integer = param
                ' 0 is accepted here even though deltaCISettingBad rejects it once writeDeltaCI is
                ' on.
                If n >= 0 And n <= p_CICollectors Then
                    deltaCICounterpart = n
                    ' The last two fields are optional; decoding succeeds with or without them.
                    If nextParam(param) Then useFullSeasonwoodRing = param.StartsWith("T")
                    If nextParam(param) Then selectAlongPath = (param = "PATH")
                    Return True
                End If
            End If
        End If
bad:
        ' paramFileBadMessage is shared, so only the first bad string gives a message while it
        ' stays True.
        If Not paramFileBadMessage Then
            MsgBox("There is a problem with the saved blue channel parameters within the parameter file")
            paramFileBadMessage = True
        End If
        decodeParameters = False
    End Function

    ''' <summary>
    ''' Value and point arrays are replaced with empty new ones, spectra is zeroed in place, and the
    ''' fingerprint and calibration file name are forgotten.
    ''' </summary>
    Public Sub clearData()
        _CIData = New CColor(-1) {}
        _CIDatas = 0
        _CIDataPoint = New Point(-1, -1) {}
        _CIDataPointsMaxIx = -1
        For i As Integer = 0 To 255 : spectra(i) = 0 : Next
        spectraIntMean = 0 : spectraStdDev = 0 : oldFingerprint = ""
        calibrationFilename = ""
    End Sub

    Public ReadOnly Property CIDatas() As Integer
        Get
            CIDatas = _CIDatas
        End Get
    End Property

    Public ReadOnly Property maxIndex() As Integer
        Get
            ' -1 when no value has been set.
            maxIndex = _CIDatas - 1
        End Get
    End Property


    ''' <summary>
    ''' Unset and out-of-range indexes return 0 silently, unlike the default indexer, which shows a
    ''' message for out-of-range indexes.
    ''' </summary>
    Public Function CIDataValue(ByVal ix As Integer) As Double
        Return If(ix >= 0 AndAlso ix < _CIData.Length AndAlso _CIData(ix) IsNot Nothing, _CIData(ix).origOrCalibratedColor, 0)
    End Function

    Default Public Property CIData(ByVal ix As Integer) As CColor
        Get
            ' A Static local in an instance property is kept per instance, so each collector shows
            ' the message at most once. An index inside the array whose slot is unset returns
            ' Nothing without a message.
            Static indexTooHigh As Boolean = False
            If ix >= 0 And ix <= _CIData.Length - 1 Then
                If _CIData(ix) IsNot Nothing Then Return _CIData(ix)
            ElseIf Not indexTooHigh Then
                MsgBox("Error in Get CIData") : indexTooHigh = True
            End If
            Return Nothing
        End Get
        Set(ByVal Value As CColor)
            ' Grows by at least 51 slots at a time; _CIDatas, not the array length, marks the used part, so
            ' skipped indexes stay Nothing and are written as missing values.
            If ix > _CIData.Length - 1 Then ReDim Preserve _CIData(Math.Max(ix, _CIData.Length + 50))
            ' An existing CColor is never replaced here; changing it needs clearData first, or
            ' setCalibratedColor for the calibrated value.
            If _CIData(ix) Is Nothing Then _CIData(ix) = Value
            ' Example: on an empty collector, setting index 4 grows the array to indexes 0 to 50,
            ' sets _CIDatas to 5 and leaves 0 to 3 as Nothing.
            _CIDatas = Math.Max(_CIDatas, ix + 1)
            ' Refreshed on each write, so the header from ciDataGeneratedAccordingTo names the
            ' curve for this channel that was in force at the last write.
            If calibrationLookup._calibrationHolder(colorIx) Then calibrationFilename = calibrationLookup._calibrationHolder.calibrationCurveFilename _
            Else calibrationFilename = ""
        End Set
    End Property

    ''' <summary>
    ''' The colour of ring ix; the same as the default CIData(ix).
    ''' </summary>
    Public ReadOnly Property colorArray(ByVal ix As Integer) As CColor
        Get
            Return CIData(ix)
        End Get
    End Property

    ''' <summary>
    ''' The colour of ring ix; the same as the default CIData(ix).
    ''' </summary>
    Public ReadOnly Property item(ByVal ix As Integer) As CColor
        Get
            Return CIData(ix)
        End Get
    End Property

    ''' <summary>
    ''' Sets the calibrated value of ring ix; -1 makes it be looked up again from the current
    ''' calibration. Unset or out-of-range indexes are left alone.
    ''' </summary>
    Public Sub setCalibratedColor(ByVal ix As Integer, ByVal value As Double)
        If ix >= 0 AndAlso ix < _CIData.Length AndAlso _CIData(ix) IsNot Nothing Then _CIData(ix).calibratedColor = value
    End Sub

    ''' <summary>
    ''' Drops at most one entry per call; two trailing missing values leave one. Each writer calls
    ''' it, and createDeltaWidFile calls it on both collectors.
    ''' </summary>
    Public Sub clearLastDataIfNegative()
        ' A last value that was never set, or is still -1, is dropped so no trailing missing value
        ' is written.
        If _CIDatas > 0 AndAlso (_CIData(_CIDatas - 1) Is Nothing OrElse _CIData(_CIDatas - 1).origColor < 0) Then _CIDatas -= 1
    End Sub

    ''' <summary>
    ''' Needs the global measurement switch, this collector enabled, write256Wid and at least one
    ''' value; otherwise it returns False with outputName empty. Writes one line per ring in ring
    ''' order.
    ''' </summary>
    Public Function createFakedWidthsFromCIData(ByVal posFileName As String, ByRef outputName As String) As Boolean
        outputName = ""
        If Not (p_CI_MeasurementsEnable And collectorEnabled And write256Wid) OrElse CIDatas = 0 Then Return False
        clearLastDataIfNegative()

        Dim widOutputName As String = extendedAutoFilename(dataTypeT.eINVERTED256COLOR)
        Dim invert256(CIDatas - 1) As Double
        ' m2 is 2.56 and m3 is 0.01, the upper and lower ends of the written widths.
        Const m2 As Double = 2.55 + 0.01
        Const m3 As Double = 0.01
        For ix As Integer = 0 To CIDatas - 1
            Dim w1 As Double
            If CIData(ix) Is Nothing Then w1 = -1 Else w1 = CIData(ix).origOrCalibratedColor
            Dim w3 As Double
            ' Missing, zero or over-255 values become 0, read as missing. Otherwise 2.56 minus
            ' value/100, so 100 gives 1.56, 255 gives 0.01 and 1 gives 2.55. Both statements after
            ' Else belong to the Else branch.
            If w1 <= 0 Or w1 > 255 Then w3 = 0 Else w3 = m2 - w1 / 100 : w3 = minMaxEnclose(w3, m3, m2)
            invert256(ix) = w3
        Next

        setupFileToHaveCIProperties(Me)

        Dim aFile256 As Integer = FreeFile()
        ' OpenMode.Output replaces any existing file of the same name.
        FileOpen(aFile256, widOutputName, OpenMode.Output, OpenAccess.Default, OpenShare.Default)

        PrintLine(aFile256, "#DENDRO (Syrenia Dendro program compatible format) Width data created from Intensity color and written as a .wid file as " + widOutputName + " " + todayDateTimeSec())
        PrintLine(aFile256, ciDataGeneratedAccordingTo)
        PrintLine(aFile256, "#C Each width data created from 2.56 - currentCalibratedColor / 100 based on " + channel + " channel values.  Smallest value written is 0.01, 0.000 means missing value.")
        writeComment(aFile256, False)
        Dim c As String
        For j As Integer = 0 To invert256.Length - 1
            c = CRound(invert256(j), 3)
            PrintLine(aFile256, c)
        Next
        FileClose(aFile256)

        outputName = widOutputName
        Return True
    End Function

    ''' <summary>
    ''' Unlike the inverted file, this one does not test for zero values, so an empty collector
    ''' still gets a file with only its header lines.
    ''' </summary>
    Public Function createCIDataLikeWidth(ByVal posFileName As String, ByRef outputName As String) As Boolean
        outputName = ""
        If Not (p_CI_MeasurementsEnable And collectorEnabled And writeColorWid) Then Return False
        clearLastDataIfNegative()

        Dim widOutputName As String = extendedAutoFilename(dataTypeT.eBASICCOLOR)
        setupFileToHaveCIProperties(Me)

        Dim aFile As Integer = FreeFile()
        FileOpen(aFile, widOutputName, OpenMode.Output, OpenAccess.Default, OpenShare.Default)

        PrintLine(aFile, "#DENDRO (Syrenia Dendro program compatible format) Color Intensity (CI) written as a .wid file as " + widOutputName + " " + todayDateTimeSec())
        PrintLine(aFile, ciDataGeneratedAccordingTo)
        PrintLine(aFile, "#C Original data from " + channel + " channel divided by 100. Smallest value written is 0.001, 0.000 means missing value")
        writeComment(aFile, False)
        Dim c As String
        Dim theCColor As CColor, w As Double
        For j As Integer = 0 To CIDatas - 1
            theCColor = CIData(j)
            If theCColor Is Nothing Then w = -1 Else w = CIData(j).origOrCalibratedColor()
            ' Missing and negative values are written as 0.000; for example, 123 is written as
            ' 1.23.
            If w < 0 Then w = 0
            c = CRound(w / 100, 3)
            PrintLine(aFile, c)
        Next
        FileClose(aFile)

        outputName = widOutputName
        Return True
    End Function

    Private Function ciDataGeneratedAccordingTo() As String
        ciDataGeneratedAccordingTo = "#C CI data generated according to CI collector """ + collectorNumber.ToString + ":" + comment + """"
        ' The calibration note goes on the same header line, because no line break is put in front
        ' of it.
        If calibrationFilename <> "" Then ciDataGeneratedAccordingTo += "#C and using " + calibrationFilename + " for calibration."
    End Function

    ''' <summary>
    ''' The counterpart comes from CooRparameters.p_CICollector, not from a passed array, and the
    ''' file is named after this collector's settings. On success the counterpart is handed back
    ''' through CICollector2. Any error jumps to bad, closes the file and returns False.
    ''' </summary>
    Public Function createDeltaWidFile(ByVal posFilename As String, ByRef deltaOutputName As String, ByRef CICollector2 As CICollector) As Boolean
        Dim counterpart As CICollector = Nothing
        On Error GoTo bad

        counterpart = CooRparameters.p_CICollector(deltaCICounterpart)
        If counterpart Is Nothing Then Return False
        clearLastDataIfNegative()
        counterpart.clearLastDataIfNegative()
        ' This call and removeCurrentCIProperties2 bracket the header and writeComment, so both
        ' must stay paired around them.
        setupFileToHaveCIProperties2(counterpart)

        Dim widOutputName As String = extendedAutoFilename(dataTypeT.eDELTACOLOR)
        Dim aWidFile As Integer = FreeFile()
        FileOpen(aWidFile, widOutputName, OpenMode.Output, OpenAccess.Default, OpenShare.Default)

        PrintLine(aWidFile, "#DENDRO (Syrenia Dendro program compatible format) Color Intensity (CI) written as .wid file as " + widOutputName + " " + todayDateTimeSec())
        PrintLine(aWidFile, ciDataGeneratedAccordingTo)
        PrintLine(aWidFile, "#C and according to CI collector """ + counterpart.collectorNumber.ToString + ":" + counterpart.comment + """")
        PrintLine(aWidFile, "#C Original data from " + channel + " channel divided by 100. Smallest value written is 0.001, 0.000 means missing value.")
        writeComment(aWidFile, False)
        removeCurrentCIProperties2()

        Dim res As Double, v As Double, vb As Double
        Dim c As String
        ' The loop follows this collector's count; a counterpart with fewer values gives Nothing,
        ' hence 0, for the extra rings.
        For ix As Integer = 0 To CIDatas - 1
            If CIData(ix) Is Nothing Then v = 0 Else v = CIData(ix).origOrCalibratedColor()
            If counterpart.CIData(ix) Is Nothing Then vb = 0 Else vb = counterpart.CIData(ix).origOrCalibratedColor()
            res = v - vb
            ' Example: 180 minus 120 gives 0.600; 100 minus 120 is negative and gives 0; a missing
            ' value on either side also gives 0.
            If v = 0 Or vb = 0 OrElse res < 0 Then res = 0
            c = CRound(res / 100, 3)
            PrintLine(aWidFile, c)
        Next
        FileClose(aWidFile)
        deltaOutputName = widOutputName
        CICollector2 = counterpart
        Return True

bad:    FileClose(aWidFile) : Return False
    End Function

    ''' <summary>
    ''' The letters match those in the frame settings; UseFullSeasonwoodRing is listed only in
    ''' sorted-pixel mode with earlywood or latewood.
    ''' </summary>
    Public Function rectangleInfo() As String
        rectangleInfo = ""
        rectangleInfo += "Width(w): " + frameWidth.ToString + " / " + "WidthLimit(WLimFact): " + frameWidthLimitingFactor.ToString
        rectangleInfo += " / " + "FrameFrontPos(f): " + borderDistance.ToString + " / " + "MaxFrameDeepness(d): " + deepness.ToString
        rectangleInfo += " / " + "MarginToNextRing(k): " + CRound(relMargin, 2) + " / " + "PercentToUse: " + usePercent.ToString
        If Not selectAlongPath AndAlso (woodType = CooRparameters.seasonWoodTypeT.eEARLYWOOD Or woodType = CooRparameters.seasonWoodTypeT.eLATEWOOD) Then rectangleInfo += " / UseFullSeasonwoodRing: " + _
        IIf(Me.useFullSeasonwoodRing, "T", "F").ToString
    End Function

    Public Function colorInfo(ByVal asMessage As Boolean) As String
        colorInfo = ""
        colorInfo = Me.channel + " channel data generated"
        If selectAlongPath Then
            colorInfo += " along a path (sliced), from data around the "
            If darkSide Then colorInfo += "darkest point of " Else colorInfo += "lightest point of "
            colorInfo += seasonWoodTypeText(woodType)
        Else
            ' Sorted-pixel mode names the frame area and side, while path mode names the darkest
            ' or lightest point of the wood type.
            colorInfo += " from frame area from " & seasonWoodTypeText(woodType) + " from " + IIf(darkSide, "Dark", "Light").ToString + " side"
        End If
    End Function

    ''' <summary>
    ''' All three flags come back False for a disabled collector. The writers themselves also test
    ''' the global measurement switch, and for the inverted file, data present.
    ''' </summary>
    Public Function CIWidOutputRequested(ByRef aColorWidFile As Boolean, ByRef a256WidFile As Boolean, ByRef aDeltaFile As Boolean) As Boolean
        aColorWidFile = collectorEnabled AndAlso writeColorWid
        a256WidFile = collectorEnabled AndAlso write256Wid
        aDeltaFile = collectorEnabled AndAlso writeDeltaCI
        CIWidOutputRequested = aColorWidFile Or a256WidFile Or aDeltaFile
    End Function

    ''' <summary>
    ''' colorIx is set before the defaults so setDefaults(False) keeps it. Both branches then become
    ''' a full-ring frame with 25%, border -3 and margin 0.17. With colIx 2 and forLatewood the
    ''' comment reads that colour's name followed by " Full ring 25% Dark side".
    ''' </summary>
    Public Sub setupForCalibration(ByVal colIx As Integer, ByVal forLatewood As Boolean)
        colorIx = colIx
        If forLatewood Then
            setDefaults(False)
            darkSide = True : usePercent = 25
        Else
            setDefaultsForEarlywood()
            darkSide = False : usePercent = 25
        End If
        collectorEnabled = True
        woodType = CooRparameters.seasonWoodTypeT.eFULLRING
        borderDistance = -3 : relMargin = 0.17
        comment = calibrationLookup.colorName(colorIx) & " Full ring " & usePercent.ToString & "% " & IIf(darkSide, "Dark side", "Light side").ToString
    End Sub

    ''' <summary>
    ''' Get accepts only rings up to the highest index ever set and corners 0 to 7. Anything else
    ''' shows a message once per instance and returns the default Point.
    ''' </summary>
    Public Property CIDataPoint(ByVal cornerIx As Integer, ByVal ix As Integer) As Point
        Get
            Static indexTooSmall As Boolean = False
            If ix >= 0 And ix <= _CIDataPointsMaxIx And cornerIx >= 0 And cornerIx <= maxCornerPointIx Then Return _CIDataPoint(cornerIx, ix)
            If Not indexTooSmall Then
                MsgBox("Error in Get CIDataPoint") : indexTooSmall = True
            End If
        End Get
        Set(ByVal value As Point)
            Dim currentMaxX As Integer = _CIDataPoint.GetLength(1)
            If ix > currentMaxX - 1 Then ReDim Preserve _CIDataPoint(maxCornerPointIx, currentMaxX + 50)
            ' Tracks the highest ring index written, whatever the array length.
            _CIDataPointsMaxIx = Math.Max(_CIDataPointsMaxIx, ix)
            _CIDataPoint(cornerIx, ix) = value
        End Set
    End Property

    Public ReadOnly Property CIDataPointsMaxIx() As Integer
        Get
            CIDataPointsMaxIx = _CIDataPointsMaxIx
        End Get
    End Property

    ''' <summary>
    ''' Setting False only resets the highest index, so the points remain in the array but Get
    ''' rejects them; setting True does nothing.
    ''' </summary>
    Public Property CIDataPointsExist() As Boolean
        Get
            Return _CIDataPointsMaxIx >= 0
        End Get
        Set(ByVal value As Boolean)
            If Not value Then _CIDataPointsMaxIx = -1
        End Set
    End Property
End Class

''' <summary>
''' Codes for how a pixel of a pickup frame was used, as blueTracer.usageColorFromCode paints them:
''' the light colour marks pixels of the frame, the strong colour the pixels the value is made of.
''' </summary>
Public Class CICollData
    ''' <summary>
    ''' Stored as Byte, one code per pixel.
    ''' </summary>
    Public Enum usageT As Byte
        eCALIBRATING = 1
        eBORDERFRAME = 2
    End Enum
End Class
