Option Strict On
Option Explicit On
Public Module CooRTreelib

    Public deTrendTag As String = "DeTrend"
    Public deTrendCORRITag As String = "DeTrendCORRI"
    Public nameTag As String = "Name"
    Public CDendroTag As String = "CDendro"
    Public CooRecorderTag As String = "CooRecorder"
    Public licenseTag As String = "licensedTo"
    Public PickupRectangleInfoTag As String = "PickupRectangleInfo"
    Public PickupGenerateInfoTag As String = "PickupGenerateInfo"
    Public PickupRectangleInfoTag2 As String = "PickupRectangleInfo2"
    Public PickupGenerateInfoTag2 As String = "PickupGenerateInfo2"

    Private RWLKeyTxt() As String = New String() {"SiteId", "Location", "SpeciesCode", "Country",
                                          "SpeciesName", "Elev", "EarthCoord", "Name"}
    ''' <summary>
    ''' Every entry ends with "#", so appending a key keeps the format.
    ''' </summary>
    Private knownProperties As String = "Comment#SiteId#Location#EarthCoord#Elev#State#SpeciesCode#SpeciesName#" &
                                        "WaldKante#Sapwood#DistanceToPith#Interpretation#" &
                                        "LocationCharacteristics#SoilType#Project#Personal_ID#DateOfSampling#" &
                                        "DeTrend#Name#"

    Public Function isSyreniaTag(tag As String) As Boolean
        ' Exact, case-sensitive comparison.
        If tag = CDendroTag OrElse tag = CooRecorderTag OrElse tag = licenseTag Then
            Return True
        Else

            Return False
        End If
    End Function


    ''' <summary>
    ''' Values are indices into RWLKeyTxt, so the enum and the array must keep the same order.
    ''' </summary>
    Public Enum rwlKeyT
        eSiteId = 0
        eLocation = 1
        eSpeciesCode = 2
        eCountry = 3
        eSpeciesName = 4
        eElev = 5
        eLatLong = 6
        eName = 7
    End Enum

    Public Function RWLKey(keyNo As rwlKeyT) As String
        ' returns a standard RWL key


        Return RWLKeyTxt(keyNo)


    End Function

    Public Function isRWLKey(key As String) As Boolean
        ' returns TRUE if it is a standard RWL key
        On Error GoTo err_
        Dim k As Integer = 0
        Dim errCode As Integer

        key = UCase(key)

        ' The comparison ignores case; an error falls to err_ and returns False.
        For k = 0 To RWLKeyTxt.Length - 1
            If key = UCase(RWLKeyTxt(k)) Then
                Return True
            End If
        Next k
        Return False

err_:
        errCode = 0

    End Function


    Public Function looksastagged(txt As String) As Boolean
        ' returns TRUE if txt looks like TaggedKeys
        Dim p1 As String = ""
        Dim p2 As String = ""
        Return looksastagged(txt, p1, p2)
    End Function

    Public Function looksastagged(txt As String, ByRef key As String,
                                  ByRef keyValue As String) As Boolean
        ' returns TRUE if txt looks like TaggedKeys
        ' and RETURN the taggedkey
        ' if returning TRUE it returns key and keyvalue in key and keyValue
        key = ""
        ' On False, key stays "" and keyValue holds the untrimmed input.
        keyValue = txt
        txt = Trim(txt)
        On Error GoTo err_
        Dim s As String
        Dim pos, sc As Integer
        pos = InStr(txt, "=")
        ' The key must have at least one character before the first "=".
        If pos <= 1 Then
            Return False
        End If
        ' A space on either side of the "=" rejects the text.
        If Mid(txt, pos - 1, 1) = " " Or Mid(txt, pos + 1, 1) = " " Then
            Return False
        End If
        sc = 1
        s = Mathlib.scanto(txt, sc, "="c)
        If InStr(s, " ") > 0 Then
            Return False
        End If

        Dim val As String = (Mid(txt, sc + 1))  ' the rest,may be empty 
        ' A second "=" in the value rejects the text. Examples: "SiteId=ABC" gives key "SiteId"
        ' and value "ABC", while "a=b=c" and "Site Id=ABC" return False.
        If InStr(val, "=") > 0 Then
            Return False
        End If
        key = s
        keyValue = val
        Return True

