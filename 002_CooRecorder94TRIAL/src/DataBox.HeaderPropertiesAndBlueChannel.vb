Partial Module DataBox

    ''' <summary>
    ''' True ties the distance to pith (already in the header) to the current oldest point. False
    ''' undefines it and clears DistanceToPith, YearsToPith and the widths drawn towards the pith.
    ''' </summary>
    Public Sub defineDistanceToPith(ByVal define As Boolean)
        If define Then
            _distToPithPoint = oldestPoint()
            _distToPithDefined = True
        Else
            _distToPithDefined = False
            If decHeader IsNot Nothing Then
                decHeader("DistanceToPith") = ""
                decHeader("YearsToPith") = ""
            End If
            frmMain.sampleTree.widthsToPithReset()
        End If
    End Sub

    ''' <summary>
    ''' Called before a .pos file is written. distanceToPithDefined drops a distance whose oldest
    ''' point has moved; a defined one is written rounded, and YearsToPith only when estimated.
    ''' </summary>
    Public Sub setDistanceToPithProperties()
        If distanceToPithDefined() Then
            decHeader.distanceToPith = decHeader.distanceToPith
            If decHeader.yearsToPith = 0 Then decHeader("YearsToPith") = ""
        End If
    End Sub

    ''' <summary>
    ''' Takes the CI frame properties out of the header while a .pos file without CI data is
    ''' written; restoreCurrentIntensityChannelProperties puts them back.
    ''' </summary>
    Public Sub removeCurrentCIProperties()
        savedRectangleInfo = decHeader(PickupRectangleInfoTag)
        savedGenerateInfo = decHeader(PickupGenerateInfoTag)
        decHeader(PickupRectangleInfoTag) = ""
        decHeader(PickupGenerateInfoTag) = ""
    End Sub

    Public Sub restoreCurrentIntensityChannelProperties()
        decHeader(PickupRectangleInfoTag) = savedRectangleInfo
        decHeader(PickupGenerateInfoTag) = savedGenerateInfo
    End Sub

    ''' <summary>
    ''' Puts how collector c picked up its data into the header written with its .wid file.
    ''' </summary>
    Public Sub setupFileToHaveCIProperties(ByVal c As CICollector)
        decHeader(PickupRectangleInfoTag) = c.rectangleInfo()
        decHeader(PickupGenerateInfoTag) = c.colorInfo(False)
    End Sub

    ''' <summary>
    ''' The same for the counterpart of a delta file, under the keys ending in 2;
    ''' removeCurrentCIProperties2 takes them out again once that header is written.
    ''' </summary>
    Public Sub setupFileToHaveCIProperties2(ByVal counterpart As CICollector)
        decHeader(PickupRectangleInfoTag2) = counterpart.rectangleInfo()
        decHeader(PickupGenerateInfoTag2) = counterpart.colorInfo(False)
    End Sub

    Public Sub removeCurrentCIProperties2()
        decHeader(PickupRectangleInfoTag2) = ""
        decHeader(PickupGenerateInfoTag2) = ""
    End Sub

    ''' <summary>
    ''' Writes the dating, a zero distance to pith and the keyed header as "#C" lines, the way
    ''' readWritePos.loadDataFile reads them back. withoutSyreniaTags leaves out the program and
    ''' licence keys, as encodeAsKeyedInfoNice does.
    ''' </summary>
    Public Sub writeComment(ByVal fileNo As Integer, ByVal withoutSyreniaTags As Boolean)
        If dated Then PrintLine(fileNo, "#C DATED " & yearDated().ToString)
        ' A distance of 0 is read back as defined only from this form.
        If distanceToPithDefined() AndAlso decHeader.distanceToPith = 0 Then PrintLine(fileNo, "#C DISTANCETOPITH 0")
        Dim rows() As String = {}
        Dim rowCount As Integer = 0
        getRowsFromMultiRowString(decHeader.encodeAsKeyedInfo(True, "", Not withoutSyreniaTags), rows, rowCount)
        For i As Integer = 1 To rowCount
            ' The raw writer's own first line is read back as a comment: it is not written twice.
            If Trim(rows(i)) <> "" AndAlso Not rows(i).StartsWith("BeeWing data created with") Then PrintLine(fileNo, "#C " & rows(i))
        Next
    End Sub

    ''' <summary>
    ''' Measures the colour intensity (CI) of every ring with collector c. The points run from the
    ''' bark to the pith, so a ring lies between an enabled yearly point A and the next one, B, and
    ''' its latewood borders on A. The frame starts borderDistance pixels in front of A, ends at
    ''' relMargin of the ring width before B and is at most deepness + borderDistance long. A
    ''' season wood point between A and B splits it, "%gap" crack markers leave the crack out. The
    ''' value is stored under the ring number of A. ask first asks before existing data is
    ''' replaced. A report line is added to msg.
    ''' </summary>
    Private Sub doCreateBlueChannelData(ByVal c As CICollector, ByVal nextFreePoint As Integer, ByVal ask As Boolean, ByRef msg As String)
        Dim bmp As Bitmap = frmMain.thisBitmap
        Dim a As Integer = 0
        Dim ringPx, w, maxLng As Integer
        Dim pa, pb, p1, p2 As Point
        Dim seasonPnt As New Point
        Dim cracks As New Collection
        Dim cc As CColor
        Dim colorPath As pathCalc.colorPathInfoT = Nothing
        Dim report As String

        If msg <> "" Then msg &= vbCrLf
        report = "CI collector " & c.collectorNumber.ToString & ":" & c.comment & " - "
        If bmp Is Nothing Then
            msg &= report & "no image loaded!"
            Exit Sub
        End If
        If ask AndAlso c.CIDatas > 0 Then
            If MsgBox("Replace the CI data of " & c.collectorNumber.ToString & ":" & c.comment & "?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                msg &= report & "kept as it was"
                Exit Sub
            End If
        End If
        c.clearData()
        If c.selectAlongPath Then p_CICollector(0).CIDataPointsExist = False
        updateRingNumbers()
        For ix As Integer = 1 To nextFreePoint - 1
            If p(ix).deleted Then Continue For
            If p(ix).pointType = CooRparameters.ePointTypeT.eSEASONWOODPNT Then
                seasonPnt = New Point(p(ix).x, p(ix).y)
            ElseIf p(ix).disabled Then
                ' The label sits on the first point of the group.
                If InStr(p(ix - p(ix).r + 1).lbl, "%gap") > 0 Then cracks.Add(New Point(p(ix).x, p(ix).y))
            ElseIf p(ix).pointType = CooRparameters.ePointTypeT.eSTDPNT Then
                If a > 0 Then
                    pa = New Point(p(a).x, p(a).y)
                    pb = New Point(p(ix).x, p(ix).y)
                    ringPx = CInt(distanceInPixels(pa, pb))
                    p1 = newPointBeforeCurrentLatewoodpoint(pa, pb, c.borderDistance)
                    p2 = newPointBetweenCurrentAndNext(pa, pb, c.relMargin)
                    maxLng = c.deepness + c.borderDistance
                    If maxLng > 0 AndAlso distanceInPixels(p1, p2) > maxLng Then p2 = pointAdd(p1, scaleToSize(pointSubtract(p2, p1), maxLng))
                    cc = Nothing
                    If c.selectAlongPath Then
                        w = c.frameWidth
                        If c.frameWidthLimitingFactor > 0 Then w = Math.Min(w, c.frameWidthLimitingFactor * ringPx)
                        If colorPathAndExtremePointInfo(colorPath, bmp, p1, p2, w, cracks, c) Then
                            cc = findColorShadeAroundExtremePoint(c, colorPath)
                            Dim corners(7) As Point
                            If p(a).ringNumber >= 0 AndAlso getSpatialRectangleCornerPoints(bmp, p1, p2, colorPath, corners) Then
                                ' frmMain draws the frames of collector 0.
                                For k As Integer = 0 To 7
                                    p_CICollector(0).CIDataPoint(k, p(a).ringNumber) = corners(k)
                                Next
                            End If
                        End If
                    Else
                        cc = getCalibratedMinOrMaxColorBetweenPoints(c, bmp, p1, p2, seasonPnt, ringPx, cracks, Nothing, Nothing, Nothing)
                    End If
                    If cc IsNot Nothing AndAlso p(a).ringNumber >= 0 Then c(p(a).ringNumber) = cc
                End If
                a = ix
                seasonPnt = New Point
                cracks = New Collection
            End If
        Next
        ' The frame of the last ring is painted as well.
        If p_CIFrameDisplay AndAlso Not c.selectAlongPath Then blueTracer.purgeAllPickupRectangleData(c, bmp)
        msg &= report & c.CIDatas.ToString & " ring values generated" & IIf(calibrationLookup._calibrationHolder(c.colorIx), " with calibration", "").ToString
        If c.addToCoordfile AndAlso c.CIDatas > 0 Then changedData = True
    End Sub

End Module
