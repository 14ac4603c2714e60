' Loads a text file of point coordinates into the shared point store and writes the store back out
' as raw, ordered (dendro) or XML data. loadDataFile resets all point state and reads the file
' line by line: # lines set header, dpi, image and mode flags, and other lines become points
' through loadStdLine or loadDendroLine. Both of those end in saveData, and
' makeNewDendroRingFamilyMember chains points into families. decimalsRead is reset on each load
' and raised by both line parsers, and coordSave compares it with the decimals setting before
' writing. lookupImage resolves the #IMAGEFILE name and may ask the user for another image.
Option Strict On

Module readWritePos
    ''' <summary>
    ''' Largest number of decimals seen in any coordinate since the last load began. coordSave warns
    ''' when the write setting is lower than this.
    ''' </summary>
    Public decimalsRead As Integer

    ''' <summary>
    ''' The delayed message is sent to a local and dropped, so callers of this form never see the
    ''' rename warning.
    ''' </summary>
    Function loadDataFile(ByVal posfileName As String, ByRef aNew As Boolean, ByRef newImageFileName As String, ByRef requestAnotherImage As Boolean) As Boolean
        Dim dummy As String = ""
        Return loadDataFile(posfileName, aNew, newImageFileName, requestAnotherImage, dummy)
    End Function

    ''' <summary>
    ''' Older form, for reloads that keep the current image: no other image is requested.
    ''' </summary>
    Function loadDataFile(ByVal posfileName As String, ByRef aNew As Boolean, ByRef newImageFileName As String) As Boolean
        Return loadDataFile(posfileName, aNew, newImageFileName, False)
    End Function

    ''' <summary>
    ''' With aNew True, only the point state is reset and the function returns True without touching
    ''' the file. Otherwise it returns False on an open or read error, a bad #DPI, an image that
    ''' cannot be found, a missing #IMAGEFILE line or an unreadable data line.
    ''' </summary>
    Function loadDataFile(ByVal posfileName As String, ByRef aNew As Boolean, ByRef newImageFileName As String, ByRef requestAnotherImage As Boolean, ByRef delayedMessage As String) As Boolean

        Dim errMsg As String = ""
        Dim FFnumber As Integer

        On Error GoTo headerFault
        ' And does not short-circuit here, so lookfile runs even when aNew is True, but its result
        ' matters only for an existing file.
        If Not aNew And Not lookfile(posfileName) Then
            errMsg = "No such file as " & posfileName
            GoTo headerFault
        Else
            ' Reset order matters: points, header, tree, the static dendro family counter and
            ' decimalsRead are all cleared before any line is read, so nothing from the previous
            ' file leaks into this one.
            clearAll()
            CIDataInvalidate()
            decHeader = New clsTextBlock(New clsTextBlockKeys)
            frmMain.sampleTree.resetYearsAndWidths()
            ' An empty line with doReset True only sets the static family number in loadDendroLine
            ' to -1, so the first real dendro line starts a new family.
            loadDendroLine("", 0, False, True)
            decimalsRead = 0
            p_lateAndEarlyWood = False
            dataPOSFilename = posfileName
            newImageFileName = ""
            Dim canceled As Boolean = False
            Dim lastLine As String = ""
            Dim dugup As Boolean = False
            Dim distanceToPith As Double = 0.0
            Dim m_dpiORScaleSet As Integer = 0
            Dim cancelledBadValue As Boolean = False
            Dim scaleValue As Double
            If Not aNew Then
                ' The default grouping follows the single-points setting, but a later #DENDRO line
                ' forces it off.
                groupedData = Not p_singlePointsMode
                FFnumber = FreeFile()
                FileOpen(FFnumber, dataPOSFilename, OpenMode.Input)
                setCurveDataMode(False)
                p_dendroCompatible = False
                Dim checkNextForDendroCompatible As Boolean = True
                Dim lineNr As Integer
                Dim sLine As String
                Dim key As String
                Dim value As String
                Dim startPos As Integer
                Dim words As String
                Dim seasonWoodLine As Boolean
                Dim seasonWoodFound As Boolean
                Dim yearDated As Boolean = False
                Dim year As Integer = 0
                While Not EOF(FFnumber)
                    sLine = LineInput(FFnumber)
                    lineNr += 1
                    Dim tLine As String = Trim(sLine)
                    startPos = 1
                    ' The key is the first word, upper-cased. value is the whole rest of the line,
                    ' while words is only the next word after the key.
                    key = getword(tLine, startPos)
                    key = UCase(key) ' Not case sensitive
                    value = Trim(Mid(tLine, startPos))
                    words = getword(tLine, startPos)

                    If key = "SCALE" Then
                        scaleValue = Val(words)
                    ElseIf key = "#C" Then
                        ' For #C lines, words is the second word and value2 the third. For
                        ' example, "#C DATED 1850" records year 1850, which is applied only after
                        ' the whole file is read.
                        Dim infoToDecHeader As String = Trim(Mid(tLine, 3))
                        Dim value2 As String = getword(tLine, startPos)
                        If words = "DATED" And aNumber(value2) Then
                            yearDated = True
                            year = CInt(value2)
                        ElseIf words = "DISTANCETOPITH" And anIntNumber(value2) Then
                            ' Also takes any other #C text not matched above and passes it, minus
                            ' the "#C", to the header decoder.
                            decHeader.distanceToPith = CDbl(value2)
                            dugup = True
                        Else
                            decHeader.decodeKeyedInfoAndComments(infoToDecHeader)
                        End If
                    ElseIf key = "#SEASONWOOD" Then
                        ' Only marks the file; the actual season points are chosen later by
                        ' alternating dendro lines.
                        seasonWoodLine = True
                        p_lateAndEarlyWood = True
                    ElseIf key = "#FONTINFO" Then
                        Call distributeFontSettings(value)
                    ElseIf key = "#DPI" Then
                        ' this does not really matter!
                        ' an old #DPI-tag might be left anywhere in fie!
                        If Not checkDPI(words) Then
                            ' Points read before this line stay loaded, but canceled makes the
                            ' function return False after the loop.
                            MsgBox("Bad value for #DPI on line No. " & lineNr & _
                                   vbCrLf & sLine & _
                                   vbCrLf & "Discarding the rest of the file!" & _
                                   "How is your DPI value set? Is  dpi Calibration done correctly?")
                            canceled = True
                            Exit While
                        End If
                        ' dpivalue is replaced later when the file turns out to be curve data.
                        dpivalue = CVal(words)
                    ElseIf key = "#DENDRO" Then
                        ' A #DENDRO line switches all later data lines to loadDendroLine and turns
                        ' grouping off.
                        p_dendroCompatible = True
                        groupedData = False
                    ElseIf key = "#IMAGEFILE" Then
                        Dim fullPathAndFileNameOrNothing As String = ""
                        Dim askIfAnotherImageShouldBeFound As Boolean = True
                        ' lookupImage may set requestAnotherImage True only when the user picked
                        ' an existing other image. An empty or missing result ends reading here
                        ' and leads to badValue, which returns False with no further message.
                        Dim imageFilenames As String = lookupImage(value, Nothing, posfileName, requestAnotherImage, True, askIfAnotherImageShouldBeFound, cancelledBadValue, errMsg)
                        Dim fileExists As Boolean = lookfile(imageFilenames)
                        Dim newImageFileName1 As String = imageFilenames
                        If Not fileExists Then
                            cancelledBadValue = True
                            Exit While
                        End If
                        ' only for saving!
                        If requestAnotherImage Then
                            ' When another image was chosen, the in-memory .pos name changes to
                            ' the old root name plus "_Img_" plus the new image's root name, so a
                            ' later save does not overwrite the original file. The user is warned
                            ' through delayedMessage.
                            Dim changedImageFileName As String = ""
                            Dim changedImageRootPath As String = ""
                            Dim changedPOSrootName As String = ""
                            Dim changedPOSrootPath As String = ""
                            Dim currentExtension As String = ""
                            takeFileNameIntoPieces(dataPOSFilename, changedPOSrootPath, changedPOSrootName, currentExtension)
                            takeFileNameIntoPieces(newImageFileName1, changedImageRootPath, changedImageFileName, currentExtension)
                            dataPOSFilename = changedPOSrootPath & changedPOSrootName & "_Img_" & changedImageFileName & ".pos"
                            delayedMessage = "Be careful with the filename when saving this file!" & vbCrLf & "Temporary name: " & dataPOSFilename
                        End If
                        newImageFileName = imageFilenames
                    ElseIf key = "#TYPE" And LCase(words) = "curvedata" Then
                        setCurveDataMode(True)
                    ElseIf Mid(key, 1, 1) <> "#" Then
                        ' Non-# lines are skipped until the first line whose first word is a
                        ' digit, or a D (disabled point) and a digit; from then on every non-#
                        ' line is parsed as data.
                        If isDigit(If(key.StartsWith("D"), Mid(key, 2), key)) And checkNextForDendroCompatible Then
                            ' Once cleared, this flag is never set again, so all later non-# lines
                            ' are parsed even if they do not start with a digit.
                            checkNextForDendroCompatible = False
                        End If
                        If Not checkNextForDendroCompatible Then
                            ' A false return from either parser ends the loop, but canceled stays
                            ' False, so the points read so far are kept and the load can still
                            ' succeed.
                            If Not p_dendroCompatible Then
                                If Not loadStdLine(sLine, lineNr) Then
                                    Exit While
                                End If
                            Else
                                Dim setAsSeasonPoint As Boolean = seasonWoodFound And seasonWoodLine
                                If Not loadDendroLine(sLine, lineNr, setAsSeasonPoint, False) Then
                                    Exit While
                                End If
                                seasonWoodFound = Not seasonWoodFound
                            End If
                        End If

                    End If
                    ' Reading the header can be cancelled by a fault in the header.
                    ' Reading the rest of the file can be cancelled by a bad DPI-value or something else bad in the file 
                    If canceled Then Exit While
                End While
                ' The file is closed before the badValue jump, so that path leaves no open handle.
                FileClose(FFnumber)

                If cancelledBadValue Then GoTo badValue
                distanceToPith = CDbl(decHeader.distanceToPith)
                ' The pith distance is applied when a DISTANCETOPITH line was found or when the
                ' header decoder left a positive value.
                If dugup Or distanceToPith > 0 Then defineDistanceToPith(True)
                If yearDated Then setYearDatedByDatabox(year, -1)
                ' Curve data always ends with a dpi of 25.4, whatever any #DPI line said.
                If p_curveData Then dpivalue = 25.4
                ' A file without a usable #IMAGEFILE line is rejected after all its points have
                ' been loaded.
                If newImageFileName = "" Then
                    MsgBox("Image file name not specified in .pos file!")
                    canceled = True
                End If
            End If

            Return Not canceled
        End If

