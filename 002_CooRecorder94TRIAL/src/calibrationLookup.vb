' Holds the calibration state for colour-intensity (CI) measurements: one shared
' clsCalibrationHolder owns up to four per-channel clsCalibrationLookup tables, each mapping a raw
' shade 0–255 to a calibrated value. The helper functions translate a channel index 0–3 to and
' from a letter, a name, a Color and a pixel component, and the holder and curve-file code depend
' on them. Whether calibration applies depends on the global flags p_CI_MeasurementsEnable and
' p_CI_CalibrationEnable together with the holder's own availability flag, and the lookups return
' the raw shade when it does not apply. Curves are saved and loaded as text by
' writeLookupTablesToFile and readCalibrationCurvesFromFile.
' calibrationProblemOrNoCIDataForWidfiles compares each CI collector's data with the current
' calibration before .wid files are saved.
Option Explicit On 

Imports System.Math
Imports System.Drawing.Color

Module calibrationLookup
    ''' <summary>
    ''' These indexes are the colorIx values used everywhere below, including the slot in
    ''' calibrationLookupTable.
    ''' </summary>
    Public Const RGB_RED As Integer = 0
    Public Const RGB_GREEN As Integer = 1
    Public Const RGB_BLUE As Integer = 2
    Public Const K_GRAY As Integer = 3
    Public _calibrationHolder As New clsCalibrationHolder
    ''' <summary>
    ''' Only the first letter counts, uppercased: R/H→0, G/S→1, B/L→2, K→3, and anything else,
    ''' including an empty string, falls to 2. The names written by colorName read back correctly,
    ''' e.g. "K(Gray)" → "K" → 3.
    ''' </summary>
    Public Function colorIndex(ByVal colorTxt As String) As Integer
        colorTxt = Mid(UCase(colorTxt), 1, 1)
        Select Case colorTxt
            Case "R", "H" : Return 0
            Case "G", "S" : Return 1
            Case "B", "L" : Return 2
            Case "K" : Return 3
            Case Else : Return 2
        End Select
    End Function

    ''' <summary>
    ''' Gives the one-letter channel code, e.g. 3 → "K"; tryToCalibrate assigns it to a
    ''' CICollector's channel. Out-of-range indexes give "".
    ''' </summary>
    Public Function colorCode(ByVal colorIx As Integer) As String
        If colorIx >= 0 And colorIx <= 3 Then Return Mid("RGBK", colorIx + 1, 1)
        Return ""
    End Function
    Public Function colorName(ByVal colorIx As Integer) As String
        Select Case colorIx
            Case 0 : Return "Red"
            Case 1 : Return "Green"
            Case 2 : Return "Blue"
            Case 3 : Return "K(Gray)"
            Case Else : Return ""
        End Select
    End Function
    ''' <summary>
    ''' The gray K channel is shown as Black; an unknown index returns the default (empty) Color.
    ''' </summary>
    Public Function colorValue(ByVal colorIx As Integer) As Color
        Select Case colorIx
            Case 0 : Return Red
            Case 1 : Return Green
            Case 2 : Return Blue
            Case 3 : Return Black
            Case Else : Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' K is the truncated mean of R, G and B, e.g. (10+20+31)\3 = 20. CInt on the first term makes
    ''' the sum Integer arithmetic, so values up to 765 do not overflow Byte.
    ''' </summary>
    Public Function colorComponent(ByVal col As Color, ByVal colorIx As Integer) As Byte
        Select Case colorIx
            Case 0 : Return col.R
            Case 1 : Return col.G
            Case 2 : Return col.B
            Case 3 : Dim xK As Integer = (CInt(col.R) + col.G + col.B) \ 3 : Return CByte(xK)
            Case Else : Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Returns True only when some collector that requests output has a calibration mismatch or no
    ''' data. Text that getCICollectorForPosFile puts into errMsg is kept but does not make the
    ''' result True. All three ByRef flags are cleared first, so on the early return with CI
    ''' disabled they are all False.
    ''' </summary>
    Public Function calibrationProblemOrNoCIDataForWidfiles(ByRef errMsg As String, ByRef CIDataForWid As Boolean, ByRef CIDataForPos As Boolean, ByRef CIDataForDeltaFile As Boolean) As Boolean
        'the main idea is to return true if there seems to be a calibration problem
        'in this is true also if there is a problem with CI-measurement without CI-calibration
        '
        'there is also CIDataForWid, which begs till which point no unrecoverable errors have occured before we see
        'the data there for measurements = (CI or density) for wid files saving
        '
        'also there is CIDataForPos, which begs till which point no problems have occured before we see that
        'adequate CI data exists for saving in .pos file
        '
        'the routine tests the status/setup of both CI collectors - whether to use calibration for those and check for that
        Dim tempStr As String = ""
        Dim tempStr2 As String = ""
        Dim errMsg1 As String = ""
        Dim calibrationProblem As Boolean = False
        Dim nCalibrations As Integer = 0
        CIDataForWid = False
        CIDataForPos = False
        CIDataForDeltaFile = False
        If Not p_CI_MeasurementsEnable Then
            errMsg = "CI measurements not enabled!"
            Return False
        End If
        ' CIDataForPos depends only on whether a collector for the .pos file exists, not on the
        ' per-collector checks below.
        CIDataForPos = (Not getCICollectorForPosFile(errMsg) Is Nothing)
        Dim nIsList As Integer = 0
        Dim nIsWid As Integer = 0
        Dim nIsDelta As Integer = 0
        Dim index As Integer
        ' The loop bound is inclusive, so p_CICollectors is used as the highest collector index.
        For index = 0 To p_CICollectors
            tempStr = ""
            Dim isList As Boolean
            Dim isWid As Boolean
            Dim isDelta As Boolean
            With p_CICollector(index)
                ' Collectors that request no list, wid or delta output are skipped entirely and
                ' add no message.
                If .CIWidOutputRequested(isList, isWid, isDelta) Then
                    If isList Then nIsList += 1
                    If isWid Then nIsWid += 1
                    If isDelta Then nIsDelta += 1
                    If .CIDatas > 0 Then CIDataForWid = True

                    ' Three cases: no data; data made with a calibration file, which must match
                    ' the current curve file and its channel must still be active; data made
                    ' without one, which is only a problem when calibration is active now. The
                    ' current file name reads "" when no calibration is available.
                    If .CIDatas = 0 Then
                        tempStr &= "No CI data generated"
                    ElseIf .calibrationFilename <> "" Then
                        If .calibrationFilename <> _calibrationHolder.calibrationCurveFilename Then
                            tempStr &= "Current calibration file name not same as that used to generate CI data"
                        End If
                        If Not _calibrationHolder.calibrationActive(.colorIx) Then
                            If tempStr <> "" Then tempStr &= Chr(13) & Chr(10)
                            tempStr &= "CI data generated with calibration, though calibration is currently turned off"
                        End If
                    Else    'no calibration filename used, which is alright if calibration not active
                        If _calibrationHolder.calibrationActive(.colorIx) Then
                            If tempStr <> "" Then tempStr &= Chr(13) & Chr(10)
                            tempStr &= "Calibration is turned on, though this CI data is not generated with calibration!"
                        End If
                    End If
                    ' Each collector's messages get a prefix with its index and comment, e.g. "CI
                    ' collector 1, xyz: " followed by a line break when the collector has data.
                    If tempStr <> "" Then
                        tempStr2 = "CI collector " & index.ToString() & ", " & .comment & ": "
                        If .CIDatas > 0 Then tempStr2 &= Chr(13) & Chr(10)
                        tempStr = tempStr2 & tempStr
                    End If
                End If
            End With
            If tempStr <> "" Then
                If errMsg1 <> "" Then errMsg1 &= Chr(13) & Chr(10)
                errMsg1 &= tempStr
            End If
        Next
        If errMsg1 <> "" Then
            If errMsg <> "" Then errMsg &= Chr(13) & Chr(10)
            errMsg &= errMsg1
        End If
        ' CIDataForDeltaFile is True as soon as one checked collector asks for delta output.
        CIDataForDeltaFile = (nIsDelta > 0)
        Return (errMsg1 <> "")
    End Function

    Public Sub updateShownCalibrationFilename()
        frmMain.setlblFilenames("", "", "", "", "doupdate")
    End Sub

    ''' <summary>
    ''' Entries of calibrationLookupTable that are Nothing mean no curve for that channel.
    ''' _calibrationFactor divides calibrated values, but only when colour correction is off.
    ''' </summary>
    Public Class clsCalibrationHolder
        Private _calibrationCurveFileName As String
        Public calibrationLookupTable() As clsCalibrationLookup
        Private _colorCorrection As Boolean = False
        Private _calibrationAvailable As Boolean = False
        Private _calibrationFactor As Double = 1
        ''' <summary>
        ''' The setter disables the factor group box on frmColorCalibration while colour correction
        ''' is on, because calibrationFactor then reads as 1.
        ''' </summary>
        Public Property withColorCorrection() As Boolean
            Get
                Return _colorCorrection
            End Get
            Set(ByVal Value As Boolean)
                _colorCorrection = Value
                frmColorCalibration.gbFactor.Enabled = Not _colorCorrection
            End Set
        End Property
        ''' <summary>
        ''' With some channel active, exactly one of colorCorrectionActive and XRayAlikeCalibration
        ''' is True, depending on _colorCorrection.
        ''' </summary>
        Public ReadOnly Property colorCorrectionActive() As Boolean
            Get
                Return (calibrationActiveForSomeColor() And _colorCorrection)
            End Get
        End Property
        ''' <summary>
        ''' Under colour correction the getter returns 1 but the stored factor is kept, so switching
        ''' correction off brings it back.
        ''' </summary>
        Public Property calibrationFactor() As Double
            Get
                If _colorCorrection Then Return 1
                Return _calibrationFactor
            End Get
            Set(ByVal value As Double)
                _calibrationFactor = value
            End Set
        End Property

        ''' <summary>
        ''' MemberwiseClone copies the fields shallowly, so the table array and each channel's
        ''' lookup are replaced by fresh copies; changing the clone's curves then leaves the
        ''' original untouched.
        ''' </summary>
        Public Function getcopy() As clsCalibrationHolder
            Dim tmpObj As clsCalibrationHolder = Me.MemberwiseClone

            With tmpObj
                If Not Me.calibrationLookupTable Is Nothing Then
                    ReDim .calibrationLookupTable(Me.calibrationLookupTable.Length - 1)
                    Dim index As Integer
                    For index = 0 To .calibrationLookupTable.Length - 1
                        If Not Me.calibrationLookupTable(index) Is Nothing Then
                            .calibrationLookupTable(index) = Me.calibrationLookupTable(index).getCopy
                        End If
                    Next
                End If
            End With
            Return tmpObj
        End Function
        Public ReadOnly Property XRayAlikeCalibration() As Boolean
            Get
                'read green or other color channels of raw images
                'to get calibrated (gray) data
                Return (calibrationActiveForSomeColor() And Not _colorCorrection)
            End Get
        End Property
        ''' <summary>
        ''' Resetting colour correction through the property also enables the factor group box
        ''' again; the curve file name then reads "" because availability is False.
        ''' </summary>
        Public Sub emptyCalibrationLookupTable()
            calibrationLookupTable = Nothing
            calibrationAvailable = False
            withColorCorrection = False
        End Sub
        ''' <summary>
        ''' The stored name is hidden while no calibration is available; setting it refreshes the
        ''' displayed file names.
        ''' </summary>
        Public Property calibrationCurveFilename() As String
            Get
                If calibrationAvailable Then Return _calibrationCurveFileName
                Return ""
            End Get
            Set(ByVal value As String)
                _calibrationCurveFileName = value
                updateShownCalibrationFilename()
            End Set
        End Property
        Public Property calibrationAvailable() As Boolean
            Get
                Return _calibrationAvailable
            End Get
            Set(ByVal value As Boolean)
                _calibrationAvailable = value
            End Set
        End Property

        Public Function calibrationActiveForSomeColor() As Boolean
            ' Both global flags and availability must hold before the four slots are checked for a
            ' curve.
            If p_CI_MeasurementsEnable And p_CI_CalibrationEnable And _calibrationAvailable Then
                Dim chnl As Integer
                For chnl = 0 To 3
                    If Not calibrationLookupTable(chnl) Is Nothing Then Return True
                Next
            End If
            Return False
        End Function

        ''' <summary>
        ''' The getter is True only when the flags, availability and the channel's table all exist;
        ''' an index outside 0–3 returns Nothing, which is False. The setter ignores colorIx and
        ''' sets the global calibration flag for every channel.
        ''' </summary>
        Default Public Property calibrationActive(ByVal colorIx As Integer) As Boolean
            Get
                If colorIx >= 0 And colorIx <= 3 Then
                    If p_CI_MeasurementsEnable And p_CI_CalibrationEnable And _calibrationAvailable And calibrationLookupTable IsNot Nothing Then
                        If calibrationLookupTable(colorIx) Is Nothing Then Return False
                        Return True
                    End If
                    Return False
                End If
                Return Nothing
            End Get
            Set(ByVal value As Boolean)
                p_CI_CalibrationEnable = value
                updateShownCalibrationFilename()
            End Set
        End Property

        ''' <summary>
        ''' "TURNED OFF" is returned only when curves are loaded but one of the two global flags is
        ''' off.
        ''' </summary>
        Public Function calibrationTurnedOffMsg() As String
            'returns empty string if no calibration file (point file) loaded
            'else turned off if CI measurements or CI calibration not enabled
            If _calibrationAvailable And (Not p_CI_MeasurementsEnable Or Not p_CI_CalibrationEnable) Then Return "TURNED OFF"
            Return ""
        End Function


        ''' <summary>
        ''' Falls back to the raw shade when the channel is inactive; otherwise the curve value
        ''' divided by the factor.
        ''' </summary>
        Public Function lookupCalibration(ByVal colorIndex As Integer, ByVal origShade As Integer) As Double
            If Me.calibrationActive(colorIndex) Then Return lookupUnsafeCalibration(colorIndex, origShade)
            Return origShade
        End Function
        ''' <summary>
        ''' Skips the activity checks and reads the array directly, so origShade must be 0–255 and
        ''' calibrationLookupTable must exist. With a table value of 300 and a factor of 2 (no
        ''' colour correction) it returns 150; under colour correction the divisor reads 1.
        ''' </summary>
        Public Function lookupUnsafeCalibration(ByVal colorIndex As Integer, ByVal origShade As Integer) As Double
            If calibrationLookupTable(colorIndex) Is Nothing Then Return origShade
            If calibrationLookupTable(colorIndex).lookupTable Is Nothing Then Return origShade
            Dim x As Double = calibrationLookupTable(colorIndex).lookupTable(origShade)
            If _calibrationFactor <> 1 Then x /= calibrationFactor
            Return x
        End Function

        ''' <summary>
        ''' A factor of 0 is refused because the lookups divide by it.
        ''' </summary>
        Public Function trustOngoingCalibration(ByVal colorIndex As Integer) As Boolean
            If Not calibrationAvailable Then Return False
            If Not Me.calibrationActive(colorIndex) Then Return False
            If calibrationLookupTable Is Nothing Then Return False
            If calibrationLookupTable(colorIndex) Is Nothing Then Return False
            If calibrationFactor = 0 Then Return False
            Return True
        End Function
        ''' <summary>
        ''' Any failure returns origShade, including a calibrated value above 255 or below 0, which
        ''' CByte cannot hold, e.g. a density of 314. The factor is not applied here, since
        ''' calibrationTable returns the raw curve value.
        ''' </summary>
        Public Function lookupColorCalibration(ByVal colorIndex As Integer, ByVal origShade As Byte) As Byte
            'One scenario when this is used is in making movie frames out of .canDraw -canvases from measurements performed.
            'If the calibration is not available, still this should do: just return origShade!
            On Error GoTo L0
            If Me.calibrationActive(colorIndex) Then Return CByte(calibrationTable(colorIndex, origShade))
L0:         Return origShade
        End Function
        ''' <summary>
        ''' Returns the undivided table value, origShade when the channel has no table, and 0 when
        ''' no calibration is available. The index is not range-checked.
        ''' </summary>
        Public Function calibrationTable(ByVal colorIndex As Integer, ByVal origShade As Integer) As Double
            If calibrationAvailable Then
                If calibrationLookupTable IsNot Nothing Then
                    If calibrationLookupTable(colorIndex) IsNot Nothing Then
                        With calibrationLookupTable(colorIndex)
                            Return .lookupTable(origShade)
                        End With
                    End If
                End If
                Return origShade
            End If
            Return 0
        End Function
        ''' <summary>
        ''' The layout written here is what readCalibrationCurvesFromFile expects: tag lines
        ''' starting with "#C", then one COLOR block for each channel that has a table.
        ''' </summary>
        Public Function writeLookupTablesToFile(ByVal fileName As String) As Boolean
            If calibrationLookupTable Is Nothing Then Return False
            Dim fileN As Integer
            Dim anythingToWrite As Boolean = False
            Dim colorIx As Integer
            For colorIx = 0 To 3
                If Not calibrationLookupTable(colorIx) Is Nothing Then anythingToWrite = True
            Next
            If anythingToWrite Then
                fileN = FreeFile()
                FileOpen(fileN, fileName, OpenMode.Output)
                PrintLine(fileN, "#C CooRecorder Color Calibration Curve")
                PrintLine(fileN, "#C CALIBRATIONCURVES")
                If withColorCorrection Then PrintLine(fileN, "#C COLORCORRECTION=YES")
                PrintLine(fileN, calibrationPoints.pointsFileList)
                For colorIx = 0 To 3
                    If Not calibrationLookupTable(colorIx) Is Nothing Then calibrationLookupTable(colorIx).writeLookupTableToFile(fileN)
                Next
            End If
            FileClose(fileN)
            Return True
        End Function

        ''' <summary>
        ''' Stores the calibrated value of one shade, creating the channel's table when needed.
        ''' </summary>
        Public Sub saveCalibrationValue(ByVal colorIx As Integer, ByVal fromShade As Integer, ByVal value As Double)
            ' The first call sizes the array to four slots; a new channel table starts with every
            ' entry at -1. Writing through the default property ignores shades outside 0–255 and
            ' updates maxCalibratedShade.
            If calibrationLookupTable Is Nothing Then ReDim calibrationLookupTable(3)
            If calibrationLookupTable(colorIx) Is Nothing Then calibrationLookupTable(colorIx) = New clsCalibrationLookup(colorIx)
            calibrationLookupTable(colorIx)(fromShade) = value
        End Sub

        ''' <summary>
        ''' Reads a file written by writeLookupTablesToFile: "#C CALIBRATIONCURVES", optionally
        ''' "#C COLORCORRECTION=YES", then for each channel "#C COLOR=name" and its "shade  value"
        ''' lines. msg tells why False is returned.
        ''' </summary>
        Public Function readCalibrationCurvesFromFile(ByVal fileName As String, ByRef msg As String) As Boolean
            ' fileN starts at -1 so the error handler closes the file only if it was opened.
            ' Emptying the tables first also switches colour correction off, so a file without
            ' that tag leaves it off.
            Dim fileN As Integer = -1
            Dim buff, word1, word2 As String
            Dim posLine As Integer
            Dim colorIx As Integer = -1
            Dim isCurveFile As Boolean = False
            msg = ""
            If Not lookfile(fileName) Then
                msg = "No such file as " & fileName
                Return False
            End If
            On Error GoTo badFile
            emptyCalibrationLookupTable()
            ReDim calibrationLookupTable(3)
            fileN = FreeFile()
            FileOpen(fileN, fileName, OpenMode.Input)
            While Not EOF(fileN)
                buff = LineInput(fileN)
                posLine = 1
                ' Only the first two words of each line are used.
                word1 = getword(buff, posLine)
                word2 = getword(buff, posLine)
                If word1 = "#C" Then
                    ' CALIBRATIONCURVES is matched in any case, while COLORCORRECTION=YES and
                    ' COLOR= must be upper case.
                    If UCase(word2) = "CALIBRATIONCURVES" Then isCurveFile = True
                    If word2 = "COLORCORRECTION=YES" Then withColorCorrection = True
                    If word2.StartsWith("COLOR=") Then
                        ' "#C COLOR=Green" gives Mid(...,7) = "Green" → channel 1. A fresh table
                        ' is made, so a repeated block for the same channel replaces the earlier
                        ' one.
                        colorIx = colorIndex(Mid(word2, 7))
                        calibrationLookupTable(colorIx) = New clsCalibrationLookup(colorIx)
                    End If
                ElseIf colorIx >= 0 AndAlso isDigits(word1) AndAlso isIntOrFloat(word2) Then
                    calibrationLookupTable(colorIx)(CInt(word1)) = CVal(word2)
                End If
            End While
            FileClose(fileN)
            ' A file without the CALIBRATIONCURVES tag, or with no COLOR block, is rejected and
            ' its partial tables are cleared.
            If Not isCurveFile Or colorIx < 0 Then
                emptyCalibrationLookupTable()
                msg = fileName & " is not a calibration CURVES file!"
                Return False
            End If
            ' Availability is set before the name because the name getter returns "" while
            ' calibration is unavailable, and the setter refreshes the displayed names.
            calibrationAvailable = True
            calibrationCurveFilename = fileName
            Return True
badFile:
            If fileN >= 0 Then FileClose(fileN)
            emptyCalibrationLookupTable()
            msg = "Could not read the calibration curves of " & fileName
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Holds one channel's 256-entry curve; -1 marks a shade with no value. maxCalibratedShade is
    ''' the largest value stored through the data property since the last reset.
    ''' </summary>
    Public Class clsCalibrationLookup
        Public colorIx As Integer = 2
        Public lookupTable() As Double
        Public maxCalibratedShade As Double
        Public Function getCopy() As clsCalibrationLookup
            Dim tempObj As clsCalibrationLookup = Me.MemberwiseClone
            If Not Me.lookupTable Is Nothing Then
                With tempObj
                    ReDim .lookupTable(Me.lookupTable.Length - 1)
                    Dim index As Integer
                    For index = 0 To Me.lookupTable.Length - 1
                        .lookupTable(index) = Me.lookupTable(index)
                    Next
                End With
            End If
            Return tempObj
        End Function
        Public Sub New(ByVal colorIndex As Integer)
            colorIx = colorIndex
            makeEmptyLookupTable()
        End Sub
        Public Sub makeEmptyLookupTable()
            ' An existing 256-entry array is reused; every entry is reset to -1.
            If lookupTable Is Nothing OrElse lookupTable.Length <> 256 Then ReDim lookupTable(255)
            For ix As Integer = 0 To 255
                lookupTable(ix) = -1
            Next
            maxCalibratedShade = 0
        End Sub
        ''' <summary>
        ''' Reading outside 0–255 returns the index itself, an identity mapping; writing outside
        ''' that range is ignored.
        ''' </summary>
        Default Public Property data(ByVal ix As Integer) As Double
            Get
                If ix >= 0 And ix <= 255 Then Return lookupTable(ix)
                Return ix
            End Get
            Set(ByVal value As Double)
                If ix >= 0 And ix <= 255 Then
                    lookupTable(ix) = value
                    maxCalibratedShade = Max(maxCalibratedShade, value)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Fills the gaps between set entries (those &gt;= 0). E.g. if only shades 10 and 20 are
        ''' set, shades 0–9 take the value at 10, shades 21–255 take the value at 20, and shades
        ''' 11–19 come from Mathlib.interpolate between those two points. Returns False when the
        ''' table has the wrong size or no entry is set.
        ''' </summary>
        Public Function interpolateLookupTable() As Boolean
            If lookupTable Is Nothing OrElse lookupTable.Length <> 256 Then Return False
            Dim leftIx As Integer
            Dim rightIx As Integer
            Dim midIx As Integer
            Dim index As Integer = -1
            Dim index2 As Integer
            rightIx = 255
            For index2 = 0 To 255
                If lookupTable(index2) >= 0 Then
                    index = index2
                    Exit For
                End If
            Next
            If index = -1 Then Return False

            For index2 = 0 To index - 1
                lookupTable(index2) = lookupTable(index)
            Next
            For index2 = 255 To 0 Step -1
                If lookupTable(index2) >= 0 Then
                    rightIx = index2
                    Exit For
                End If
            Next
            For index2 = rightIx + 1 To 255
                lookupTable(index2) = lookupTable(rightIx)
            Next

            leftIx = index
            midIx = leftIx + 1
            ' Each pass finds the next set entry after leftIx; rightIx is set, so the search
            ' always stops. With only one set entry, midIx already reaches rightIx and the loop is
            ' skipped.
            Do Until midIx >= rightIx
                For index2 = leftIx + 1 To rightIx
                    midIx = index2
                    If lookupTable(midIx) >= 0 Then Exit For
                Next
                For index2 = leftIx + 1 To midIx - 1
                    lookupTable(index2) = Mathlib.interpolate(index2, leftIx, lookupTable(leftIx), midIx, lookupTable(midIx))
                Next
                leftIx = midIx
            Loop
            Return True
        End Function
        Public Sub writeLookupTableToFile(ByVal fileNumb As Integer)
            Dim index As Integer
            ' The channel name is read back by colorIndex from its first letter.
            PrintLine(fileNumb, "#C COLOR=" & calibrationLookup.colorName(Me.colorIx))
            For index = 0 To 255
                ' All 256 shades are written as "index  value", with values rounded to one decimal
                ' by Mathlib.CRound.
                PrintLine(fileNumb, index.ToString & "  " & Mathlib.CRound(Me.data(index), 1))
            Next
        End Sub

    End Class

End Module