err_:
        Return False
    End Function

    Private Function calibratedMinOrMaxColorData(myCICollector As CICollector,
    thresHold As Byte, colorFrequency() As Integer,
    ByRef colorShadesToUse() As Integer, ByRef colorShadesUnused() As Integer) As CColor
        ' returns the shade which corresponds to the calibrated Min Or Max Value
        ' thereby taking into account ICollector's  LateWoodPercent:
        ' example  SW with 50% means: which shades are present in the darkest? 
        ' SW with 10% means: which shades are present in the 10-% darkest parts ?
        ' the sum area of colorFrequency[k] over the different shades k of colors
        ' comprises XX% of the total area.
        On Error GoTo err_

        Dim ix = myCICollector.woodType
        Dim darkSide As Boolean = myCICollector.darkSide
        Dim startshade As Integer = 0
        Dim endshade As Integer
        Dim k As Integer

        ' Must find up to which limit LATEWOOD/ EARLYWOOD /FULLRING is taken
        ' the 10% darkest parts are caught by startshade= thresHold and endshade= 255
        ' the 10% brightest parts are caught by startshade= 0 and endshade= thresHold
        ' the more then 10% value is then the interpolated value between thresHold 
        ' and next brighter value
        ' THis is very important for YELLOW
        If ix = CooRparameters.seasonWoodTypeT.eLATEWOOD Then
            startshade = CInt(IIf(darkSide, 0, thresHold))
            endshade = CInt(IIf(darkSide, thresHold, 0))
        ElseIf ix = CooRparameters.seasonWoodTypeT.eEARLYWOOD Then
            startshade = CInt(IIf(darkSide, thresHold + 1, 255))
            endshade = CInt(IIf(darkSide, 255, thresHold + 1))
        Else    ' FULLRING AND BARK
            startshade = CInt(IIf(darkSide, 0, 255))
            endshade = CInt(IIf(darkSide, 255, 0))
        End If
        ReDim colorShadesToUse(255)  ' ready to hold values for 256 shades
        Dim totalWidth As Integer
        totalWidth = 0
        Dim increment As Integer
        ' Shades are walked from startshade to endshade, upward when darkSide is True and downward
        ' otherwise, and the shades met first are the ones filled first. Late wood covers
        ' 0..thresHold, early wood thresHold+1..255, and full ring and bark cover 0..255.
        increment = CInt(IIf(darkSide = True, 1, -1))

        For k = startshade To endshade Step increment

            totalWidth += colorFrequency(k)
        Next
        ' Example: 1000 pixels in the range and usePercent 10 give pixelsToUse 100. CInt rounds
        ' halves to even, so 2.5 becomes 2.
        Dim pixelsToUse As Integer = CInt(totalWidth * myCICollector.usePercent / 100)   ' Default = 10 %
        Dim shadecount As Integer = 0
        For k = startshade To endshade Step increment
            If shadecount < pixelsToUse Then
                If shadecount + colorFrequency(k) < pixelsToUse Then ' over threshold
                    colorShadesToUse(k) = colorFrequency(k)
                Else          ' below threshold
                    ' The shade where the quota is reached contributes only the remainder, and its
                    ' other pixels go to colorShadesUnused. Example: with 90 already counted and
                    ' 30 pixels in this shade, 10 are used and 20 are unused.
                    colorShadesToUse(k) = pixelsToUse - shadecount
                    ' colorShadesUnused may be Nothing, and the counts are then not reported. When
                    ' given, it must hold 256 entries, since it is indexed by shade without a
                    ' ReDim here.
                    If colorShadesUnused IsNot Nothing Then
                        colorShadesUnused(k) = colorFrequency(k) - colorShadesToUse(k)
                    End If
                End If
                shadecount += colorShadesToUse(k)
            Else  ' remaining colorShadesUnused
                If colorShadesUnused IsNot Nothing Then
                    colorShadesUnused(k) = colorFrequency(k)
                End If
            End If
        Next k
        Dim firstcolor As New CColor(myCICollector.colorIx)
        firstcolor.createMeanColorAsUsed(myCICollector, colorShadesToUse, startshade, endshade)
        Return firstcolor