' Any runtime error in the load lands here. It shows errMsg, or a generic message, and then falls
' through to badValue.
headerFault:
        FileClose(FFnumber)
        If errMsg = "" Then errMsg = "Could not open or read " & posfileName
        errorMessage(errMsg)

badValue:
        Return False
    End Function

    ''' <summary>
    ''' Reads coordinate pairs "x y" from one standard line until a word starting with #. Each point
    ''' is divided by mm(1) and rounded by CInt. All points of the line share one group, closed at
    ''' the end.
    ''' </summary>
    Private Function loadStdLine(ByVal s As String, ByVal lineNr As Integer) As Boolean
        Const carryValue As Boolean = False

        On Error GoTo incomprehensibleLine

        Dim lbl As String = ""
        Dim n As Integer = 1
        Dim sp As Integer
        ' The label is everything after the first # on the line; it goes only to the first point
        ' saved.
        scanto(s, n, "#"c)
        If Len(s) > n Then lbl = Mid(s, n + 1)

        Dim blue As Boolean
        n = 1
        While n < Len(s)
            Dim words As String = getword(s, n)
            If Len(words) > 0 Then
                If Mid(words, 1, 1) = "#" Then Exit While ' end on comment symbol on line
                ' The y word is read right after the x word. For example, "D1.25 3.5 #a" gives a
                ' disabled point at 1.25, 3.5 labelled "a", and decimalsRead becomes at least 2.
                Dim s2 As String = getword(s, n) ' read twice

                blue = False
                If Mid(words, 1, 1) = "D" Then
                    blue = True
                    words = Mid(words, 2)
                    ' A bare "D" with no number after it is treated as an unreadable line.
                    If Len(words) < 1 Then GoTo incomprehensibleLine
                End If

                Dim unitDivider As Double = mm(1)
                Dim xx As Integer = CInt(CVal(words) / unitDivider)
                Dim yy As Integer = CInt(CVal(s2) / unitDivider)
                decimalsRead = Math.Max(decimalsRead, decimalsInString(words))
                decimalsRead = Math.Max(decimalsRead, decimalsInString(s2))

                Dim iUsed As Integer = saveData(xx, yy, False, lbl, carryValue, ePointTypeT.eSTDPNT, -1, sp, False)
                ' The label is cleared after the first saveData so that later points on the same
                ' line get none.
                lbl = ""
                If blue Then disablePoint(iUsed, True, False, False)
            End If

        End While
        closeGroup()
        Return True
incomprehensibleLine:
        MsgBox("Could not load line " & lineNr & vbCrLf & s)
        Return False
    End Function

    ' line, here from PosFileGroup (kindOf)
    ' so a full line contains all data for one family
    ' i.e. if the family contains a season point, it will be just after the
    ' first point.
    Private Function loadDendroLine(ByVal s As String, ByVal lineNr As Integer, ByVal setAsSeasonPoint As Boolean, Optional ByVal doReset As Boolean = False) As Boolean
        ' The family number keeps its value between calls. A season point on the next line joins
        ' the family of the previous line through it.
        Static familyNumber As Integer

        Dim blueChannel As Single = -1.0F
        Dim recDisabled As Boolean = False

        On Error GoTo incomprehensibleLine
        ' Lines the caller skips never reset the counter; only the reset call at the start of a
        ' load does.
        If doReset Then familyNumber = -1
        Dim s2 As String = ""
        Dim s3 As String = ""

        Dim n As Integer = 1
        Dim ch As String = scanto(s, n, "#"c)

        Dim a As Boolean = False

        Dim seasonWoodPoint As Boolean = False


        ' s2 holds the comment part from the #. A blue-channel value and a season-wood tag are
        ' stripped from it in turn, and what remains becomes the label.
        If Len(s) > n Then
            s2 = Mid(s, n)
            ' The comment must be exactly "#%gap" for the line's point to be stored as a gap
            ' point.
            If s2 = "#%gap" Then recDisabled = True
            If removeBlueValue(s2, blueChannel, s3) Then s2 = s3
            If removeSeasonwoodTag(s2, s3) Then
                a = True
                s2 = s3
            End If
            If Mid(s2, 1, 1) = "#" Then s2 = Mid(s2, 2) ' remove initial comment symbol
        End If


        ' A point written as "D…" with a season-wood tag is a season point, not a disabled one, so
        ' the D is stripped before parsing.
        If CChar(ch) = "D"c And a Then
            seasonWoodPoint = True
            p_lateAndEarlyWood = True
            ch = Mid(ch, 2)
        End If
        ' handle e.g. #Dx,y#a,b or #Dx,y#a

        If setAsSeasonPoint Then seasonWoodPoint = True
        ' read a single disabled point e.g. #Dx,y
        n = 1
        Dim pm As mPoint = Nothing
        ' Text of three characters or fewer before the # is ignored and the line counts as read.
        If Len(ch) > 3 Then


            ' handle normal line #Dx,y#Dx,y.....
            Dim d1 As String = getword(ch, n)
            Dim d2 As String = getword(ch, n) ' read twice

            ' A season point must stand alone on its line and follow a family; otherwise the line
            ' is rejected. Season points chosen by alternation skip this check.
            If seasonWoodPoint Or setAsSeasonPoint Then
                If setAsSeasonPoint Then
                    seasonWoodPoint = True
                Else
                    If (Not d2 = "") Or familyNumber < 0 Then
                        GoTo incomprehensibleLine
                    End If
                End If
                makeNewDendroRingFamilyMember(d1, s2, -1, ePointTypeT.eSEASONWOODPNT, familyNumber)
                ' Clearing the number means a second season point in a row is rejected, since it
                ' has no family left to join.
                familyNumber = -1 ' only one seasonPoint in each family batch
            Else
                Dim xval As Single = -1
                Dim yval As Single = -1
                ' With two points, the blue value goes to the second point. With one point, it
                ' goes to that point.
                If isDigit(d2) Then
                    yval = blueChannel
                Else

                    xval = blueChannel
                End If

                ' Gap points are saved with family 0 and do not change the running family number.
                If recDisabled Then
                    makeNewDendroRingFamilyMember(d1, s2, xval, ePointTypeT.eDISABLEPNT, 0)
                Else
                    ' The first point starts a new family (-1). Its number is kept so that the
                    ' second point and any season point on the next line join it.
                    familyNumber = makeNewDendroRingFamilyMember(d1, s2, xval, ePointTypeT.eSTDPNT, -1, pm)
                    If familyNumber < 0 Then GoTo incomprehensibleLine
                    Dim familyNumber2 As Integer

                    ' handle last part of line
                    If isDigit(d2) Then
                        ' A negative family number from either point rejects the line.
                        familyNumber2 = makeNewDendroRingFamilyMember(d2, s2, yval, ePointTypeT.eSTDPNT, familyNumber)
                        If familyNumber2 < 0 Then GoTo incomprehensibleLine
                    Else
                        ' this point is true for a disabled point, should not be part of the chain
                        setOldestPoint(pm)
                    End If
                End If
            End If
            ' Each dendro line closes its own group after all its points are saved.
            closeGroup()
        End If
        Return True

incomprehensibleLine:
        MsgBox("Could not load line " & lineNr & vbCrLf & s)
        Return False
    End Function

    '  save as: Files of dendrocompatible points: Numbers only separated by commas
    '           standard type: control The first D in #D64,98 gives disabled points i.e.
    '           points not attached to anything, point without line at either end
    Private Function makeNewDendroRingFamilyMember(ByVal d As String, ByVal lbl As String, _
                                                  ByVal blueChannel As Single, ByVal pointType As ePointTypeT, _
                                                  ByVal familyNumber As Integer) As Integer
        ' Passes a throwaway mPoint for callers that do not need the stored point back.
        Dim theNewPoint As New mPoint
        Return makeNewDendroRingFamilyMember(d, lbl, blueChannel, pointType, familyNumber, theNewPoint)
    End Function

    ''' <summary>
    ''' Parses "x,y", optionally with a leading D for a disabled point, saves it and returns its
    ''' family number. It returns 0 when either part is not a number or when an error occurs after
    ''' the message box.
    ''' </summary>
    Private Function makeNewDendroRingFamilyMember(ByVal d As String, ByVal lbl As String, _
                                                 ByVal blueChannel As Single, ByVal pointType As ePointTypeT, _
                                                 ByVal familyNumber As Integer, ByRef theNewPoint As mPoint) As Integer
        On Error GoTo incomprehensibleLine

        Dim recordDisabled As Boolean = False
        If Mid(d, 1, 1) = "D" Then
            recordDisabled = True
            d = Mid(d, 2)
        End If


        Dim n As Integer = 1

        Dim X1, X2 As String
        ' The text before the comma is x and the rest is y, with a leading comma removed.
        X1 = scanto(d, n, ","c)
        X2 = Mid(d, n)
        If Mid(X2, 1, 1) = "," Then X2 = Mid(X2, 2, Len(X2) - 1)

        ' A 0 result is not negative, so callers go on without rejecting the line.
        If Not isDigit(X1) Or Not isDigit(X2) Then Return CInt(0) ' To avoid a message here first character might be a D
        Dim xx As Double = 1
        If Len(X1) > 0 Then xx = Val(X1)
        Dim yy As Double = 1
        If Len(X2) > 0 Then yy = Val(X2)
        decimalsRead = Math.Max(decimalsRead, decimalsInString(X1))
        decimalsRead = Math.Max(decimalsRead, decimalsInString(X2))

        ' As in loadStdLine, values are divided by mm(1) and rounded to whole stored units.
        Dim unitDivider As Double = mm(1)
        Dim vx As Integer = CInt(xx / unitDivider)
        Dim vy As Integer = CInt(yy / unitDivider)
        Dim sp As Integer
        Dim iUsed As Integer = saveData(vx, vy, False, lbl, blueChannel, False, pointType, familyNumber, sp, False)
        If recordDisabled Then disablePoint((iUsed), True, False, False)

        ' The stored point is returned by reference so that loadDendroLine can mark a lone point
        ' as the oldest.
        theNewPoint = p(iUsed)
        Return DataBox.familyNumber(iUsed)
