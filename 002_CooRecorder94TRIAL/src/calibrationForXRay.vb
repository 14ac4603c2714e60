Option Explicit On 

''' <summary>
''' Holds the instruction text for X-ray ladder calibration.
''' </summary>
Module calibrationForXRay
    ''' <summary>
    ''' Chr(13) &amp; Chr(10) is a line break, and two of them give a blank line. Doubled quotes
    ''' inside the literal give one quote character. The menu and option names quoted here are plain
    ''' text, so if those captions change this text must be changed to match.
    ''' </summary>
    Public calibrationInfo As String = "A .pos file for X-ray calibration consists of a starting point and a number of double-points like 2:1, 2:2, 3:1, 3:2," & Chr(13) & Chr(10) & _
        "where each double-point should be set around a rectangular area which should be used for calibration." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "An attached point-label for the double-point tells the appropriate calibrated value (density) to be used for that area." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "E.g. when a gray area from an X-ray scan should be understood as (calibrated to) the scaled density value 314," & Chr(13) & Chr(10) & _
        "then the point-label should be set to 314" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "After saving this as a .pos file, it is time to create the ""calibration curve""." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "You should now issue the command ""CI-measurements /Create or load calibration curve"" and then within the new window that pops up" & Chr(13) & Chr(10) & """Calibration CURVES/Create(X-Ray) calibration curve from ladder image .pos file"" and then after inspection save that calibration curve." & Chr(13) & Chr(10) & _
        "(You have to load that calibration curve file the next time you want to apply this calibration!)" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "To use calibration, first see that ""Enable color intensity (CI) measurements"" and ""Enable calibration"" are checked (enabled)." & Chr(13) & Chr(10) & _
        "Then enable and set up those CI collectors you want to use for CI measurements." & Chr(13) & Chr(10) & _
        "This setup is done at ""Settings/Settings for color intensity (CI) measurements"" (or right-click on the blue lb button when enabled)" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "Then open an image or an already existing .pos file for which you want to generate density data out of color intensity data." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
        "To actually generate that data, click the blue lb button and see that data is generated." & Chr(13) & Chr(10) & _
        "To make this density data saved in .wid-files according to your CI collectors setup, use the command" & Chr(13) & Chr(10) & """File/Save CI measurement .wid files AND .pos file if unsaved"""

    ''' <summary>
    ''' Builds calibration curves for all four channels from the loaded ladder .pos file. Each
    ''' double-point (a group of two points) with a number as its label gives one calibration
    ''' point: the mean shade of the rectangle that has the two points as opposite corners, read as
    ''' the IT8 patches are, maps to that number. The curve is a polynomial fit of the points alone,
    ''' kept at 0 or above but not cut at 255, since densities may be larger. At least two such
    ''' double-points are needed.
    ''' </summary>
    Public Function tryToCalibrate(ByVal holder As calibrationLookup.clsCalibrationHolder) As Boolean
        Dim ix, prevIx, areas As Integer
        Dim lastMember As Boolean
        Dim lbl As String
        Dim a, b As Point
        Dim shade As Integer
        Dim reg As RegressionObject
        Dim ci As New CICollector(-1)
        With ci
            .woodType = CooRparameters.seasonWoodTypeT.eFULLRING
            .borderDistance = 0
            .darkSide = True
            .frameWidthLimitingFactor = 1
            .usePercent = 100
        End With
        If frmMain.thisBitmap Is Nothing OrElse Not DataBox.dataExist() Then
            MsgBox("First open the .pos file of the ladder image!")
            Return False
        End If
        If DataBox.imageDestroyed Then frmMain.reloadDestroyedImage()
        calibrationPoints.emptyCalibrationPoints()
        calibrationPoints.makeCalibrationPointsHolder()
        calibrationPoints.tellNewPointfileOpened(CooRparameters.dataPOSFilename)
        prevIx = 0
        ' Pick-up frames are not painted meanwhile: the next read would take their colours for the shades.
        Dim frameDisplay As Boolean = CooRparameters.p_CIFrameDisplay
        CooRparameters.p_CIFrameDisplay = False
        If DataBox.giveMePoints() Then
            Do While DataBox.nextPoint(ix, lastMember)
                ' The label of a group sits on its first point.
                lbl = Trim(DataBox.p(prevIx).lbl)
                If lastMember AndAlso DataBox.p(ix).r = 2 AndAlso prevIx > 0 AndAlso DataBox.p(prevIx).g = DataBox.p(ix).g AndAlso aNumber(lbl) Then
                    a = New Point(DataBox.p(prevIx).x, DataBox.p(prevIx).y)
                    b = New Point(DataBox.p(ix).x, DataBox.p(ix).y)
                    For colIx As Integer = 0 To 3
                        ci.channel = calibrationLookup.colorCode(colIx)
                        shade = calibratedShadeOfRectangleBetweenPoints(ci, New Point(Math.Min(a.X, b.X), (a.Y + b.Y) \ 2), _
                                    New Point(Math.Max(a.X, b.X), (a.Y + b.Y) \ 2), Math.Abs(a.Y - b.Y), Nothing, Nothing, Nothing).origColor
                        calibrationPoints.saveCalibrationPoint(colIx, shade, CInt(CVal(lbl)))
                    Next
                    areas += 1
                End If
                prevIx = ix
            Loop
        End If
        CooRparameters.p_CIFrameDisplay = frameDisplay
        If areas < 2 Then
            MsgBox("At least two double-points with a density value as label are needed!" & vbCrLf & vbCrLf & calibrationInfo)
            Return False
        End If
        calibrationPoints.checkMaxValuesOfCalibrationPointHolders()
        For colIx As Integer = 0 To 3
            With calibrationPoints.calibrationPointHolder(colIx)
                reg = .loadPointsIntoRegressionObject(.trendRegORDER)
                .withENDPOINTS = False
            End With
            For fromShade As Integer = 0 To 255
                holder.saveCalibrationValue(colIx, fromShade, Math.Max(0, reg.RegVal(fromShade)))
            Next
        Next
        holder.calibrationAvailable = True
        Return True
    End Function
End Module