err_:
        ' Any error returns a CColor built with 0.
        Return New CColor(0)
    End Function

    Public Function removeSeasonwoodTag(txt As String, ByRef leftover As String) As Boolean
        leftover = Trim(txt)
        ' Text before the first "#W#" is discarded, and leftover keeps only what follows. Without
        ' the tag, leftover is the trimmed input and the result is False.
        Dim sfirst As Integer = InStr(leftover, "#W#")
        If sfirst > 0 Then
            Dim upperlimitSeasonwood10 As String = ""
            If sfirst > 1 Then
                upperlimitSeasonwood10 = Mid(leftover, 1, sfirst - 1)
            End If
            leftover = Mid(leftover, sfirst + 3)    ' the rest
            Return True
        End If
    End Function
    Public Function scaleToSize(p As Point, lng As Integer) As Point
        ' scales p so it has standard LNG as its length
        Dim lengthFactor As Double = lng / lengthOfVector(p)
        Dim p2 As New Point(CInt(p.X * lengthFactor), CInt(p.Y * lengthFactor))
        Return p2

    End Function
    Public Function lengthOfVector(p As Point) As Integer
        ' Pythagoras
        Return CInt(Math.Sqrt(p.X * p.X + p.Y * p.Y))

    End Function


    Public Function newPointBetweenCurrentAndNext(P1 As Point, P2 As Point, relDistToP2 As Double) As Point
        ' returns a point on the distance p2-p1  with a relative value y, 0<y<1
        ' y= 0 is Point p2 and y=1 is point p1
        If relDistToP2 <= 0 Then
            Return P2
        End If
        If relDistToP2 >= 1 Then
            Return P1
        End If
        ' Example: P2 (0, 0), P1 (10, 20) and relDistToP2 0.3 give (3, 6). CInt rounds halves to
        ' even.
        Dim D As New Point(CInt(P2.X + relDistToP2 * (P1.X - P2.X)),
                        CInt(P2.Y + relDistToP2 * (P1.Y - P2.Y)))
        Return D

    End Function

    ''' <summary>
    ''' Example: isCurrentP (10, 0), p2 (0, 0) and infront 5 give (15, 0), beyond isCurrentP and
    ''' away from p2.
    ''' </summary>
    Public Function newPointBeforeCurrentLatewoodpoint(isCurrentP As Point, p2 As Point, infront As Integer) As Point
        ' extends the p1p2 direction by infront pixels 
        Dim relativeDIrectionAsVector As Point = isCurrentP - CType(p2, Size)
        ' Points closer than 4 pixels return isCurrentP unchanged, which also keeps scaleToSize
        ' away from a near-zero vector.
        If DataBox.distanceInPixels(isCurrentP, p2) < 4 Then
            Return isCurrentP


        End If
        ' take the relative vector and scale it to infront pixels
        relativeDIrectionAsVector = scaleToSize(relativeDIrectionAsVector, infront)

        ' and return the new point:
        Dim newEarlyWoodPoint As Point = isCurrentP + CType(relativeDIrectionAsVector, Size)
        Return newEarlyWoodPoint
    End Function

    Public Function removeBlueValue(txt As String, ByRef blueChannel As Single, ByRef leftover As String) As Boolean
        leftover = Trim(txt)
        ' The search uses the untrimmed txt, and on success leftover is built from it. The trimmed
        ' value remains only when False is returned.
        Dim sfirst As Integer = InStr(txt, "#B#")
        If sfirst > 0 Then
            Dim pos As Integer = sfirst + 3
            Dim bval As String = Mathlib.scanto(txt, pos, "#"c)
            ' A non-numeric value leaves blueChannel unchanged and returns False.
            If Mathlib.aNumber(bval) Then
                blueChannel = Mathlib.CValSng(bval)
                Dim upperlimitSeasonwood10 As String = ""
                If sfirst > 1 Then
                    upperlimitSeasonwood10 = Mid(txt, 1, sfirst - 1)
                End If
                Dim remain As String = Mid(txt, pos + 1)    ' if any
                ' A remainder shorter than 2 characters is dropped.
                If remain.Length < 2 Then
                    remain = ""
                End If
                leftover = upperlimitSeasonwood10 + remain
                Return True
            End If
        End If
    End Function

    Public Function ThresholdRidler(ByRef arrCol() As CColor,
                                    startIx As Integer, endIx As Integer) As Byte
        ' Only origColor is used; CByte raises for values outside 0 to 255.
        Dim arr(arrCol.Length - 1) As Byte
        For k As Integer = 0 To arr.Length - 1   ' users only origcolor X
            arr(k) = CByte(arrCol(k).origColor)
        Next
        Return ThresholdRidler(arr, startIx, endIx)
    End Function
    Public Function ThresholdRidler(ByRef arr() As Byte,
                                    startIx As Integer, endIx As Integer) As Byte
        ' intends to find the threshold value for arr WITHOUT KNOWLEDGE OF DISTRIBUTION
        'Method
        'Compute threshold - initial estimate
        'Let TI= mean (average measure)
        'else: Repeat
        'Segment using T
        'Let TO = TI
        'Compute average background and object gray lev TB and TO
        'Let TI = (TB + TO)/2
        'Until TI - TO = 0
        ' see 2012 IMAGE PROCESSING by R.C. Gonzales, R.E. Woods
        On Error GoTo err_

        Dim portionL As Integer = endIx - startIx + 1
        Dim inc As Integer
        Dim indexTo255 As Integer
        Dim frequency(255) As Integer
        Dim k, index As Integer
        Dim sumBckgd As Integer = 0
        For k = 0 To portionL - 1 ' as wanted
            index = startIx + k
            frequency(arr(index)) += 1
            sumBckgd += arr(index)
        Next
        Dim BckGd As Integer = CInt(sumBckgd / portionL)
        Dim obj As Integer
        Dim sum As Integer
        Dim trials As Integer = 0
        Dim BckgdBefore As Integer
        Do
            sum = 0 : inc = 0
            For k = 0 To BckGd - 1
                sum += k * frequency(k)
                inc += frequency(k)
            Next
            ' Doubling both counts halves each class mean, so the sum computed below is the
            ' average of the mean below the threshold and the mean at or above it.
            inc = inc + inc
            indexTo255 = 0 : obj = 0
            For k = BckGd To 255
                indexTo255 += k * frequency(k)
                obj += frequency(k)
            Next
            obj = obj + obj
            ' With no pixel below the threshold, sum is 0 as well, so the lower term becomes 0
            ' instead of a division by zero.
            If inc = 0 Then
                inc = 1
                If obj = 0 Then
                    obj = 1
                End If
            End If
            BckgdBefore = BckGd
            ' The new threshold is (mean of shades below + mean of shades at or above) / 2.
            ' Example: half the pixels at 40 and half at 200 give a start of 120, then (40 + 200)
            ' / 2 = 120, so the loop stops after one pass.
            BckGd = CInt(sum / inc + indexTo255 / obj)

            trials += 1
        Loop Until BckgdBefore = BckGd Or trials >= 20
        Return CByte(BckGd)