incomprehensibleLine:
        MsgBox("Bad data: " & d)
        Return CInt(0)
    End Function

    ''' <summary>
    ''' Older forms without msg (and without xmlFile and origo): the result is shown in a box.
    ''' </summary>
    Function coordSave(ByVal Filename As String, Optional ByVal xmlFile As Boolean = False, Optional ByVal origo As Point = Nothing) As Boolean
        Return coordSave(Filename, xmlFile, origo, Nothing)
    End Function

    ' saves either .pos or .xml-files.
    Function coordSave(ByVal Filename As String, ByVal xmlFile As Boolean, ByVal origo As Point, ByRef msg As String) As Boolean
        ' On any runtime error, the message below is shown and the function returns False, its
        ' default Boolean value.
        On Error GoTo outtaHere
        Dim success As Boolean, msg2 As String
        Dim aMsg As String = ""
        Dim wroteOK As Boolean

        ' Any open group is closed first, so that half-built groups are written too.
        closeGroup()
        ' Choosing Cancel on this warning returns False without writing anything.
        If p_decimals < decimalsRead Then
            If MsgBox("Warning!" & vbCrLf & _
                         "Your data was read with " & decimalsRead & " decimals. Your settings say Write with " & _
                         p_decimals & " decimals!", _
                         MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then GoTo SKIP
        End If

        ' Dendro-compatible data is written only as ordered .pos data. Asking for XML returns
        ' False.
        If p_dendroCompatible Then
            If xmlFile Then
                MsgBox("Cannot yet write XML for dendrocompatible files!")
                Return False
            End If
            Dim pointsWritten As Integer
            Dim seasonWoodPointsWritten As Integer
            wroteOK = DataBox.writeOrderedData(Filename, success, pointsWritten, seasonWoodPointsWritten, aMsg)
            ' When writeOrderedData sets success, the summary message is skipped and its own
            ' result is returned directly.
            If success Then GoTo SKIP

            If wroteOK Then
                msg2 = CStr(pointsWritten) & " ordered data points written to " & Filename
                If seasonWoodPointsWritten > 0 Then
                    msg2 = msg2 & vbCrLf & " " & seasonWoodPointsWritten & " points for season wood were also written."
                End If
                If aMsg <> "" Then msg2 = msg2 & vbCrLf & vbCrLf & aMsg
            Else
                msg2 = "Could not write ordered data!"
            End If
            ' Passing Nothing for msg shows the summary in a box; otherwise the text is handed
            ' back to the caller.
            If msg Is Nothing Then
                MsgBox(msg2)
            Else
                msg = msg2
            End If
        Else
            Dim trialLimitReached As Boolean
            ' Curve data is written at a dpi of 25.4 with groups sorted left to right. If sorting
            ' fails, nothing is written.
            If p_curveData Then
                dpivalue = 25.4

                Dim groupsWereReversed As Boolean = False
                If Not DataBox.sortGroupsLeftToRight(groupsWereReversed) Then Return False
            End If
            If xmlFile Then
                wroteOK = writeXMLData(Filename)
            Else
                wroteOK = writeRawData(Filename, trialLimitReached, origo)
            End If


            ' writeRawData sets this flag when it stops at the point limit; XML writing never sets
            ' it.
            If trialLimitReached Then
                frmInfo.Infobox("WARNING:" & vbCrLf & "This TRIAL version of CooRecorder will not " & _
                      "write data for more than 7 bee wings!" & vbCrLf & _
                    "The full registered version of CooRecorder does not have this limitation!")
            End If

            ' Only raw writes report their result in a box; XML writes report nothing here.
            If Not xmlFile Then
                MsgBox(IIf(wroteOK, "Raw data written to " & Filename, "Could not write raw data!"))
            End If

            ' The saved name becomes the current one only after a successful write, so later saves
            ' go to the same file.
            If wroteOK Then
                If xmlFile Then
                    dataXMLFilename = Filename
                Else
                    dataPOSFilename = Filename
                End If
            End If
        End If
SKIP:
        Return wroteOK

outtaHere:
        MsgBox("Could not write to " & Filename)
    End Function

    ''' <summary>
    ''' Returns the image path to open. It returns "" when the user cancels, and the requested name
    ''' unchanged after a search error or when nothing is found and no other image may be asked for.
    ''' </summary>
    Function lookupImage(ByVal requestedImageName As String, ByVal imgFilesFound As String(), ByVal fullPosFileName As String, _
                         ByRef requestAnotherImage As Boolean, ByVal allowRequestAnotherImage As Boolean, _
                         ByVal warnForDuplicates As Boolean, ByRef cancelled As Boolean, ByRef errMsg As String) As String
        On Error GoTo giveUp
        ' A drive-letter form such as C:\, or a name rooted at "/" as Mono gives it, counts as a full
        ' path; any other name is looked up relative to the .pos folder.
        Dim fullPathGiven As Boolean = Mid(requestedImageName, 2, 1) = ":" Or Mid(requestedImageName, 1, 1) = "/"
        Dim imgPath As String = ""
        Dim imgName As String = removePath(requestedImageName, imgPath)
        Dim posPath As String = ""
        Dim posName As String = removePath(fullPosFileName, posPath)
        Dim candidate As String = ""
        ' A relative name is first tried under the .pos folder, then its bare file name under that
        ' folder.
        If fullPathGiven Then
            candidate = requestedImageName
        Else
            candidate = posPath & requestedImageName
        End If
        If Not lookfile(candidate) Then candidate = posPath & imgName
        If Not lookfile(candidate) Then candidate = posPath & imgName
        Dim imageExists As Boolean = lookfile(candidate)
        Dim projectPathSet As Boolean = Not (p_projectImgPath = "")
        Dim anotherImageName As String = ""
        ' When the caller asked for another image, the search is skipped and the user is asked at
        ' once.
        If Not requestAnotherImage Then GoTo searchImage

askForAnother:
        ' The flag is cleared before asking, so it is True on return only if the user picked a
        ' file that exists.
        requestAnotherImage = False
        Dim question As String = "Reading " & fullPosFileName & vbCrLf
        question = question & "Regular image for this file is " & vbCrLf & candidate
        If Not imageExists Then question &= vbCrLf & "That file does not exist!"
        question &= vbCrLf & "Do you want to specify another image file?"
        If MsgBoxResult.Ok = MsgBox(question, MsgBoxStyle.OkCancel) Then
            anotherImageName = frmMain.getAnotherImageName(posPath, imgName)
            If lookfile(anotherImageName) Then requestAnotherImage = True
            Return anotherImageName
        End If
        ' Choosing Cancel returns "", which loadDataFile treats as a missing image.
        Return ""

searchImage:
        Dim nowOpening As String = ""
        ' An image found next to the .pos file is always used before the project folder is
        ' searched.
        If imageExists Then Return candidate
        If projectPathSet Then
            Dim count As Integer
            Dim filesFound As String() = New String(-1) {}
            ' A list passed by the caller replaces the directory search. An empty list leaves
            ' filesFound empty, so the project folder is not searched.
            If imgFilesFound Is Nothing Then
                filesFound = directoryGetFilesSyrenia(p_projectImgPath, imgName, cancelled, errMsg)
            ElseIf imgFilesFound.Length > 0 Then
                filesFound = imgFilesFound
            End If
            If cancelled Or Not (errMsg = "") Then GoTo giveUp
            count = filesFound.Length
            ' And binds tighter than Or, so a single hit, or several hits with warnings off,
            ' returns the first file. For example, 3 hits with warnForDuplicates False return
            ' filesFound(0).
            If count = 1 Or count > 1 And Not warnForDuplicates Then Return filesFound(0)
            If count > 1 Then
                Dim answer As MsgBoxResult
                ' With warnings on, the first of several hits is still proposed, and the user
                ' confirms it or cancels.
                nowOpening = filesFound(0)
                answer = MsgBox("There are " & count.ToString() & " files with the name " & imgName & _
                                " within the directory tree " & p_lastImagePath & _
                                vbCrLf & "Now opening " & nowOpening & _
                                vbCrLf & "If this is not right, click Cancel and then select another image file or" & _
                                vbCrLf & "try use the command ""Open .pos file with ANOTHER image"" to find and open the right image file!", _
                                MsgBoxStyle.OkCancel)
                If answer = MsgBoxResult.Ok Then Return filesFound(0)
                If answer = MsgBoxResult.Cancel Then
                    cancelled = True
                    Return ""
                End If
            End If
        End If
        ' When no image was found anywhere, the user may still pick one, if the caller allows it.
        If allowRequestAnotherImage Then GoTo askForAnother

' Cancellation or a search error during the project search also arrives here and returns the name
' as written in the file.
giveUp:
        Return requestedImageName
    End Function
End Module
