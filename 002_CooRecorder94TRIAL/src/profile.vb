''' <summary>
''' Converts colour channel values on a 0 to 255 scale between sRGB encoding and linear intensity,
''' and holds one shared profile that can swap raw values for calibration values. linearRGB and sRGB
''' apply the sRGB transfer curve and its inverse. myProfile returns the same clsProfile instance
''' whatever collector is passed. Constructing the first clsProfile fills a shared 256-entry table
''' of linearised values. calibratedValue returns entries stored by acceptCalibrationData only while
''' isCalibrating is set.
''' </summary>
Module profile
    ' basic profile which does not affect RGB values ====================================================================
    Private _LinearRGB() As Double = Nothing
    Private _myProfile As New clsProfile()
    Public Function myProfile(ByVal myCICollector As CICollector) As clsProfile
        ' -------------------------------------------
        Return _myProfile
    End Function
    Public Function linearRGB(ByVal sRGB As Double) As Double
        ' -----------------------------------------
        Return _myProfile.linearRGBCalc(sRGB)
    End Function
    Public Function sRGB(ByVal linearRGB As Double) As Double
        ' --------------------------------------------------
        Dim low As Double = linearRGB / 255

        ' Below 0.0031308 the curve is linear; above it the 1/2.4 power applies. For example, 255
        ' gives low = 1, then 1.055 - 0.055 = 1, so 255 comes back.
        If low <= 0.0031308 Then
            sRGB = low * 12.92
        Else
            sRGB = 1.055 * ((low ^ (1 / 2.4))) - 0.055
        End If
        Return sRGB * 255
    End Function


    Public Class clsProfile
        Private CI_index As Integer = 0
        Private _useLinearRGB As Boolean = True
        Private _calibValues(255) As Double              ' calibration values
        Private _calibrationName As String


        Public Sub New(Optional ByVal _CI_Index As Integer = 0)

            ' ---------------
            CI_index = _CI_Index
            ' The table is shared across all instances, so only the first construction, the
            ' module's own _myProfile, computes it.
            If _LinearRGB Is Nothing Then
                ReDim _LinearRGB(255)
                For i As Integer = 0 To 255
                    _LinearRGB(i) = linearRGBCalc(i)
                Next
            End If
        End Sub
        Public Property useLinearRGB() As Boolean
            Get
                Return _useLinearRGB
            End Get
            Set(ByVal value As Boolean)
                _useLinearRGB = value
            End Set
        End Property
        Friend Function linearRGBCalc(ByVal sRGB As Double) As Double
            ' -----------------------------------------
            Dim a As Double

            a = sRGB / 255
            ' This is the inverse of sRGB. For example, 128 gives a = 0.502, ((0.502 + 0.055) /
            ' 1.055)^2.4 ≈ 0.216, and times 255 ≈ 55.
            If a <= 0.04045 Then
                linearRGBCalc = a / 12.92
            Else
                linearRGBCalc = (((a + 0.055) / 1.055) ^ 2.4)
            End If
            Return 255 * linearRGBCalc
        End Function
        ''' <summary>
        ''' calibValues needs at least 256 entries. They are copied element by element, so later
        ''' changes to the caller's array do not reach the profile.
        ''' </summary>
        Public Sub acceptCalibrationData(ByVal calibValues() As Double, ByVal name As String)
            ' -----------------------------
            _calibrationName = name
            For i As Integer = 0 To 255
                _calibValues(i) = calibValues(i)
            Next
        End Sub
        Private _isCalibrating As Boolean = False
        Public Property isCalibrating() As Boolean
            ' --------------------------------
            Get
                Return _isCalibrating
            End Get
            Set(ByVal value As Boolean)
                _isCalibrating = value
            End Set
        End Property
        Public Function calibratedValue(ByVal rgbValue As Integer) As Double
            ' ---------------------------------------------------------------

            If _isCalibrating Then
                ' rgbValue must lie in 0 to 255 to index the table; outside calibration the value
                ' is returned unchanged.
                Return _calibValues(rgbValue)
            Else
                Return rgbValue
            End If
        End Function

    End Class


End Module