' Any runtime error lands here and the function returns 0, the default Byte.
err_:
    End Function
    Public Function ThresholdRegions(ByRef arr() As Byte, ByRef regionLng As Integer,
                                     ByRef regionStep As Integer, ByRef r_thresholds() As Byte) As Boolean
        ' returns the vector of thresholds 
        ' such that the call
        ' target call for a point in target[k] is 
        ' call segmentObjectsOnLowOrHighThreshold(threshval[i], ground, high)
        ' where threshval[i] is the mean of all Ridler threshold values which cover the point k.
        ' It is assumed that
        ' the regions are adjacent, ie no pixels in between arr are overrun.
        On Error GoTo err_
        Dim arrl As Integer = UBound(arr)
        Dim k, ix, n As Integer
        Dim lastRegion As Boolean
        Dim endIx, regionStart, mean As Integer
        Dim thisThreshold As Byte
        Dim thresholdV(arrl) As Integer   'vector of thresholds
        Dim cover(arrl) As Integer          ' how many thresholds cover each point
        regionStart = 0
        ' Windows of regionLng pixels advance by regionStep. When regionStep is smaller than
        ' regionLng they overlap, and each pixel later gets the mean of every window covering it.
        ' Example: 25 pixels, regionLng 10 and regionStep 5 give windows 0-9, 5-14, 10-19 and
        ' 15-24.
        endIx = regionLng - 1  ' first region covers pixels 0..regionLng-1
        If endIx > arrl Then   ' only one region -- Frame too short
            endIx = arrl
        End If
        Do
            ' This is set before the window is processed, so the window that reaches the end is
            ' still counted and then ends the loop.
            lastRegion = endIx = arrl
            thisThreshold = ThresholdRidler(arr, regionStart, endIx)
            For k = regionStart To endIx
                thresholdV(k) += thisThreshold
                cover(k) += 1
            Next k
            ' prepare next region
            If Not lastRegion Then
                regionStart += regionStep
                endIx += regionStep
                ' The final window is shifted back so it ends on the last pixel and keeps
                ' regionLng pixels. Example: 23 pixels, regionLng 10, step 5: after 10-19 the next
                ' window is 13-22.
                If endIx > arrl Then    ' last region starts at the end
                    endIx = arrl
                    regionStart = endIx - regionLng + 1
                End If
            End If
        Loop Until lastRegion

        For k = 0 To arrl
            If cover(k) = 0 Then
                ' bug rescued 1.9.9.3
                ' this code should never be executed
                cover(k) = 1
            End If
            thresholdV(k) = CInt(thresholdV(k) / cover(k))
        Next

        ' smoothen the thresholdV with a running mean over n values
        n = 10
        ' With fewer than 10 values the window is the whole array.
        If n > arrl + 1 Then
            n = arrl + 1
        End If

        For k = 0 To n - 1
            mean += thresholdV(k)
        Next
        ix = CInt(mean / n)   ' mean of first
        ' we SHALL REPLACE the first and last values 
        For k = 1 To arrl - n + 1
            mean -= thresholdV(k - 1)
            mean += thresholdV(k + n - 1)
            thresholdV(k - 1) = ix
            ix = CInt(mean / n)
        Next
        ' The tail positions take the mean of the last complete window.
        For k = arrl - n + 1 To arrl
            thresholdV(k) = ix
        Next

        ReDim r_thresholds(arrl)
        For k = 0 To arrl
            r_thresholds(k) = CByte(thresholdV(k))
        Next k
        Return True

err_:

    End Function
    Public Function encodedKeysParameter() As String
        Dim s As String = CooRparameters.getParameter(CooRparameters.pNameT.eHEIDELBERGKEYS)
        ' An empty stored parameter falls back to the default list.
        If s = "" Then
            s = knownProperties
        End If
        Return mayAppendEncodedCommentKey(s)
    End Function
    Public Function mayAppendEncodedCommentKey(encodedKeys As String) As String
        ' This is a substring test ignoring case, so an entry ending in "comment", such as
        ' "NoComment#", also counts as present. The default list already contains Comment#.
        If InStr(UCase(encodedKeys), "COMMENT#") = 0 Then
            encodedKeys &= "Comment#"
        End If
        Return encodedKeys
    End Function

    Public Function encodedKeysDefault() As String
        Return mayAppendEncodedCommentKey(knownProperties)
    End Function
    Public Function zeroYears(lbl As String, ByRef yearsToInsert As Integer) As Boolean
        ' applies year ZERO without knowing HOW MANY ZEROES
        ' finds the NO OF YEARS to insert before the curve of this label:
        yearsToInsert = zeroYears(lbl)
        ' True only when at least one year is to be inserted.
        Return yearsToInsert > 0
    End Function
    Public Function zeroYears(lbl As String) As Integer
        ' returns the no of zeroes inserted
        ' ALSO ZeroYears#2 which means: The TWO YEARS BEFORE THIS ARE SET =ZERO
        Dim w As String
        Dim scanpos As Integer = 1
        w = UCase(Mathlib.getword(lbl, scanpos))
        ' 1.9.8.5 L'année 0
        If w = "" Then
            Return 0
        End If
        ' Only a first word starting with "ZERO", in any case, counts. Such a label returns 1,
        ' unless digits follow the first four characters of lbl up to "#", in which case it
        ' returns that number. Any other label returns 0.
        If UCase(Mid(w, 1, 4)) = "ZERO" Then
            ' here a number follows and that is the no of years to zero.
            zeroYears = 1
            w = Mid(lbl, 5)   ' skip ZERO, take the rest
            scanpos = 1
            w = Trim(Mathlib.scanto(w, scanpos, "#"c))
            Dim Nbr As Integer
            If w <> "" Then
                If Mathlib.isDigits(w) Then
                    Nbr = CInt(w)
                    Return Nbr
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' origName must have at least 4 characters, since the last 4 are cut whatever they are.
    ''' Example: "site.rwl" with "_x" and ".crd" gives "site_x.crd".
    ''' </summary>
    Public Function specialExtendedFilename(origName As String, extension As String, typeExtension As String) As String
        ' deletes .rwl from origName

        Dim sFirst As String = Mid(origName, 1, origName.Length - 4)   ' removes the assumed 4 letter extension (.xyz)
        ' but remembers that type which can be .rwl or .crd or ...
        Dim newname As String = sFirst & extension & typeExtension

        Return newname
    End Function
    Public Function pointAdd(p1 As Point, p2 As Point) As Point
        Dim p As New Point
        p.X = p1.X + p2.X
        p.Y = p1.Y + p2.Y
        Return p

    End Function

    Public Function pointSubtract(p1 As Point, p2 As Point) As Point
        Dim p As New Point
        p.X = p1.X - p2.X
        p.Y = p1.Y - p2.Y
        Return p

    End Function


    Private Function dot_product(pnt1 As Point, pnt2 As Point) As Double
        Return pnt1.X * pnt2.X + pnt1.Y * pnt2.Y
    End Function



    Public Function moveP3ToP1P2Line(p1 As Point, p2 As Point, p3 As Point) As Point
        ' return the projection of p3 on the line p1p2
        ' source: http://www.codeproject.com/Tips/849008/Distance-to-Line-Segment
        Dim pnt3 As Point = pointSubtract(p3, p1)
        Dim vektor2 As Point = pointSubtract(p2, p1)
        ' t is the signed length of p3 - p1 along p1-p2. A negative t reverses the direction and
        ' gives a point before p1. Example: p1 (0, 0), p2 (10, 0) and p3 (4, 7) give t 4 and (4,
        ' 0).
        Dim t As Double = dot_product(pnt3, vektor2) / Math.Sqrt(dot_product(vektor2, vektor2))

        Dim vektor3 As Point = scaleToSize(vektor2, CInt(t))
        Dim pointOnEorPorL As Point = pointAdd(p1, vektor3)

        Return pointOnEorPorL
    End Function

    Public Function calibratedShadeOfSquareBetweenPoints(CI As CICollector, p1 As Point, p2 As Point) As CColor

        Dim distance As Integer = CInt(DataBox.distanceInPixels(p1, p2))
        Return calibratedShadeOfRectangleBetweenPoints(CI, p1, p2, distance, Nothing, Nothing, Nothing)
    End Function

    Public Function calibratedShadeOfRectangleBetweenPoints(CI As CICollector,
        p1 As Point, p2 As Point, rectangleHeight As Integer,
        ByRef frequency() As Integer, ByRef shadesUsed() As Integer,
        ByRef shadesUnused() As Integer) As CColor
        ' version 1.9.6+
        ' also used for pith line
        ' used with a height different from the deepness in comparings
        ' returns the Ridler Threshold-set by the frame deepness as with all other areas
        Dim distance As Integer = CInt(DataBox.distanceInPixels(p1, p2))
        ' Overwrites frameWidth and deepness on the passed collector, and they stay changed after
        ' the call. A rectangleHeight of 0 gives a square frame as wide as the distance.
        With CI
            If rectangleHeight = 0 Then
                .frameWidth = distance
            Else
                .frameWidth = rectangleHeight  ' different in comparing areas 
            End If
            .deepness = distance
        End With

        ' The early-wood point is passed as (0, 0), so the frame is never split here.
        Return getCalibratedMinOrMaxColorBetweenPoints(CI, frmMain.thatBitmap(), p1, p2,
             New Point(), CI.frameWidth, Nothing, frequency, shadesUsed, shadesUnused)
    End Function

    Public Function getCalibratedMinOrMaxColorBetweenPoints(myCICollector As CICollector,
            ByRef pict As Bitmap,
        p1 As Point,
        p2 As Point,
       earlyWoodPnt As Point,
        ringWidthInPixels As Integer,
        ByRef crackMarkerPoints As Collection,
        ByRef shadeFrequency() As Integer, ByRef shadeUsage() As Integer, ByRef shadesUnUsed() As Integer) As CColor
        ' ptest stays at its default (0, 0). An earlyWoodPnt equal to it counts as no early-wood
        ' point, which is how calibratedShadeOfRectangleBetweenPoints asks for an unsplit frame.
        Dim ptest As Point
        On Error GoTo err_
        ' Frames shorter than 3 pixels return a colour with value 0 instead of being sampled.
        If DataBox.distanceInPixels(p1, p2) < 3 Then
            Return New CColor(myCICollector.colorIx, 0)
        End If

        Dim useEarlyWoodRatio As Boolean = True

        Dim ThresholdColor As Byte
        ' version 1.4.5 notices ALL points in the rect not only those within the enclosed ellipse
        Dim splitFrame As Boolean = (earlyWoodPnt <> ptest _
                                     AndAlso myCICollector.woodType <> CooRparameters.seasonWoodTypeT.eFULLRING)
        ' double rectangles from ICheckDialog -- earlyWoodRatio <> -1 -- need to be processed as
        ' seasonwoodsamples   version 1.9.6 and on
        If splitFrame Then

            With myCICollector    ' 1.8.7 checking options for each seasonwood
                ' With useFullSeasonwoodRing the Ridler threshold is skipped. A value of 255 puts
                ' every pixel on the dark side for late wood, and 0 puts only shade 0 there for
                ' early wood. Without this option the threshold is computed from the whole frame
                ' before the split.
                If .useFullSeasonwoodRing Then
                    If .woodType = CooRparameters.seasonWoodTypeT.eLATEWOOD Then
                        ThresholdColor = 255
                        useEarlyWoodRatio = False
                    ElseIf .woodType = CooRparameters.seasonWoodTypeT.eEARLYWOOD Then
                        ThresholdColor = 0
                        useEarlyWoodRatio = False
                    End If
                End If
            End With
        ElseIf myCICollector.woodType = CooRparameters.seasonWoodTypeT.eFULLRING Then

            ' Full ring uses every pixel; 255 makes them all count as dark.
            ThresholdColor = 255
            useEarlyWoodRatio = False

        Else
            useEarlyWoodRatio = True
        End If

        ' end version 1.4.5


        Static af As New withinRect ' Table is not reinstanciated where other threads may access it.
        Dim frameWidth, limit As Integer
        ' version 1.9.9.2  set direction in the Pith calling procedure
        With myCICollector
            frameWidth = .frameWidth  ' this is the width as given by width factors or widthInPixels
            ' version 1.3.9 limiting the frame height to values < 5.5 * lastbacwinterWithPixels
            limit = .frameWidthLimitingFactor * ringWidthInPixels
            If limit > 0 And frameWidth > limit Then
                frameWidth = limit
            End If
        End With
        Dim p As Point
        Dim arrOfPointsWithin() As Point = Nothing
        Dim shownWithinFrame() As Byte = Nothing
        Dim X, Y As Integer
        Dim within As Integer = 0
        Dim arrOfBytes() As Byte = Nothing
        Dim pix As Integer
        ' version 1.9.6 there are now two pickupRectangles

        Dim s As String = Mid(myCICollector.channel, 1, 1)
        Dim colorChannel As Integer = calibrationLookup.colorIndex(s)

        If useEarlyWoodRatio Then
            ' create frame from p1p2 and set threshold ThresholdColor
            Dim frameRectangle As Rectangle
            With myCICollector
                frameRectangle = af.setupRectangles(p1, p2, frameWidth,
                                                     CInt(.deepness + .borderDistance), pict.Size, crackMarkerPoints)
            End With
            ' capacity is an upper bound; the arrays are cut to the points actually inside once
            ' the scan is done.
            Dim capacity As Integer = frameRectangle.Width * frameRectangle.Height
            ReDim arrOfPointsWithin(capacity - 1)
            ReDim shownWithinFrame(capacity - 1)
            For X = frameRectangle.X To frameRectangle.X + frameRectangle.Width - 1
                For Y = frameRectangle.Y To frameRectangle.Y + frameRectangle.Height - 1
                    p.X = X : p.Y = Y
                    If af.withinSetupRectangle(X, Y) Then
                        arrOfPointsWithin(within) = p
                        within += 1
                    End If
                Next
            Next
            ReDim Preserve arrOfPointsWithin(within - 1)
            ReDim arrOfBytes(within - 1)
            ' get the threshold

            On Error GoTo non_
            For i As Integer = 0 To within - 1
                arrOfBytes(i) = getPixelColor(pict, s, arrOfPointsWithin(i).X, arrOfPointsWithin(i).Y)
            Next
non_:
            ThresholdColor = ThresholdRidler(arrOfBytes, 0, within - 1)
        End If

        If splitFrame Then
            ' version 1.9.6+
            Dim pm As Point = moveP3ToP1P2Line(p1, p2, earlyWoodPnt)

            If myCICollector.woodType = CooRparameters.seasonWoodTypeT.eLATEWOOD Then
                p2 = pm  ' new to p2
            Else
                p1 = pm
            End If
            If DataBox.distanceInPixels(p1, p2) < 3 Then            ' too small
                Return New CColor(myCICollector.colorIx, 0)
            End If
        End If
        ' When the frame is split, this re-scans the cut frame; without the ratio it is the only
        ' scan. When only the ratio applies, the bytes from the first scan are used as they are.
        If splitFrame Or useEarlyWoodRatio = False Then
            Dim frameRectangle As Rectangle
            With myCICollector
                frameRectangle = af.setupRectangles(p1, p2, frameWidth,
                           CInt(.deepness + .borderDistance), pict.Size, crackMarkerPoints)
            End With
            Dim capacity As Integer = frameRectangle.Width * frameRectangle.Height
            ReDim arrOfPointsWithin(capacity - 1)
            Dim pixcount As Integer = 0

            For X = frameRectangle.X To frameRectangle.X + frameRectangle.Width - 1
                For Y = frameRectangle.Y To frameRectangle.Y + frameRectangle.Height - 1
                    p.X = X : p.Y = Y
                    If af.withinSetupRectangle(X, Y) Then
                        arrOfPointsWithin(pixcount) = p
                        pixcount += 1
                    End If
                Next
            Next
            ReDim Preserve arrOfPointsWithin(pixcount - 1)
            ReDim arrOfBytes(pixcount - 1)
            ReDim shownWithinFrame(pixcount - 1)
            '
            within = arrOfPointsWithin.Length
            ' get the color of all points

            For i As Integer = 0 To within - 1
                arrOfBytes(i) = getPixelColor(pict, s, arrOfPointsWithin(i).X, arrOfPointsWithin(i).Y)
            Next
        End If

        Dim NoOfColorBelowThreshold As Integer = 0
        Dim NoOfColorAboveThreshold As Integer = 0
        Dim darkSide As Boolean = False
        ' A caller-supplied shadeFrequency is reused and must hold at least 256 entries.
        If shadeFrequency Is Nothing Then
            shadeFrequency = New Integer(255) {}
        Else
            For i As Integer = 0 To 255
                shadeFrequency(i) = 0
            Next
        End If
        If shadesUnUsed IsNot Nothing Then
            ReDim shadesUnUsed(255)
        End If
        For i As Integer = 0 To within - 1
            pix = arrOfBytes(i)
            shadeFrequency(pix) += 1  ' returned with shadefrequency
            ' Pixels equal to the threshold count as dark. This local darkSide is independent of
            ' myCICollector.darkSide.
            darkSide = pix <= ThresholdColor
            If darkSide Then
                NoOfColorBelowThreshold += 1
            Else
                NoOfColorAboveThreshold += 1
            End If

            If CooRparameters.p_CIFrameDisplay Then    ' draw the pix in yellow's fullscale colors
                With myCICollector
                    If .woodType = CooRparameters.seasonWoodTypeT.eFULLRING _
                        Or (.woodType = CooRparameters.seasonWoodTypeT.eLATEWOOD And darkSide) _
                        Or (.woodType = CooRparameters.seasonWoodTypeT.eEARLYWOOD And Not darkSide) Then
                        shownWithinFrame(i) = 1
                    End If
                End With
            End If
        Next


        Dim shadesToUse() As Integer = Nothing
        Dim firstColor As CColor = calibratedMinOrMaxColorData(myCICollector, ThresholdColor, shadeFrequency,
            shadesToUse, shadesUnUsed)
        ' return a copy of the shades used
        ReDim shadeUsage(shadesToUse.Length - 1)
        For i As Integer = 0 To shadesToUse.Length - 1
            shadeUsage(i) = shadesToUse(i)
        Next

        If CooRparameters.p_CIFrameDisplay Then        ' let the pix fade in red
            For i As Integer = 0 To within - 1      ' shade by shade from black to red and ... darker shade outwards 
                pix = arrOfBytes(i)
                ' Marks exactly shadesToUse(pix) pixels of each shade, the first ones met in scan
                ' order.
                If shadesToUse(pix) > 0 Then
                    shadesToUse(pix) -= 1
                    ' points show their new color in lightgreen
                    shownWithinFrame(i) = 2
                End If

            Next
        End If
        If CooRparameters.p_CIFrameDisplay And Not DataBox.STARTDENSITOMETERMODE() Then
            ' version 1.9.6
            blueTracer.savePickupRectangleData(myCICollector, arrOfPointsWithin, shownWithinFrame, within, pict)


        End If

        Return firstColor

err_:
        ' An error returns a colour with value 255, unlike the 0 returned for a too-short frame.
        Return New CColor(myCICollector.colorIx, 255)
    End Function

    Public Function getPixelColor(img As Bitmap, channel As String, x As Integer, y As Integer) As Byte
        ' version 1.8.8
        'version 2.6.4+ using Linear RGB   gamma=2.4

        Dim c As Color = img.GetPixel(x, y)
        On Error GoTo re
        Dim dblClr, linearRGB As Double
        ' A channel other than R, G, B or K falls through to re: and returns 255.
        Select Case channel
            Case "R"
                Return c.R
            Case "G"
                Return c.G
            Case "B"
                Return c.B
            Case "K"
                ' GetBrightNess was not possible because it uses the max value and min value
                ' and takes the average of these values. This should not
                ' be changed because it would change application of ThresholdRidler
                ' MSDN deals with the previous value * 100 of getbrightness
                ' It is the average of the max and min rgb values returned as a percentage.

                ' instead the average value is used: K= (R + G + B) / 3
                'version 2.6.4+ 
                If frmSetupBlue.__convertInputDataToLinearRGB() Then
                    ' The three channels are averaged in linear light, not on their encoded
                    ' values.
                    linearRGB = (colorWithout_sRGBGamma(c.R) +
                        colorWithout_sRGBGamma(c.G) + colorWithout_sRGBGamma(c.B)) / 3
                    dblClr = colorWith_sRGBGamma(linearRGB)
                    ' test 2.6.4
                    dblClr = profile.sRGB(linearRGB)
                Else
                    ' OBSOLETE
                    dblClr = (CInt(c.R) + c.G + c.B) / 3
                End If


                Return CByte(dblClr)

        End Select
re:
        Return CType(255, Byte)
    End Function

    Public Function colorWithoutGamma(gamma As Double, colorWithGamma As Double) As Double
        ' see  http://en.wikipedia.org/wiki/SRGB

        If gamma <> 1.0 Then
            ' Plain power law. Example: gamma 2.2 turns 128 into about 56. Gamma 1 returns the
            ' input unchanged.
            Return 255 * (colorWithGamma / 255) ^ gamma
        Else
            Return colorWithGamma
        End If

    End Function

    Public Function colorWithGamma(gamma As Double, noGammaColor As Double) As Double
        ' return the color from new corrected value

        If gamma <> 1.0 Then
            ' This is the inverse of colorWithoutGamma for the same gamma.
            Return 255 * (noGammaColor / 255) ^ (1.0 / gamma)
        Else
            Return noGammaColor
        End If

    End Function


    Public Function colorWithout_sRGBGamma(colorWithGamma As Double) As Double
        'see  http://en.wikipedia.org/wiki/SRGB
        Dim normalized As Double
        Dim colorWithoutGamma As Double
        normalized = colorWithGamma / 255.0
        ' Below 0.04045, about 10 of 255, the curve is linear, which keeps the slope finite at 0.
        ' Example: 128 gives ((0.502 + 0.055) / 1.055)^2.4 ≈ 0.216, about 55.
        If normalized <= 0.04045 Then
            colorWithoutGamma = normalized / 12.92
        Else
            colorWithoutGamma = ((normalized + 0.055) / 1.055) ^ 2.4
        End If

        Return 255 * colorWithoutGamma

    End Function

    Public Function colorWith_sRGBGamma(linearColor As Double) As Double
        ' given a linear color, return Color with gamma=1/2.4 (OK)
        Dim normalized As Double
        Dim colorwithGamma As Double
        normalized = linearColor / 255.0

        ' This is the inverse of colorWithout_sRGBGamma, and 0.0031308 is where its linear segment
        ' ends. Example: 55 maps back to about 128.
        If normalized <= 0.0031308 Then
            colorwithGamma = normalized * 12.92
        Else
            colorwithGamma = 1.055 * normalized ^ (1 / 2.4) - 0.055
        End If
        Return colorwithGamma * 255.0   ' color for display   
    End Function
End Module
